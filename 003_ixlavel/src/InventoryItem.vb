' Reads item pricing, cost, recurrence and option-group data from SQL Server, and writes on-hand
' and cost updates. Most queries are scoped to the company and branch held in welsalix3x_. Most
' lookups take a fresh command from db_, open its connection, run one query and close it. The
' central path is the eight-argument getItemTag_: it builds one grouped select over itemprice and
' its joined tables from filter fragments that getItemTag, getItemTagPOSUUID and getItemTagAll
' prepare, then maps each row into an item_tag using the recurrence and group-option dictionaries.
' recalculateAVGCost feeds updateCost, which uses getItemCostType to pick the column to write.
Imports System.Data.SqlClient
''' <summary>
''' Reads item pricing, cost and attribute data for the company and branch held by welsalix3x_. The
''' setters must supply the dictionaries before getItemTag_ or isGroupOption run.
''' </summary>
Public Class InventoryItem

    Dim db_ As dbComm
    Dim welsalix3x_ As WelsalixOnline
    ''' <summary>
    ''' Keys are itemuuid and priceuuid joined with no separator. isRecurrItem only tests whether a
    ''' key is present, so the Integer values are not read here.
    ''' </summary>
    Public dic_itemuuid_priceuuid_payment_type As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Maps itemuuid to a group-option flag. getItemTag_ and isGroupOption return the stored value,
    ''' or 0 for an item missing from it.
    ''' </summary>
    Public dic_itemuuid_group_option As Dictionary(Of String, Integer)
    Public dic_unituuid_unitname As Dictionary(Of String, String)
    Public dic_taxcodeuuid_taxcode As Dictionary(Of String, String)
    Public dic_catuuid_btn As DataTable


    ''' <summary>
    ''' Keeps the dbComm that hands out commands and the WelsalixOnline whose companyid and locuuid
    ''' are concatenated into most queries below. Nothing is queried at construction.
    ''' </summary>
    Sub New(ByVal db As dbComm, ByRef welsalix3x As WelsalixOnline)
        db_ = db
        welsalix3x_ = welsalix3x
    End Sub

    Public Sub set_dic_itemuuid_priceuuid_payment_type(ByVal dic_itemuuid_priceuuid_payment_type_ As Dictionary(Of String, Integer))
        dic_itemuuid_priceuuid_payment_type = dic_itemuuid_priceuuid_payment_type_
    End Sub

    Public Sub set_dic_itemuuid_group_option(ByVal dic_itemuuid_group_option_ As Dictionary(Of String, Integer))
        dic_itemuuid_group_option = dic_itemuuid_group_option_
    End Sub

    Public Sub set_dic_unituuid_unitname(ByVal dic_unituuid_unitname_ As Dictionary(Of String, String))
        dic_unituuid_unitname = dic_unituuid_unitname_
    End Sub

    Public Sub set_dic_taxcodeuuid_taxcode(ByVal dic_taxcodeuuid_taxcode_ As Dictionary(Of String, String))
        dic_taxcodeuuid_taxcode = dic_taxcodeuuid_taxcode_
    End Sub

    Public Sub set_dic_catuuid_btn(ByVal dic_catuuid_btn_ As DataTable)
        dic_catuuid_btn = dic_catuuid_btn_
    End Sub

    ''' <summary>
    ''' Returns tags for every item in the posdetail rows of one POS, using the lowest price per
    ''' item. dummyStr is appended to the posdetail table name, so an empty value reads posdetail
    ''' itself. Because posuuid is non-empty, getItemTag_ does not add the status, branch and
    ''' effective-date filters it applies on the item lookup path.
    ''' </summary>
    Public Function getItemTagPOSUUID(ByVal posuuid As String, ByVal dummyStr As String) As item_tag()
        Dim item_tag As item_tag()

        Dim cmd As SqlCommand = db_.getCmd
        cmd.Connection.Open()

        Dim type_str As String = ""
        Dim group_str As String = ""
        Dim group_join As String = ""
        item_tag = getItemTag_("", posuuid, type_str, group_str, group_join, "min", dummyStr)


        Return item_tag
    End Function

    ''' <summary>
    ''' Returns the largest discount percentage allowed for a price row, derived from its price and
    ''' min_price. Example: price 100 and min_price 80 give ((100-80)/100)*100 = 20. The result is
    ''' 100 in three cases: no row matches, either value is zero or below, or min_price is not below
    ''' price.
    ''' </summary>
    Public Function getItemMaxAllowedDisc(ByVal priceuuid As String) As Decimal
        ''min_price save as disc percentage (+ve). price as abs price
        Dim maxallowed As Decimal
        Dim dt As DataTable = New DataTable
        Dim sql As String = ""
        sql = "select price, coalesce(min_price, 0) as min_price from itemprice where priceuuid = @priceuuid and companyid = '" + welsalix3x_.companyid + "';"
        Dim adp As SqlDataAdapter = db_.getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@priceuuid", priceuuid)
        adp.Fill(dt)
        Dim price As Decimal = 0
        Dim minprice As Decimal = 0
        If dt.Rows.Count > 0 Then
            price = Val(dt.Rows(0)("price"))
            minprice = Val(dt.Rows(0)("min_price"))
        End If
        ' All three checks must hold. price > 0 keeps the division below from dividing by zero.
        If minprice > 0 And price > 0 And (price - minprice) > 0 Then
            maxallowed = ((price - minprice) / price) * 100
        Else
            maxallowed = 100 ''allow to discount to 0
        End If
        Return maxallowed
    End Function

    ''' <summary>
    ''' Returns min_price for the price row. It returns 0 when no row matches or the column is null,
    ''' because the SQL coalesces it. Val turns a non-numeric value into 0.
    ''' </summary>
    Public Function getItemMinPrice(ByVal priceuuid As String) As Double
        Dim dt As DataTable = New DataTable
        Dim sql As String = ""
        sql = "select price, coalesce(min_price, 0) as min_price from itemprice where priceuuid = @priceuuid and companyid = '" + welsalix3x_.companyid + "';"
        Dim adp As SqlDataAdapter = db_.getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@priceuuid", priceuuid)
        adp.Fill(dt)
        Dim minprice As Decimal = 0
        If dt.Rows.Count > 0 Then
            minprice = Val(dt.Rows(0)("min_price"))
        End If
        Return minprice
    End Function

    ''' <summary>
    ''' Returns the undiscounted price of the price row, or 0 when no row matches for this company.
    ''' </summary>
    Public Function getItemOriPrice(ByVal priceuuid As String) As Decimal
        Dim dt As DataTable = New DataTable
        Dim sql As String = ""
        sql = "select price from itemprice where priceuuid = @priceuuid and companyid = '" + welsalix3x_.companyid + "';"
        Dim adp As SqlDataAdapter = db_.getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@priceuuid", priceuuid)
        adp.Fill(dt)
        Dim price As Decimal = 0
        If dt.Rows.Count > 0 Then
            price = Val(dt.Rows(0)("price"))
        End If
        Return price
    End Function

    ''' <summary>
    ''' Looks up one item's tag using the lowest-price aggregation, optionally narrowed by inventory
    ''' type and item group. When nothing matches it returns a new empty item_tag rather than
    ''' Nothing.
    ''' </summary>
    Public Function getItemTag(ByVal itemuuid As String, ByVal useType As Boolean, ByVal typeuuid As String, ByVal useGroup As Boolean, ByVal groupuuid As String) As item_tag
        Dim item_tag As item_tag()

        Dim type_str As String = ""
        Dim queryParams As Dictionary(Of String, String) = New Dictionary(Of String, String)

        ' With useType, an empty typeuuid selects items whose inventory column is empty or null
        ' instead of matching an empty value. Otherwise the type is bound as @typeuuid.
        If useType Then
            If typeuuid = "" Then
                type_str = " and (i.inventory='' or i.inventory is null) "
            Else
                type_str = " and i.inventory=@typeuuid "
                queryParams.Add("@typeuuid", typeuuid)
            End If
        End If

        Dim group_str As String = ""
        Dim group_join As String = ""
        ' The group filter needs both joins. Because the Where clause tests ig.itemgroupuuid,
        ' items without a matching group link drop out despite the left joins. A Nothing groupuuid
        ' is bound as an empty string.
        If useGroup Then
            group_join = " Left Join item_group_item igi On i.itemuuid = igi.itemuuid " +
                        "Left Join item_group ig On igi.item_groupuuid = ig.itemgroupuuid "
            group_str = " and ig.itemgroupuuid=@groupuuid "
            queryParams.Add("@groupuuid", If(groupuuid, ""))
        End If

        ' queryParams carries the @typeuuid and @groupuuid values whose placeholders sit in
        ' type_str and group_str. getItemTag_ adds them to its own command, so each fragment and
        ' its parameter must be passed together.
        item_tag = getItemTag_(itemuuid, "", type_str, group_str, group_join, "min", "", queryParams)
        ' The array from getItemTag_ has one more slot than there are rows. With no match its only
        ' element is Nothing, which is why slot 0 is tested as well as the count.
        If item_tag.Count > 0 Then
            If item_tag(0) Is Nothing Then
                Return New item_tag
            Else
                Return item_tag(0)
            End If
        Else
            Return New item_tag
        End If

    End Function


    ''' <summary>
    ''' Overload without query parameters, for callers whose filter fragments contain no
    ''' placeholders.
    ''' </summary>
    Private Function getItemTag_(ByVal itemuuid As String, ByVal posuuid As String, ByVal type_str As String, ByVal group_str As String, ByVal group_join As String, Optional ByVal maxormin As String = "min", Optional ByVal dummyStr As String = "") As item_tag()
        Return getItemTag_(itemuuid, posuuid, type_str, group_str, group_join, maxormin, dummyStr, Nothing)
    End Function

    Private Function addInListParameters(ByVal cmd As SqlCommand, ByVal list As String, ByVal prefix As String) As String
        Dim names As List(Of String) = New List(Of String)
        Dim i As Integer = 0
        For Each part As String In list.Split(","c)
            Dim v As String = part.Trim()
            If v.Length >= 2 AndAlso v.StartsWith("'") AndAlso v.EndsWith("'") Then
                v = v.Substring(1, v.Length - 2).Replace("''", "'")
            End If
            Dim name As String = "@" + prefix + i.ToString
            cmd.Parameters.AddWithValue(name, v)
            names.Add(name)
            i += 1
        Next
        Return String.Join(",", names)
    End Function

    ''' <summary>
    ''' Builds and runs the grouped item price query and returns one item_tag per item. A non-empty
    ''' posuuid selects the items on that POS. Otherwise itemuuid selects one item or a list, and
    ''' status, branch and date filters are added. maxormin is spliced in as the SQL aggregate
    ''' ("min" or "max" from the callers here). It decides which matching price row's values appear
    ''' for price, qty, discount and dates.
    ''' </summary>
    Private Function getItemTag_(ByVal itemuuid As String, ByVal posuuid As String, ByVal type_str As String, ByVal group_str As String, ByVal group_join As String, ByVal maxormin As String, ByVal dummyStr As String, ByVal queryParams As Dictionary(Of String, String)) As item_tag()
        Dim cmd As SqlCommand = db_.getCmd

        cmd.Connection.Open()

        ' Caller-supplied parameters are added first, so placeholders in type_str and group_str
        ' are bound before the query runs.
        If queryParams IsNot Nothing Then
            For Each kv As KeyValuePair(Of String, String) In queryParams
                cmd.Parameters.AddWithValue(kv.Key, kv.Value)
            Next
        End If

        Dim item_tag As item_tag()
        Dim count As Integer = 0

        Dim itemStr As String = ""
        Dim effectiveDateStr As String = ""
        If posuuid <> "" Then
            itemStr = " AND itemprice.itemuuid IN (select itemuuid from posdetail" + dummyStr + " where posuuid =@posuuid) "
            cmd.Parameters.AddWithValue("@posuuid", posuuid)
        Else
            If itemuuid IsNot Nothing Then
                ' A comma or a quote marks a list such as 'a','b', while a single bare uuid is
                ' bound directly. A Nothing itemuuid binds an empty value.
                If itemuuid.Contains(",") Or itemuuid.Contains("'") Then
                    itemStr = " AND itemprice.itemuuid IN (" + addInListParameters(cmd, itemuuid, "itemuuid") + ") "
                Else
                    itemStr = " AND itemprice.itemuuid = @itemuuid "
                    cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                End If
            Else
                itemStr = " AND itemprice.itemuuid = @itemuuid "
                cmd.Parameters.AddWithValue("@itemuuid", "")
            End If
            ' On the item path only, this skips items whose status is Inactive. It keeps price
            ' rows for this branch's locuuid or rows marked allbranch.
            itemStr += " and (i.status != 'Inactive' or i.status is null)" +
                " And (itemprice.locuuid = '" + welsalix3x_.locuuid + "' or itemprice.allbranch=1 ) "

            ' A price row passes if any one of four conditions holds. First, now lies between
            ' effective_fr and effective_to, where a missing bound counts as now. Second, both
            ' bounds are empty or null. Third, both bounds fall before 2010. Fourth, time_to is
            ' not null and the current clock time lies between time_from and time_to. Dates are
            ' compared as yyyy-MM-dd HH:mm:ss text (style 20) and times as HH:mm:ss (style 108);
            ' these fixed-width forms sort correctly as strings.
            effectiveDateStr = " and (  " +
                " (CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" + Date.Now.ToString("yyyy-MM-dd HH:mm:ss") + "'), 20)<= '" + Date.Now.ToString("yyyy-MM-dd HH:mm:ss") + "' " +
                "and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" + Date.Now.ToString("yyyy-MM-dd HH:mm:ss") + "'), 20) " +
                ">='" + Date.Now.ToString("yyyy-MM-dd HH:mm:ss") + "') " +
                " or ((itemprice.effective_fr='' or itemprice.effective_fr is null) " +
                " and (itemprice.effective_to='' " +
                "or itemprice.effective_to is null))" +
                " or (DATEPART(year, itemprice.effective_fr) < '2010' and DATEPART(year, itemprice.effective_to) < '2010')" +
                " or   (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" + Date.Now.ToString("HH:mm:ss") + "'), 108)<= '" + Date.Now.ToString("HH:mm:ss") + "'  " +
                " and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" + Date.Now.ToString("HH:mm:ss") + "'), 108)>= '" + Date.Now.ToString("HH:mm:ss") + "' " +
                "and itemprice.time_to is not null) )"
        End If

        ' Grouping by item keeps one row per item, ordered by pos_sequence then itemcode. Each
        ' column is aggregated on its own, so with several matching price rows the values can come
        ' from different rows. For a Percentage discount the net price is price minus
        ' price*discount/100, so 50 with 10 gives 45. Otherwise the discount is subtracted as an
        ' amount, so 50 with 10 gives 40. Rows with min_qty other than 0, -1 or null are excluded,
        ' as are price rows with offline = 3.
        Dim sql As String = "Select max(i.itemcode) as itemcode,max(i.mfgcode) as mfgcode, i.itemuuid, " +
            "max(i.physicalcheck) as physicalcheck, COALESCE(max(itemprice.cost), 0) as cost, COALESCE(max(itemprice.average_cost), 0) as average_cost, " +
            "max(itemprice.costtype) as costtype, " +
            maxormin + "(itemprice.price) as ori_price, " +
            "COALESCE(max(itemprice.reorder_level),0) as reorder_level," +
            "COALESCE(max(i.serial_ctrl),0) as serial_ctrl, COALESCE(max(i.serial_ctrl_online),0) as serial_ctrl_online," +
            "case when max(discounttype) = 'Percentage' then " + maxormin + "(itemprice.price) - (" + maxormin + "(itemprice.price)*COALESCE(" + maxormin + "(itemprice.discount), 0)/100) else " + maxormin + "(itemprice.price) - COALESCE(" + maxormin + "(itemprice.discount), 0) end as price," +
            "max(itemprice.locuuid) as locuuid," + maxormin + "(itemprice.qty) as qty," +
            "COALESCE(min(itemprice.qtyto), 0) as qtyto,max(unit.unituuid) as unituuid,max(unit.unitname) as unitname ," +
            "CONVERT(nvarchar(50), COALESCE(" + maxormin + "(itemprice.effective_fr),'')) as fr, " + vbCrLf +
            "CONVERT(nvarchar(50), COALESCE(" + maxormin + "(itemprice.effective_to),'')) as to2, " + vbCrLf +
            "max(i.tax_type) as tax_type,max(i.tax_enabled) as tax_enabled,max(i.tax_amount) as tax_amount,max(itemprice.priceuuid) as priceuuid,(DATEPART(year, " + maxormin + "(itemprice.effective_fr))) as fr_year, " +
            "max(i.itemdesc) as itemdesc, COALESCE(max(cat.pickupdt_enable),0) as pickupdt_enable, " +
            "COALESCE(max(cat.pickupdt_day),'') as pickupdt_day, " +
            "COALESCE(max(cat.pickupdt_time),'') as pickupdt_time, " +
            "COALESCE(max(cat.warranty_enable),0) as warranty_enable, " +
            "COALESCE(max(cat.warranty_day),'') as warranty_day, " +
            "COALESCE(max(cat.warranty_time),'') as warranty_time, " +
            "COALESCE(max(cat.service_enable),0)  as service_enable, " +
            "COALESCE(max(cat.service_day),'') as service_day, " +
            "COALESCE(max(cat.service_time),'') as service_time, " +
            "COALESCE(max(customer_check),0) as customer_check, " +
            "COALESCE(" + maxormin + "(qty_by_time),0) as qty_by_time, " +
            "COALESCE(max(add_to_locker),0) as add_to_locker, " +
            "COALESCE(min(sales_agent_comm_entitle),0) as sales_agent_comm_entitle," +
            "COALESCE(min(max_commission),0) as max_commission, " +
            "coalesce(min(t.taxcode), '') as taxcode, " +
            "coalesce(min(t.taxcodeuuid), '') as taxcodeuuid, " +
            "coalesce(max(i.disc_qty_limit), -1) as disc_qty_limit, " +
            "coalesce(max(i.qty_limit), -1) as qty_limit, " +
            "coalesce(min(i.categoryuuid), '') as categoryuuid, " +
            "coalesce(max(itemprice.membership_fixprice_enable), 0) as membership_fixprice_enable, " +
            "coalesce(max(i.auto_hide), 0) as auto_hide, " +
            "coalesce(max(i.options_limit), 0) as options_limit, " +
            "coalesce(max(i.must_service_by), 0) as must_service_by, " +
            "coalesce(max(i.tourism_tax_enabled), 0) as tourism_tax_enabled, " +
            "coalesce(max(i.tourism_tax_type), '') as tourism_tax_type, " +
            "coalesce(max(i.tourism_tax_amount), 0) as tourism_tax_amount, " +
            "coalesce(max(i.tourism_tax_gluuid), '') as tourism_tax_gluuid, " +
            "coalesce(max(i.price_type), '') as price_type, " +
            "coalesce(max(i.price_type_amount), 0) as price_type_amount, " +
            "coalesce(max(i.auto_add_serv_by), 0) as auto_add_serv_by, " +
            "coalesce(max(i.must_change_qty), 0) as must_change_qty, " +
            "coalesce(max(i.must_change_price), 0) as must_change_price, " +
            "coalesce(max(i.uselater), 0) as uselater, " +
            "coalesce(max(i.daily_qty), 0) as daily_qty, " +
            "coalesce(max(i.must_change_remark), 0) as must_change_remark, " +
            "coalesce(max(i.max_commission_type), '') as max_commission_type " +
            " From itemprice Left Join inventoryitem i On itemprice.itemuuid =i.itemuuid" +
            " Left Join inventorylocation L On itemprice.locuuid = L.locuuid " +
            "left Join itemcategory cat On i.categoryuuid = cat.categoryuuid " +
            "Left Join unit on unit.unituuid=itemprice.selling_unit " +
            "left join taxcode t on t.taxcodeuuid = i.tax_code " + group_join +
            " Where i.companyid = " + welsalix3x_.companyid +
            "  " + effectiveDateStr +
            " " + type_str + group_str +
            " and (min_qty = 0 or min_qty is null or min_qty = -1)" +
            " and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) " +
            itemStr +
            " group by i.itemuuid, i.pos_sequence, i.itemcode order by i.pos_sequence, i.itemcode "

        sql = tsql_mysql.t_my_select(sql)
        cmd.CommandText = sql

        ' This first pass only counts rows to size the array. The reader must be closed before the
        ' second ExecuteReader on the same command, because SqlClient allows one open reader per
        ' connection by default.
        Dim reader2 As SqlDataReader = cmd.ExecuteReader
        Dim count2 As Integer = 0
        Do While reader2.Read
            count2 += 1
        Loop
        reader2.Close()

        ' ReDim takes the upper bound, so the array has count2 + 1 slots and the last one stays
        ' Nothing. Callers must allow for that trailing Nothing.
        ReDim item_tag(count2)

        Dim reader As SqlDataReader = cmd.ExecuteReader
        count = 0
        Dim tag As item_tag
        Do While reader.Read
            tag = New item_tag
            Dim itemCost As String = "0.00"

            ' Average Cost reads average_cost, while Fix Cost, Percent Cost and any other value
            ' read cost. Any exception leaves itemCost at "0.00".
            Try
                If reader("costtype").ToString = "Average Cost" Then
                    itemCost = reader("average_cost").ToString
                ElseIf reader("costtype").ToString = "Fix Cost" Then
                    itemCost = reader("cost").ToString
                ElseIf reader("costtype").ToString = "Percent Cost" Then
                    itemCost = reader("cost").ToString
                Else
                    itemCost = reader("cost").ToString
                End If
            Catch ex As Exception

            End Try

            tag.itemuuid = reader("itemuuid").ToString
            tag.price = reader("price").ToString
            tag.locuuid = reader("locuuid").ToString
            tag.qty = Val(reader("qty"))
            tag.qtyto = Val(reader("qtyto"))
            tag.unituuid = reader("unituuid").ToString
            tag.unitname = reader("unitname").ToString
            tag.tax_type = reader("tax_type").ToString
            tag.tax_enabled = reader("tax_enabled").ToString
            tag.tax_amount = reader("tax_amount").ToString
            tag.priceuuid = reader("priceuuid").ToString
            tag.physicalcheck = Val(reader("physicalcheck"))
            tag.serial_ctrl = Val(reader("serial_ctrl"))
            tag.serialCtrlonline_enable = Val(reader("serial_ctrl_online"))
            tag.itemCost = itemCost
            ' Flags the tag as recurring when itemuuid followed by priceuuid is a key of the
            ' recurrence dictionary.
            tag.isRecurrItem_for_this_priceuuid = isRecurrItem(reader("itemuuid").ToString, reader("priceuuid").ToString, dic_itemuuid_priceuuid_payment_type)
            If Me.dic_itemuuid_group_option.ContainsKey(reader("itemuuid").ToString) Then
                tag.isGroupOption = Me.dic_itemuuid_group_option(reader("itemuuid").ToString)
            Else
                tag.isGroupOption = 0
            End If

            ' Most columns assigned here without conversion are coalesced in the query, so they
            ' arrive as values rather than DBNull.
            tag.reorderlevel = reader("reorder_level")

            tag.pickupdt_enable = reader("pickupdt_enable")
            tag.warranty_enable = reader("warranty_enable")
            tag.service_enable = reader("service_enable")
            tag.customer_check = reader("customer_check")
            tag.qty_by_time = reader("qty_by_time")
            tag.add_to_locker = reader("add_to_locker")
            tag.sales_agent_comm_entitle = reader("sales_agent_comm_entitle")
            tag.max_commission = reader("max_commission")
            tag.pos_taxcodeuuid = reader("taxcodeuuid")
            tag.pos_tax_code = reader("taxcode")
            tag.disc_qty_limit = reader("disc_qty_limit")
            tag.qty_limit = reader("qty_limit")
            tag.cost_type = reader("costtype")
            tag.pos_categoryuuid = reader("categoryuuid")
            tag.membership_fixprice_enable = Val(reader("membership_fixprice_enable").ToString)

            tag.auto_hide = reader("auto_hide")
            tag.options_limit = reader("options_limit")
            tag.must_service_by = reader("must_service_by")
            tag.tourism_tax_enabled = reader("tourism_tax_enabled")
            tag.tourism_tax_type = reader("tourism_tax_type")
            tag.tourism_tax_amount = reader("tourism_tax_amount")
            tag.tourism_tax_gluuid = reader("tourism_tax_gluuid")
            tag.price_type = reader("price_type")
            tag.price_type_amount = reader("price_type_amount")
            tag.auto_add_serv_by = reader("auto_add_serv_by")
            tag.must_change_qty = reader("must_change_qty")
            tag.must_change_price = reader("must_change_price")
            tag.uselater = reader("uselater")
            tag.daily_qty = reader("daily_qty")
            tag.must_change_remark = reader("must_change_remark")
            tag.max_commission_type = reader("max_commission_type")
            item_tag(count) = tag
            count += 1
        Loop
        reader.Close()

        ' Closes the connection opened at the top, after the reader has been closed.
        cmd.Connection.Close()

        Return item_tag

    End Function

    ''' <summary>
    ''' Returns the startdate of the recurrence_item whose refuuid is the given POS detail uuid.
    ''' With SingleRow only the first matching row is read; with no row the result is the default
    ''' Date value.
    ''' </summary>
    Public Function getRecurrenceStartDate(ByVal posdtluuid As String) As Date
        Dim rtn_val As Date
        Dim cmd As SqlCommand = db_.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "Select startdate from recurrence_item where refuuid = @refuuid"
        cmd.Parameters.AddWithValue("@refuuid", posdtluuid)
        Dim reader As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)

        Do While reader.Read
            rtn_val = reader("startdate")
        Loop
        reader.Close()
        cmd.Connection.Close()

        Return (rtn_val)
    End Function

    ''' <summary>
    ''' Same lookup for enddate, returning the default Date value when no row matches.
    ''' </summary>
    Public Function getRecurrenceEndDate(ByVal posdtluuid As String) As Date
        Dim rtn_val As Date
        Dim cmd As SqlCommand = db_.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "Select enddate from recurrence_item where refuuid = @refuuid"
        cmd.Parameters.AddWithValue("@refuuid", posdtluuid)
        Dim reader As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)

        Do While reader.Read
            rtn_val = reader("enddate")
        Loop
        reader.Close()
        cmd.Connection.Close()

        Return (rtn_val)
    End Function

    ''' <summary>
    ''' Returns the recurrence_item_uuid for the POS detail, or "" when no row matches.
    ''' </summary>
    Public Function getRecurrItemUUID(ByVal posdtluuid As String) As String
        Dim cmd As SqlCommand = db_.getCmd
        cmd.Connection.Open()
        Dim recurr_item_uuid As String = ""
        cmd.CommandText = "select recurrence_item_uuid from recurrence_item where refuuid=@refuuid"
        cmd.Parameters.AddWithValue("@refuuid", posdtluuid)
        Dim reader As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)

        Do While reader.Read
            recurr_item_uuid = reader("recurrence_item_uuid")
        Loop
        reader.Close()
        cmd.Connection.Close()
        Return recurr_item_uuid
    End Function

    ''' <summary>
    ''' Returns 1 when the joined itemuuid and priceuuid form a key, otherwise 0. Example: "A1" and
    ''' "P9" look up "A1P9". The dictionary is passed in rather than read from the field.
    ''' </summary>
    Public Function isRecurrItem(ByVal itemuuid As String, ByVal priceuuid As String, ByVal dic_itemuuid_priceuuid_payment_type As Dictionary(Of String, Integer)) As Integer
        If dic_itemuuid_priceuuid_payment_type.ContainsKey(itemuuid + priceuuid) Then
            Return 1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' For each item on the given POS, counts its optional links in item_group_item for this
    ''' company whose link and group are not offline = 3. Keys are itemuuid and values are the
    ''' count. Grouping by itemuuid makes each key appear once, so Add meets no duplicates. Items
    ''' with no optional links are absent rather than mapped to 0.
    ''' </summary>
    Public Function dic_getGroupOptionCount(ByVal posuuid As String) As Dictionary(Of String, String)
        Dim dic_itemuuid_groupOptionCount As Dictionary(Of String, String) = New Dictionary(Of String, String)
        Dim cmd As SqlCommand = db_.getCmd
        cmd.Connection.Open()

        cmd.CommandText = "Select max(itemuuid) as itemuuid, COALESCE(Count(gi.itemuuid),'0') As cnt " +
            "From item_group_item gi Left Join item_group i On gi.item_groupuuid = i.itemgroupuuid " +
            "where gi.itemuuid IN (select itemuuid from posdetail where posuuid=@posuuid group by itemuuid) " +
            " and (gi.offline !=3 or gi.offline is null) and (i.offline !=3 or i.offline is null) and gi.optional=1 " +
            "and gi.companyid=" + welsalix3x_.companyid +
            " group by itemuuid"
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        Dim reader As SqlDataReader = cmd.ExecuteReader

        Do While reader.Read
            dic_itemuuid_groupOptionCount.Add(reader("itemuuid"), reader("cnt"))
        Loop
        reader.Close()
        cmd.Connection.Close()
        Return dic_itemuuid_groupOptionCount
    End Function

    ''' <summary>
    ''' Same count for a comma-separated itemuuid list. The list is bound through
    ''' addInListParameters, which must run on this cmd before ExecuteReader. A Nothing list becomes
    ''' one empty value.
    ''' </summary>
    Public Function dic_getGroupOptionCountitemuuid(ByVal itemuuid As String) As Dictionary(Of String, String)
        Dim dic_itemuuid_groupOptionCount As Dictionary(Of String, String) = New Dictionary(Of String, String)
        Dim cmd As SqlCommand = db_.getCmd
        cmd.Connection.Open()

        cmd.CommandText = "Select max(itemuuid) as itemuuid, COALESCE(Count(gi.itemuuid),'0') As cnt " +
            "From item_group_item gi Left Join item_group i On gi.item_groupuuid = i.itemgroupuuid " +
            "where gi.itemuuid IN (" + addInListParameters(cmd, If(itemuuid, ""), "itemuuid") + ") " +
            " and (gi.offline !=3 or gi.offline is null) and (i.offline !=3 or i.offline is null) and gi.optional=1 " +
            "and gi.companyid=" + welsalix3x_.companyid +
            " group by itemuuid"
        Dim reader As SqlDataReader = cmd.ExecuteReader

        Do While reader.Read
            dic_itemuuid_groupOptionCount.Add(reader("itemuuid"), reader("cnt"))
        Loop
        reader.Close()
        cmd.Connection.Close()
        Return dic_itemuuid_groupOptionCount
    End Function

    ''' <summary>
    ''' Returns the stored flag for the item, or 0 when the item is absent.
    ''' </summary>
    Public Function isGroupOption(ByVal itemuuid As String) As Integer
        If dic_itemuuid_group_option.ContainsKey(itemuuid) Then
            Return Val(dic_itemuuid_group_option(itemuuid))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the unit name for this company, or "" when no row matches or the query fails.
    ''' </summary>
    Public Function getUnitName(ByVal unituuid As String) As String

        Dim cmd As SqlCommand = db_.getCmd

        cmd.Connection.Open()
        cmd.CommandText = "select COALESCE(unitname,'') from unit where unituuid = @unituuid and companyid = '" + welsalix3x_.companyid + "';"
        cmd.Parameters.AddWithValue("@unituuid", If(unituuid, ""))
        Dim unitname As String = ""
        Try
            unitname = cmd.ExecuteScalar
        Catch ex As Exception
            unitname = ""
        End Try
        cmd.Connection.Close()

        ' ExecuteScalar yields Nothing when no row matches. VB string comparison treats Nothing as
        ' equal to "", so this turns Nothing into a real empty string.
        If unitname = "" Then
            unitname = ""
        End If

        Return unitname
    End Function

    ''' <summary>
    ''' Returns reorder_level from the first itemprice row the server returns for this item, branch
    ''' and company. An empty result gives 0. On a query error a message box is shown and the
    ''' function value keeps its default of 0.
    ''' </summary>
    Function getReorderLevel(ByVal itemuuid As String) As Integer
        Dim cmd As SqlCommand = db_.getCmd
        cmd.Connection.Open()
        Dim reorder_level As String

        Try
            cmd.CommandText = "Select top (1) COALESCE(p.reorder_level,0) as reorder_level From itemprice p where p.itemuuid=@itemuuid and p.locuuid='" + welsalix3x_.locuuid + "' and p.companyid=" + welsalix3x_.companyid
            cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            reorder_level = cmd.ExecuteScalar()

            If reorder_level = "" Then
                getReorderLevel = 0
            Else
                getReorderLevel = Val(reorder_level)
            End If
        Catch ex As Exception
            MsgBox("get reorder level error" + ex.Message)
        End Try
        cmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Fetches tags for itemuuid (one uuid or a comma or quote list) using the max aggregate. Where
    ''' several price rows match, the highest price, qty and date values are returned.
    ''' </summary>
    Public Function getItemTagAll(ByVal itemuuid As String, ByVal useType As Boolean, ByVal typeuuid As String, ByVal useGroup As Boolean, ByVal groupuuid As String) As item_tag()
        Dim item_tag As item_tag()

        Dim cmd As SqlCommand = db_.getCmd
        cmd.Connection.Open()

        Dim type_str As String = ""
        Dim group_str As String = ""
        Dim group_join As String = ""
        item_tag = getItemTag_(itemuuid, "", type_str, group_str, group_join, "max")

        Return item_tag
    End Function

    ''' <summary>
    ''' Applies on-hand deltas to inventoryitem_onhand_cache over one open connection. It handles
    ''' each entry with a non-empty itemuuid and non-zero qty. It counts existing rows for that item
    ''' and location, inserts a row holding qty when there are none, and otherwise adds qty to
    ''' onhand. Example: an existing onhand of 5 and an entry of -2 leave 3.
    ''' </summary>
    Public Sub updateOnHandCache(ByVal onHandList As onHandCacheList())
        Dim cmd As SqlCommand = db_.getCmd
        cmd.Connection.Open()
        Dim sql As String = ""
        For Each itemOnHand As onHandCacheList In onHandList
            Dim itemuuid As String = itemOnHand.itemuuid
            Dim qty As Double = itemOnHand.qty
            Dim locationuuid As String = itemOnHand.location
            If itemuuid <> "" And qty <> 0 Then
                sql = "select count(itemuuid) from inventoryitem_onhand_cache where itemuuid = @itemuuid and locuuid = @locuuid;"

                ' The command is reused across entries, so its parameters are cleared and rebound
                ' each time. @qty is bound before the count query, where it goes unused, so the
                ' same parameter set also serves the insert or update that follows.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                cmd.Parameters.AddWithValue("@locuuid", If(locationuuid, ""))
                cmd.Parameters.AddWithValue("@qty", qty.ToString)

                Dim cnt As Integer = 0
                cmd.CommandText = sql
                ' A failed count leaves cnt at 0, which leads to an insert.
                Try
                    cnt = cmd.ExecuteScalar
                Catch ex As Exception
                End Try

                If cnt = 0 Then
                    sql = "insert into inventoryitem_onhand_cache(itemuuid, locuuid, onhand, inserton) values(@itemuuid, @locuuid, @qty, '" + Date.Now.ToString("yyyy-MM-dd HH:mm:ss") + "')"
                Else
                    sql = "update inventoryitem_onhand_cache set onhand = onhand + @qty, updateon = '" + Date.Now.ToString("yyyy-MM-dd HH:mm:ss") + "' where itemuuid = @itemuuid and locuuid = @locuuid;"
                End If
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If
        Next
        cmd.Connection.Close()

    End Sub
    ''' <summary>
    ''' Returns an array one longer than the input with the new entry appended; a Nothing input
    ''' gives a one-element array. Example: with three entries in, the new one lands at index 3.
    ''' ReDim Preserve allocates a new array, so callers must keep the returned array.
    ''' </summary>
    Public Function appendOnHandCache(ByVal onHandCacheList As onHandCacheList(), ByVal itemuuid As String, ByVal qty As String, ByVal locuuid As String) As onHandCacheList()
        Dim onhand As onHandCacheList
        onhand.itemuuid = itemuuid
        onhand.qty = qty
        onhand.location = locuuid

        Dim totalqty As Integer = 0
        If onHandCacheList IsNot Nothing Then totalqty = onHandCacheList.Length
        Dim returnList As onHandCacheList() = onHandCacheList
        ReDim Preserve returnList(totalqty)
        returnList(totalqty) = onhand

        Return returnList
    End Function

    ''' <summary>
    ''' Recomputes average cost as the sum of itemcost divided by the sum of initialqty over
    ''' inventoryitem_balance rows not marked offline '3', then writes it through updateCost.
    ''' Example: rows (qty 2, cost 10) and (qty 3, cost 20) give 30/5 = 6. With zero total quantity
    ''' the divisor becomes 1, so the result is the summed cost; with no rows it is 0.
    ''' </summary>
    Public Sub recalculateAVGCost(ByVal itemuuid As String)
        Dim cmd As SqlCommand = db_.getCmd
        cmd.Connection.Open()

        cmd.CommandText = "Select i.initialqty, i.itemcost" + _
                          " From inventoryitem_balance i" + _
                          " Where i.itemuuid = @itemuuid" +
                          " and (i.offline is null or i.offline != '3');"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))

        Dim reader1 As SqlDataReader = cmd.ExecuteReader

        Dim totalCost As Double = 0.0
        Dim totalQty As Double = 0.0
        Do While reader1.Read()
            totalCost = totalCost + Val(reader1("itemcost").ToString)
            totalQty = totalQty + Val(reader1("initialqty").ToString)
        Loop
        reader1.Close()

        If totalQty = 0 Then
            totalQty = 1
        End If
        Dim avgCost As Double = totalCost / totalQty
        ' The connection is closed before updateCost, which works through getItemCostType and a
        ' new command of its own.
        cmd.Connection.Close()
        updateCost(itemuuid, avgCost)
    End Sub

    ''' <summary>
    ''' Writes newCost into average_cost when the item's cost type at this branch is Average Cost,
    ''' and otherwise into cost. It updates every price row of the item for this company and
    ''' locuuid.
    ''' </summary>
    Public Sub updateCost(ByVal itemuuid As String, ByVal newCost As Double)
        Dim costtype As String = getItemCostType(itemuuid)

        Dim cmd As SqlCommand = db_.getCmd
        cmd.Connection.Open()
        Dim sql As String = ""

        If costtype = "Average Cost" Then
            sql = "UPDATE itemprice set average_cost=" + newCost.ToString + " where companyid=" + welsalix3x_.companyid + " and itemuuid=@itemuuid and locuuid='" + welsalix3x_.locuuid + "'"
        Else
            sql = "UPDATE itemprice set cost=" + newCost.ToString + " where companyid=" + welsalix3x_.companyid + " and itemuuid=@itemuuid and locuuid='" + welsalix3x_.locuuid + "'"
        End If

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Returns the costtype of the item's price row at this branch, or "" when the column is null.
    ''' With no row or a failed query it returns Nothing, which updateCost also treats as not
    ''' Average Cost.
    ''' </summary>
    Public Function getItemCostType(ByVal itemuuid As String)
        Dim cmd As SqlCommand = db_.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "SELECT COALESCE(costtype,'') from itemprice where companyid=" + welsalix3x_.companyid + " and itemuuid=@itemuuid and locuuid='" + welsalix3x_.locuuid + "'"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim costtype As String = ""
        Try
            costtype = cmd.ExecuteScalar()
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
        Return costtype
    End Function
End Class
