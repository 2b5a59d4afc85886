' Provides point-of-sale helpers that read and write the sales database through commands from
' getCmd, plus a few that read the open sale grid on frmPOS25x. The price lookups (item button
' counts, member prices) build their date, time and weekday filters from the current clock, so the
' same call can give different results at different times. Most database methods open the
' connection, run their SQL, and close the connection before returning; the adapter-only lookups
' let Fill manage the connection. Permission checks go through the frmPassword3x dialog, and the
' start-up routine reports progress through shared bgStartUp fields, setting bgStartUpComplete
' last.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Security
Imports ReportingCloud.Viewer
Imports ReportingCloud.Viewer.Windows.Forms
Imports DevExpress.XtraReports.UserDesigner
Imports ReportingCloud.Engine

Imports Microsoft.Win32

Partial Public Class clsPOS

    ''' <summary>
    ''' Counts the items in a category that qualify for a POS item button and returns that count
    ''' through itemcount. Items may be narrowed by inventory type and item group, and only price
    ''' rows valid right now for this location (or all branches) are considered.
    ''' </summary>
    Public Sub populateItemBtn(ByVal categoryuuid As String, ByVal typeuuid As String, ByVal useType As Boolean, ByVal groupuuid As String, ByVal useGroup As Boolean, ByRef populatingCategory As Boolean, ByRef btnItem As Button, Optional ByVal useButton As Boolean = True, Optional ByRef itemcount As Integer = 0)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim adp As SqlDataAdapter
        Dim sqlInventoryItem As String
        Dim dtItem As DataTable
        Dim itemuuid As String
        Dim weekday As String
        Dim countEffectiveItemBtn As Integer = 0
        Dim groupSql, subString As String
        Dim addOnhand As String = ""
        Dim joinOnhand As String = ""

        Dim subStr As String = ""
        ' When type filtering is on, an empty typeuuid matches items with no inventory type at all
        ' (empty or null), not every type.
        If useType Then
            If typeuuid = "" Then
                subStr = " and (i.inventory='' or i.inventory is null) "
            Else
                subStr = " and i.inventory=@typeuuid "
            End If
        End If

        subString = ""
        groupSql = ""
        ' The group tables are joined only when needed, so without useGroup an item is not
        ' repeated once per group it belongs to.
        If useGroup Then
            groupSql = " Left Join item_group_item igi On i.itemuuid = igi.itemuuid Left Join item_group ig On igi.item_groupuuid = ig.itemgroupuuid "
            subString = " and ig.itemgroupuuid=@groupuuid "
        End If

        ' The on-hand cache is joined for the current location only, so the onhand column shows
        ' stock at this branch; it is added only when the setting is on.
        If WELSALIXAdmin3x.varItemBtnShowOnhand Then

            joinOnhand = " left join inventoryitem_onhand_cache ioc on ioc.itemuuid = i.itemuuid and ioc.locuuid = '" & WELSALIX3x.locuuid & "' "
            addOnhand = " ,coalesce(max(ioc.onhand), 0) as onhand "
        End If

        ' The weekday token from returnEnumeratedWeek is matched with LIKE against
        ' effective_weekdays, so a price row restricted to certain days is kept only when today's
        ' token appears in its list.
        weekday = pos_cls.returnEnumeratedWeek(System.DateTime.Now.DayOfWeek.ToString()).ToString


        sqlInventoryItem = ""
        ' Rows are grouped per item, and each column is aggregated separately with max or min, so
        ' one result row is produced per item even when several price rows match. The price is
        ' reduced by the discount: with price 20 and discount 10, Percentage gives 20 - 20*10/100
        ' = 18, and any other type gives 20 - 10 = 10. A price row passes if the current time lies
        ' between effective_fr and effective_to (a null end defaults to now), if both ends are
        ' empty, if both years are before 2010, or if the time of day lies within
        ' time_from..time_to. Style 20 and 108 produce the same text layout as the yyyy-MM-dd
        ' HH:mm:ss and HH:mm:ss strings, so the string comparisons follow time order.
        sqlInventoryItem = "Select max(i.itemcode) as itemcode,max(i.mfgcode) as mfgcode, i.itemuuid, max(i.physicalcheck) as physicalcheck, COALESCE(max(itemprice.cost), 0) as cost, COALESCE(max(itemprice.average_cost), 0) as average_cost, max(itemprice.costtype) as costtype, max(itemprice.price) as ori_price, COALESCE(max(i.serial_ctrl),0) as serial_ctrl, COALESCE(max(itemprice.reorder_level),0) as reorder_level,case when max(discounttype) = 'Percentage' then max(itemprice.price) - (max(itemprice.price)*COALESCE(max(itemprice.discount), 0)/100) else max(itemprice.price) - COALESCE(max(itemprice.discount), 0) end as price,max(itemprice.locuuid) as locuuid,max(itemprice.qty) as qty,max(itemprice.selling_unit) as unituuid " &
        ",CONVERT(nvarchar(50), COALESCE(max(itemprice.effective_fr),'')) as fr" &
        ",CONVERT(nvarchar(50), COALESCE(max(itemprice.effective_to),'')) as to2 " &
        " ,max(i.tax_type) as tax_type,max(i.tax_enabled) as tax_enabled,max(i.tax_amount) as tax_amount,max(itemprice.priceuuid) as priceuuid" &
        ",(DATEPART(year, max(itemprice.effective_fr))) as fr_year, max(i.itemdesc) as itemdesc, coalesce(max(i.item_btn_colour),'') as item_btn_colour, coalesce(max(i.add_to_locker),0) as add_to_locker, COALESCE(min(sales_agent_comm_entitle),0) as sales_agent_comm_entitle, max(i.categoryuuid) as categoryuuid " &
        addOnhand &
        " From inventoryitem i " &
        "Left Join itemprice On itemprice.itemuuid =i.itemuuid " &
        groupSql & joinOnhand &
        " Where i.categoryuuid = @categoryuuid" &
        " And i.companyid = " & WELSALIX3x.companyid &
        " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1 ) and " &
        " (  " &
        " (CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)<= '" & System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "')  " &
        "or ((itemprice.effective_fr='' or itemprice.effective_fr is null)  and (itemprice.effective_to='' or itemprice.effective_to is null)) " &
        "or (DATEPART(year, itemprice.effective_fr) < '2010' and DATEPART(year, itemprice.effective_to) < '2010') " &
        "or  " &
        " (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & System.DateTime.Now.ToString("HH:mm:ss") & "'), 108)<= '" & System.DateTime.Now.ToString("HH:mm:ss") & "'  " &
        " and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & System.DateTime.Now.ToString("HH:mm:ss") & "'), 108)>= '" & System.DateTime.Now.ToString("HH:mm:ss") & "' and itemprice.time_to is not null) " &
        ") " & subStr & subString & " and i.pos_sequence !='-2' and (min_qty = -1 or min_qty = 0 or min_qty is null) and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) and (i.status != 'Inactive' or i.status is null)  and (effective_weekdays is null or effective_weekdays = '' or effective_weekdays like '%" & weekday & "%') group by i.itemuuid, i.pos_sequence, i.itemcode order by i.pos_sequence, i.itemcode "

        dtItem = New DataTable
        cmd.CommandText = sqlInventoryItem
        cmd.Parameters.AddWithValue("@categoryuuid", If(categoryuuid, ""))
        cmd.Parameters.AddWithValue("@typeuuid", If(typeuuid, ""))
        cmd.Parameters.AddWithValue("@groupuuid", If(groupuuid, ""))
        adp = New SqlDataAdapter(cmd)
        adp.Fill(dtItem)

        countEffectiveItemBtn = 0

        ' The count is taken only when the category has at least one row and fewer rows than
        ' varCategoryItemLimit; otherwise itemcount comes back as 0.
        If dtItem.Rows.Count > 0 And dtItem.Rows.Count < WELSALIXAdmin3x.varCategoryItemLimit Then
            For Each row As DataRow In dtItem.Rows
                itemuuid = row("itemuuid").ToString
                Dim dataRows() As DataRow
                ' Promotion counts come from the cached sysDS table, not from the database, so the
                ' cache must be loaded before this runs.
                dataRows = sysDS.Tables("dic_itemuuid_promot_count").Select("itemuuid = '" & itemuuid & "'")
                Dim countPromo As Integer
                countPromo = dataRows.Count
                ' An item with promotion entries counts only if it has an effective-from date. An
                ' item without them counts only if it has no date or its year is before 2010. For
                ' example, no promotions and fr_year 2019 is skipped, while no promotions and a
                ' null date (Val of an empty string is 0) is counted.
                If (countPromo > 0 And row("fr").ToString <> "") Or (countPromo = 0 And (row("fr").ToString = "" Or Val(row("fr_year").ToString) < "2010")) Then
                    countEffectiveItemBtn += 1
                End If
            Next
        End If
        itemcount = countEffectiveItemBtn
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Fills the combo with payment types, excluding Debt Payment and any type listed in the hide
    ''' table, except hide rows whose offline value is 3. The combo is bound with payment_type as
    ''' its text and payment_type_id as its value.
    ''' </summary>
    Public Sub populatePaymentType(ByRef cbo As ComboBox)
        Dim dtPaymentType As DataTable
        Dim sql As String = "Select p.payment_type_id, p.payment_type From pos_payment_type p left join pos_payment_type_hide b on b.payment_type_id = p.payment_type_id where p.payment_type <> 'Debt Payment' and (b.offline = '3' or b.offline is null) order by p.payment_type"
        Dim adp As SqlDataAdapter = getAdp(sql)
        dtPaymentType = New DataTable
        adp.Fill(dtPaymentType)
        cbo.DataSource = dtPaymentType
        cbo.DisplayMember = "payment_type"
        cbo.ValueMember = "payment_type_id"
        ' This must follow the DataSource binding so the default payment type id can be matched
        ' against the loaded rows.
        cbo.SelectedValue = WELSALIXAdmin3x.varDefaultPaymentType
        cbo.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub


    ''' <summary>
    ''' Looks up a member price for a customer's membership category and writes the price, net
    ''' price, discount, discount type and remark back through the ByRef arguments. When the
    ''' customer has no category, every output is left as the caller passed it.
    ''' </summary>
    Public Sub getMemberPrice(ByVal customeruuid As String, ByVal itemuuid As String, ByVal locuuid As String, ByRef priceuuid As String, ByRef netPrice As Decimal, ByRef memPrice As Decimal, ByRef memDisc As Decimal, ByRef memCat As String, ByRef memDiscType As String, ByVal forceNoAutoMemberPrice As Boolean, ByRef appendremark As String, ByVal qty As Double)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(c.membership_category_uuid,''), c.customeruuid, c.companyid From customer c where c.customeruuid=@customeruuid"
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        ' ExecuteScalar returns only the first column, the coalesced category id. A missing
        ' customer returns Nothing, which VB compares equal to an empty string, so both cases skip
        ' the lookup.
        Dim sCatuuid As String = cmd.ExecuteScalar
        If sCatuuid = "" Then

        Else
            Dim memdr As SqlDataReader
            Dim quantityDiscountPrice As String
            Dim qtyDiscRemark As String
            Dim qtyMember, qtyAllowed As String
            cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            cmd.Parameters.AddWithValue("@locuuid", If(locuuid, ""))
            cmd.Parameters.AddWithValue("@priceuuid", If(priceuuid, ""))
            cmd.Parameters.AddWithValue("@catuuid", sCatuuid)
            ' With forceNoAutoMemberPrice the exact priceuuid row is used and no date filter
            ' applies. Otherwise any row for this category (or all categories) that is valid now
            ' is taken, newest effective_fr first.
            If forceNoAutoMemberPrice Then
                cmd.CommandText = "Select p.itemuuid, p.locuuid, p.price, p.min_qty, p.qty, p.membership_category_uuid, p.allcategory, p.discount, p.discounttype, p.discount1, p.discount2, p.discounttype, p.up_net, p.currency, p.priceuuid, m.category_desc From itemprice p Left Join membership_category m On p.membership_category_uuid =m.membership_category_uuid where p.itemuuid=@itemuuid and p.companyid=" & WELSALIX3x.companyid & " and p.locuuid=@locuuid and p.priceuuid=@priceuuid and (p.min_qty = -1 or p.min_qty = 0 or p.min_qty is null) and (p.offline !=3 or p.offline='' or p.offline is null) "
            Else
                cmd.CommandText = "Select p.itemuuid, p.locuuid, p.price,p.min_qty, p.qty, p.membership_category_uuid, p.allcategory, p.discount, p.discount1, p.discount2, p.discounttype, p.up_net, p.currency, p.priceuuid, m.category_desc From itemprice p Left Join membership_category m On p.membership_category_uuid =m.membership_category_uuid where p.itemuuid=@itemuuid and p.companyid=" & WELSALIX3x.companyid & " and p.locuuid=@locuuid and (p.membership_category_uuid=@catuuid or allcategory = 1) and " _
                   & " (( CONVERT(nvarchar(50), COALESCE(p.effective_fr,'" & System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)<= '" & System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(p.effective_to,'" & System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "')" _
                   & "or ((p.effective_fr='' or p.effective_fr is null) and (p.effective_to='' or p.effective_to is null)) or (DATEPART(year,p.effective_fr) < '2010' and DATEPART(year,p.effective_to) < '2010') or  (" _
                   & " CONVERT(nvarchar(50), COALESCE(p.time_from,'" & System.DateTime.Now.ToString("HH:mm:ss") & "'), 108)<= '" & System.DateTime.Now.ToString("HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(p.time_to,'" & System.DateTime.Now.ToString("HH:mm:ss") & "'), 108) >='" & System.DateTime.Now.ToString("HH:mm:ss") & "')) and (p.min_qty = -1 or p.min_qty = 0 or p.min_qty is null) and (p.offline !=3 or p.offline='' or p.offline is null) order by effective_fr desc"
            End If
            memdr = cmd.ExecuteReader
            ' If the first query finds nothing, the command text is swapped for a fallback that
            ' takes any all-category price row for the item at this location. The parameters stay
            ' attached to the same command.
            If memdr.HasRows = False Then
                memdr.Close()
                cmd.CommandText = "Select p.itemuuid, p.locuuid, p.price, p.min_qty, p.qty, p.membership_category_uuid, p.allcategory, p.discount, p.discount1, p.discount2, p.discounttype, p.up_net, p.currency, p.priceuuid , m.category_desc From itemprice p Left Join membership_category m On p.membership_category_uuid =m.membership_category_uuid where p.itemuuid=@itemuuid and p.companyid=" & WELSALIX3x.companyid & " and p.locuuid=@locuuid and p.allcategory=1 and (p.min_qty = -1 or p.min_qty = 0 or p.min_qty is null) and (p.offline !=3 or p.offline='' or p.offline is null)"
            End If
            memdr.Close()
            ' The reader is run again with whichever command text is current, so when the first
            ' query did return rows, that query simply runs a second time.
            memdr = cmd.ExecuteReader
            If memdr.HasRows = True Then
                memdr.Read()
                ' A price row for a pack is turned into a unit price: price 30 with qty 3 gives
                ' memPrice 10, and up_net is divided the same way.
                If memdr.Item("qty") > 1 Then
                    memPrice = Val(memdr.Item("price").ToString()) / memdr.Item("qty")
                    netPrice = Val(memdr.Item("up_net").ToString()) / memdr.Item("qty")
                Else
                    memPrice = Val(memdr.Item("price").ToString())
                    netPrice = Val(memdr.Item("up_net").ToString())
                End If

                Dim memDiscValue As Double = Val(memdr.Item("discount").ToString())
                ' A zero net price falls back to the member price, unless the row's discount is
                ' exactly 100, where a zero net price is kept.
                If netPrice = 0 And memDiscValue <> 100 Then
                    netPrice = memPrice
                End If
                appendremark = "Member price"

                qtyDiscRemark = ""
                qtyMember = "0"
                qtyAllowed = "0"
                Dim forceNoQuantityDiscountPrice As Boolean = False
                Dim sqlappend As String = " AND i.itemuuid='" & itemuuid & "' AND (itemprice.membership_category_uuid = '" & sCatuuid & "' or itemprice.allcategory=1) "
                ' A min_qty of -1 on the chosen row disables the quantity discount step and
                ' everything after it, including setting memDisc.
                If Val(memdr.Item("min_qty")) = -1 Then
                    forceNoQuantityDiscountPrice = True
                End If
                If Not forceNoQuantityDiscountPrice Then
                    quantityDiscountPrice = getQtyDiscount(itemuuid, priceuuid, frmPOS25x.POStbl, sCatuuid, qtyDiscRemark, qtyMember, qtyAllowed)
                    ' Only a non-negative result from getQtyDiscount replaces both prices (rounded
                    ' to two decimals) and adds its remark to the line remark.
                    If Val(quantityDiscountPrice) >= 0 Then
                        memPrice = Val(quantityDiscountPrice).ToString("0.00")
                        netPrice = Val(quantityDiscountPrice).ToString("0.00")
                        appendremark = appendremark & vbCrLf & qtyDiscRemark
                    End If

                    Dim disc As Double = Val(memdr.Item("discount").ToString())
                    Dim disc1 As Double = Val(memdr.Item("discount1").ToString())
                    Dim disc2 As Double = Val(memdr.Item("discount2").ToString())
                    Dim discType As String = Val(memdr.Item("discounttype").ToString())
                    If discType = "Amount" Then
                        memDisc = disc
                        memDiscType = "Amount"
                    ElseIf Val(memPrice - netPrice) > 0 Then
                        ' The percentage is derived from the gap between member and net price:
                        ' memPrice 10 and netPrice 8 give (10 - 8) / 10 * 100 = 20.0000.
                        memDisc = Val(Decimal.Multiply(Decimal.Divide(memPrice - netPrice, memPrice), 100).ToString("0.0000"))
                        memDiscType = "Percentage"
                    End If
                    ' A positive qtyAllowed from the quantity discount overrides any discount
                    ' worked out above and is always treated as a percentage.
                    If Val(qtyAllowed) > 0 Then
                        memDisc = qtyAllowed
                        memDiscType = "Percentage"

                    End If
                End If
                memdr.Close()
            End If
            memdr.Close()
        End If
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Appends one row per credit-card payment of the receipt (payment types 3 and 4), holding the
    ''' tendered amount, service percent and service amount. Columns are created only on first use,
    ''' so repeated calls add to the same table rather than replacing its rows.
    ''' </summary>
    Public Function loadCCBankCharges(ByRef ccBankCharges As DataTable, ByVal posuuid As String) As Double
        If ccBankCharges.Columns.Count = 0 Then
            ' Columns added by name alone are string typed, so callers must convert the values
            ' before doing arithmetic.
            ccBankCharges.Columns.Add("ccpay")
            ccBankCharges.Columns.Add("ccbankchargespercent")
            ccBankCharges.Columns.Add("ccbankchargesvalue")
        End If
        Dim sql As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        sql = ""
        sql = "select tendered, cc_service_percent, cc_service_amount from pos_payment_hist where (payment_type = '3' or payment_type = '4') and posuuid = @posuuid and (offline <> '3' or offline is null);"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim dr As SqlDataReader = cmd.ExecuteReader
        Dim total As Double = 0
        While dr.Read
            Dim chargeRow() As String = {dr("tendered").ToString, dr("cc_service_percent").ToString, dr("cc_service_amount").ToString}
            ccBankCharges.Rows.Add(chargeRow)
        End While
        dr.Close()
        cmd.Connection.Close()
        Return total
    End Function

    ''' <summary>
    ''' Adds up other_amount for the receipt's payment type 18 rows, skipping rows whose offline
    ''' value is 3. A null amount becomes an empty string, which Val turns into 0.
    ''' </summary>
    Public Function loadOtherPaymentExtraCharges(ByVal posuuid As String) As Double
        Dim total As Double
        Dim sql As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        sql = ""
        sql = "select other_amount from pos_payment_hist where payment_type = '18' and posuuid = @posuuid and (offline <> '3' or offline is null);"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim dr As SqlDataReader = cmd.ExecuteReader
        total = 0
        While dr.Read
            total += Val(dr("other_amount").ToString)
        End While
        dr.Close()
        cmd.Connection.Close()
        Return total
    End Function

    ''' <summary>
    ''' Totals the line amounts in the sale grid for one category, for use in a category discount
    ''' check.
    ''' </summary>
    Private Function calcSalesCategoryValueCurrent(ByVal categoryuuid As String, ByVal autoDiscountMin As Double, ByVal priority As Integer, ByVal discount_title As String) As Double
        Dim discountedQty As Double = 0
        Dim total As Double = 0
        Dim i As Integer
        Dim row As DataRow
        Dim j As Integer
        Dim rowCurrent As DataRow
        ' With priority 0, lines that already carry a discount add only their quantity, and
        ' autoDiscountMin is taken off per unit. For example, undiscounted amounts 20 and 15 plus
        ' a discounted line of qty 2 with autoDiscountMin 5 give 35 - 5 * 2 = 25.
        If priority = 0 Then
            For i = 0 To frmPOS25x.gvPOS.RowCount - 1
                row = frmPOS25x.gvPOS.GetDataRow(i)
                If row("categoryuuid") = categoryuuid Then
                    If Val(row("disc_ori_value").ToString) > 0 Then
                        discountedQty = discountedQty + row("qty")
                    Else
                        total += Val(row("amount"))
                    End If
                End If
            Next
            Return total - autoDiscountMin * discountedQty
        End If
        ' For any other priority, the total is plain, but it drops to 0 as soon as a category
        ' line's remark already contains discount_title, so the same discount is not applied
        ' twice.
        For j = 0 To frmPOS25x.gvPOS.RowCount - 1
            rowCurrent = frmPOS25x.gvPOS.GetDataRow(j)
            If rowCurrent("categoryuuid") = categoryuuid Then
                If Not rowCurrent("remark").ToString.Contains(discount_title) Then
                    total += Val(rowCurrent("amount").ToString)
                Else
                    Return 0
                End If
            End If
        Next
        Return total
    End Function

    ''' <summary>
    ''' Reports whether a receipt has been posted, telling the user when it has. A null post_date is
    ''' coalesced to 1900. A missing receipt or a failed read leaves the default Date, whose year is
    ''' 1, so neither counts as posted.
    ''' </summary>
    Public Function checkReceiptPosted(ByVal posuuid As String) As Boolean
        Dim postDate As Date
        Dim sql As String
        Dim posted As Boolean = False
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        sql = "select coalesce(post_date, '1900-01-01 00:00:00') as post_date from pos where posuuid = @posuuid;"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        postDate = Nothing
        Try
            postDate = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        If postDate.Year > 2010 Then
            MsgBox("Receipt posted and cannot be edited", MsgBoxStyle.OkOnly)
            posted = True
        End If
        cmd.Connection.Close()
        Return posted
    End Function

    ''' <summary>
    ''' Asks for admin approval level times, each time through the password dialog. Admins who have
    ''' approved are kept as a comma-separated list, so level 2 needs two different admins. A failed
    ''' or cancelled check returns False at once, and level 0 returns True with no prompt.
    ''' </summary>
    Public Function getPermissionByAdminIDLevel(ByVal functionid As String, ByVal level As Integer, ByVal admin As String) As Boolean
        Dim result As Boolean = False
        If level = 0 Then
            result = True
        Else
            frmPassword3x.permission_to_verify = functionid
            frmPassword3x.ShowDialog()
            If Not frmPassword3x.permission_authenticated Then
                result = False
            ElseIf admin = "" Then
                admin = frmPassword3x.verified_admin
                result = getPermissionByAdminIDLevel(functionid, level - 1, admin)
            ElseIf Not admin.Contains(frmPassword3x.verified_admin) Then
                admin = admin & "," & frmPassword3x.verified_admin
                result = getPermissionByAdminIDLevel(functionid, level - 1, admin)
            Else
                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Admin already authenticated.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                ' Repeating an admin who has already approved does not lower the level, so the
                ' dialog shows again until a different admin approves or the check fails.
                result = getPermissionByAdminIDLevel(functionid, level, admin)
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Sums the cost entries recorded for one receipt line, writes the sum to that posdetail row,
    ''' and marks the receipt with offline 2.
    ''' </summary>
    Public Function updateReceiptItemCost(ByVal posuuid As String, ByVal posdetailuuid As String) As Double
        Dim sql As String
        Dim cmd As SqlCommand
        Dim cost As Double = 0
        cmd = getCmd()
        cmd.Connection.Open()
        sql = "select sum(cost_price) as cost from item_cost where refuuid2 = @posdetailuuid and (offline != '3' or offline is null);"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@posdetailuuid", If(posdetailuuid, ""))
        ' A line with no cost rows gives a null sum, and converting it fails. The catch leaves
        ' cost at 0, so no update runs.
        Try
            cost = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        If cost > 0 Then
            sql = "update posdetail set itemcost = '" & cost.ToString & "' where posdetailuuid = @posdetailuuid;"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            sql = "update pos set offline = '2' where posuuid = @posuuid;"
            cmd.CommandText = sql
            ' The @posuuid parameter is added only before the second statement, because the first
            ' update needs only @posdetailuuid.
            cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Returns the tax code for a tax code id, or an empty string when the id is empty or not
    ''' found. An empty id never reaches the database.
    ''' </summary>
    Public Function getTaxCodeByTaxCodeuuid(ByVal taxcodeuuid As String) As String
        Dim taxcode As String = ""
        If taxcodeuuid <> "" Then
            Dim dtTaxCode As DataTable
            Dim sql As String = ""
            sql = "select taxcode from taxcode where taxcodeuuid = @taxcodeuuid;"
            dtTaxCode = New DataTable
            Dim cmd As SqlCommand = getCmd()
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@taxcodeuuid", taxcodeuuid)
            Dim adp As SqlDataAdapter = New SqlDataAdapter(cmd)
            ' Fill opens and closes the connection itself, which is why this method never opens
            ' it.
            adp.Fill(dtTaxCode)
            If dtTaxCode.Rows.Count > 0 Then
                taxcode = dtTaxCode.AsEnumerable.ElementAtOrDefault(0)("taxcode")
            End If
        End If
        Return taxcode
    End Function


    ''' <summary>
    ''' Reads the offer attached to a price row into a hashtable with the keys qty, oriprice, disc
    ''' and disc_perc. With offerprice 50 and a 10 Percentage discount, price is 45, disc is 5 and
    ''' disc_perc is 10.
    ''' </summary>
    Public Function getOfferItem(ByVal priceuuid As String) As Hashtable
        Dim offerhash As New Hashtable
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "select CASE WHEN offerdiscounttype = 'Percentage' THEN offerprice - (offerprice * COALESCE(offerdiscount, 0) / 100) Else offerprice-COALESCE(offerdiscount, 0) end as price, offerprice as oriprice, * from offeritem where itempriceuuid = @priceuuid and (offline != '3' or offline is null);"
        cmd.Parameters.AddWithValue("@priceuuid", priceuuid.ToString)
        Dim offeritemdr As SqlDataReader = cmd.ExecuteReader
        While offeritemdr.Read()
            Dim oriprice As Double = offeritemdr.Item("oriprice")
            Dim olprice As Double = offeritemdr.Item("price")
            ' Hashtable.Add throws when a key already exists, so only a single matching offer row
            ' can be read without an exception. With no row, the table comes back empty.
            offerhash.Add("qty", offeritemdr.Item("offerqty"))
            offerhash.Add("oriprice", offeritemdr.Item("oriprice"))
            offerhash.Add("disc", oriprice - olprice)
            offerhash.Add("disc_perc", ((oriprice - olprice) / oriprice) * 100)
        End While
        offeritemdr.Close()
        cmd.Connection.Close()
        Return offerhash
    End Function

    ''' <summary>
    ''' Runs the start-up work off the UI path, posting status text through bgStartUpProcess while
    ''' loading the cache and, when permission 201305311121 is granted, the petty cash total.
    ''' </summary>
    Public Sub startUpBG()
        bgStartUpProcess = "Populating cache..."
        pos_cls.load_cache()
        bgStartUpProcess = ""

        If WELSALIX3x.getPermission("201305311121") Then
            bgStartUpProcess = "Loading Petty Cash Total..."
            bgStartUpPettyCashTotal = pettycash3x_dll.getTotalPettyCash("", "")
            bgStartUpProcess = ""
        End If

        ' Set last, so anything waiting on this flag sees the cache and petty cash total already
        ' loaded.
        bgStartUpComplete = True
    End Sub

    ''' <summary>
    ''' Empties the stack, posting each entry as a petty cash out. Each entry is split on ~~ into
    ''' three fields, with field 2 as the amount and fields 1 and 0 passed through. Pop takes the
    ''' most recently pushed entry first.
    ''' </summary>
    Public Sub autoPettyCashOutLoop(ByVal autoPettyCashOut As Stack(Of String))
        Do While autoPettyCashOut.Count > 0
            Dim autoPettycashoutstr() As String = Split(autoPettyCashOut.Pop, "~~")
            Try
                ' Entries with a zero or non-numeric amount are skipped. An entry with fewer than
                ' three fields throws, the catch swallows it, and the loop carries on with the
                ' next entry.
                If Val(autoPettycashoutstr(2)) = 0 Then

                Else
                    pettycash3x_dll.insertPettyCashOutGLedger(Val(autoPettycashoutstr(2)), autoPettycashoutstr(1), autoPettycashoutstr(0), "", "", "")
                End If
            Catch ex As Exception

            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Returns the location name for a location id, or an empty string when no row matches.
    ''' </summary>
    Public Function getInventoryLonameFromLocuuid(ByVal locuuid As String) As String
        Dim cmd As SqlCommand = getCmd()
        Dim dr As SqlDataReader
        Dim sql As String
        cmd.Connection.Open()
        sql = ""
        sql = "select locname from inventorylocation where locuuid = @locuuid;"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@locuuid", If(locuuid, ""))
        dr = cmd.ExecuteReader
        getInventoryLonameFromLocuuid = ""

        ' If more than one row came back, the last one read would set the name.
        While dr.Read
            getInventoryLonameFromLocuuid = dr("locname").ToString
        End While
        dr.Close()
        cmd.Connection.Close()
    End Function


End Class
