' Builds the item buttons of the sales form from a database query, handles clicks on those
' buttons, and opens a details dialog for a line already in the sales grid. populateItemBtn reads
' one category's items priced for the current location and time, filters out unwanted promotional
' rows, fills an item_tag for each remaining row and passes it to newItemButton. newItemButton
' creates a Button that carries the tag and adds it to the panel. The button's MouseDown handler
' reads the tag back, either to show an edit menu or to add the item to POStbl.
' pos_btnItemInfoClick copies the focused grid row into an item_tag before showing frmItemInfo.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports Winsoft.Ocr.Xpdf
Imports ixlavel
Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With useButton False no buttons are created and the panel layout is left alone, but the
    ''' query and filter still run, so itemcount reports how many rows would have become buttons. On
    ''' return, itemcount holds the number of rows that passed the promotion filter, or 0 when the
    ''' row count is outside the allowed range.
    ''' </summary>
    Sub populateItemBtn(categoryuuid As String, typeuuid As String, useType As Boolean,
                        groupuuid As String, useGroup As Boolean,
                        ByRef p As FlowLayoutPanel, ByRef populatingCategory As Boolean,
                        ByRef btnItem As Button, Optional useButton As Boolean = True, Optional ByRef itemcount As Integer = 0)
        If useButton Then
            p.SuspendLayout()
        End If
        Dim tbl As DataTable

        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim adp As SqlClient.SqlDataAdapter
        Dim sql As String

        cmd.Connection.Open()

        Dim off_shelf_str As String = ""
        ' The type filter applies only when useType is set. An empty typeuuid selects items with
        ' no inventory value; any other value must match i.inventory exactly.
        If useType Then
            If typeuuid = "" Then
                off_shelf_str = " and (i.inventory='' or i.inventory is null) "
            Else
                off_shelf_str = " and i.inventory=@typeuuid "
            End If
        End If

        Dim radio_checked As String
        Dim radio_checked_condition As String = ""
        Dim radio_join As String = ""
        ' The group tables are joined with left joins, but the condition on ig.itemgroupuuid still
        ' drops every item that is not linked to the requested group.
        If useGroup Then
            radio_join = " Left Join item_group_item igi On i.itemuuid = igi.itemuuid Left Join item_group ig On igi.item_groupuuid = ig.itemgroupuuid "
            radio_checked_condition = " and ig.itemgroupuuid=@groupuuid "
        End If


        Dim onhand_join As String = ""
        Dim onhand_field As String = ""

        ' The on-hand join and column are added only when this setting is on. The loop reads the
        ' "onhand" column only under the same flag, so the two checks must stay in step.
        If WELSALIXAdmin3x.varItemBtnShowOnhand Then
            onhand_join = " left join inventoryitem_onhand_cache ioc on ioc.itemuuid = i.itemuuid and ioc.locuuid = @locuuid "
            onhand_field = " ,coalesce(max(ioc.onhand), 0) as onhand "
        End If

        With pos_cls
            Dim currTime = DateTime.Now
            Dim currDayOfWeek = CType(currTime.DayOfWeek, DayOfWeek)
            ' The integer that .returnEnumeratedWeek gives for today's name is matched with LIKE
            ' against effective_weekdays. For example, if it gives 3, a stored value containing
            ' the digit 3 matches, and so does an empty or null value.
            Dim dayOfWeekInt As Integer = .returnEnumeratedWeek(currDayOfWeek.ToString)
            radio_checked = dayOfWeekInt.ToString
            ' A price row is kept when the current date and time lies between effective_fr and
            ' effective_to (a missing end counts as now), or when both dates are empty, or when
            ' both years are before 2010, or when the current time of day lies between time_from
            ' and time_to with time_to set. Items with pos_sequence -2, a min_qty other than -1, 0
            ' or null, offline 3, or status Inactive are excluded.
            sql = ""


            ' Grouping by itemuuid and taking max of each column collapses several matching price
            ' rows into one row per item. The price column applies the discount: with price 50 and
            ' discount 10, a Percentage type gives 50 - 5 = 45, and any other type gives 50 - 10 =
            ' 40. Rows are ordered by pos_sequence, then itemcode.
            sql = "Select max(i.itemcode) as itemcode,max(i.mfgcode) as mfgcode, i.itemuuid, max(i.physicalcheck) as physicalcheck, COALESCE(max(itemprice.cost), 0) as cost, COALESCE(max(itemprice.average_cost), 0) as average_cost, max(itemprice.costtype) as costtype, max(itemprice.price) as ori_price, COALESCE(max(i.serial_ctrl),0) as serial_ctrl, COALESCE(max(itemprice.reorder_level),0) as reorder_level," &
    "case when max(discounttype) = 'Percentage' then max(itemprice.price) - (max(itemprice.price)*COALESCE(max(itemprice.discount), 0)/100) else max(itemprice.price) - COALESCE(max(itemprice.discount), 0) end as price," &
    "max(itemprice.locuuid) as locuuid,max(itemprice.qty) as qty,max(itemprice.selling_unit) as unituuid " &
    ",CONVERT(nvarchar(50), COALESCE(max(itemprice.effective_fr),'')) as fr, CONVERT(nvarchar(50), COALESCE(max(itemprice.effective_to),'')) as to2 " & vbCrLf &
    " ,max(i.tax_type) as tax_type,max(i.tax_enabled) as tax_enabled,max(i.tax_amount) as tax_amount,max(itemprice.priceuuid) as priceuuid,(DATEPART(year, max(itemprice.effective_fr))) as fr_year, max(i.itemdesc) as itemdesc, coalesce(max(i.item_btn_colour),'') as item_btn_colour, coalesce(max(i.add_to_locker),0) as add_to_locker, COALESCE(min(sales_agent_comm_entitle),0) as sales_agent_comm_entitle, max(i.categoryuuid) as categoryuuid, coalesce(max(i.auto_add_serv_by),0) as auto_add_serv_by, coalesce(max(i.must_change_qty), 0) as must_change_qty, coalesce(max(i.must_change_price), 0) as must_change_price " & onhand_field &
 " From inventoryitem i Left Join itemprice On itemprice.itemuuid =i.itemuuid " & radio_join & onhand_join &
    " Where i.categoryuuid = @categoryuuid" &
    " And i.companyid = " & WELSALIX3x.companyid &
    " And (itemprice.locuuid = @locuuid or itemprice.allbranch=1 ) and  " &
    "(   (CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) <= '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "') " &
    " or ((itemprice.effective_fr='' or itemprice.effective_fr is null)  and (itemprice.effective_to='' or itemprice.effective_to is null))" &
    " or (DATEPART(year, itemprice.effective_fr) < '2010' and DATEPART(year, itemprice.effective_to) < '2010') or " &
    "  (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & DateTime.Now.ToString("HH:mm:ss") & "'), 108)<= '" & DateTime.Now.ToString("HH:mm:ss") & "'" &
    "   and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & DateTime.Now.ToString("HH:mm:ss") & "'), 108)>= '" & DateTime.Now.ToString("HH:mm:ss") & "' and itemprice.time_to is not null) ) " & off_shelf_str & radio_checked_condition &
    " and i.pos_sequence !='-2' and (min_qty = -1 or min_qty = 0 or min_qty is null) and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) and (i.status != 'Inactive' or i.status is null) " &
        " and (effective_weekdays is null or effective_weekdays = '' or effective_weekdays like '%" & radio_checked & "%') group by i.itemuuid, i.pos_sequence, i.itemcode order by i.pos_sequence, i.itemcode "

            sql = tsql_mysql.t_my_select(sql)


        End With
        tbl = New DataTable
        cmd.CommandText = sql
        ' Nothing values are replaced by empty strings, so no parameter is ever null. @typeuuid
        ' and @groupuuid are added even when the SQL does not reference them.
        cmd.Parameters.AddWithValue("@categoryuuid", If(categoryuuid, ""))
        cmd.Parameters.AddWithValue("@typeuuid", If(typeuuid, ""))
        cmd.Parameters.AddWithValue("@groupuuid", If(groupuuid, ""))
        cmd.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
        adp = New SqlClient.SqlDataAdapter(cmd)
        adp.Fill(tbl)
        Dim itemidx As Integer = 0

        ' Buttons are built only when the row count is at least 1 and strictly below
        ' varCategoryItemLimit. At or above the limit, nothing is shown and itemcount stays 0.
        If tbl.Rows.Count > 0 And tbl.Rows.Count < WELSALIXAdmin3x.varCategoryItemLimit Then

            For Each dr As DataRow In tbl.Rows
                Dim itemuuid = dr.Item("itemuuid").ToString
                ' 2019-01-16
                ' display the category toggle button of all branches & all date range 
                ' or the category button which is not promotional (no effective date)
                Dim rows = sysDS.Tables("dic_itemuuid_promot_count").Select("itemuuid = '" & itemuuid & "'")
                ' count is the number of entries in dic_itemuuid_promot_count for this item.
                Dim count = rows.Count
                ' VB's And binds tighter than Or. An item with promotion entries passes only when
                ' it has a dated price (fr not empty). An item without them passes only when fr is
                ' empty or its year is before 2010, for example 2005.
                If count > 0 And dr.Item("fr").ToString <> "" Or count = 0 And (dr.Item("fr").ToString = "" Or Val(dr.Item("fr_year").ToString) < "2010") Then
                    If useButton Then
                        ' The cost comes from costtype. Average Cost and Fix Cost use their
                        ' columns directly, and so does any other value. Percent Cost takes that
                        ' share of the original price: ori_price 80 and cost 25 give 20. If a
                        ' conversion fails, the value assigned so far remains, starting at "0.00".
                        ' The result is stored as tag.itemCost.
                        Dim computed_selling_price As String = "0.00"
                        Try
                            If dr.Item("costtype").ToString = "Average Cost" Then
                                computed_selling_price = dr.Item("average_cost").ToString
                            ElseIf dr.Item("costtype").ToString = "Fix Cost" Then
                                computed_selling_price = dr.Item("cost").ToString
                            ElseIf dr.Item("costtype").ToString = "Percent Cost" Then
                                computed_selling_price = dr.Item("ori_price").ToString * dr.Item("cost").ToString / 100
                            Else
                                computed_selling_price = dr.Item("cost").ToString

                            End If

                        Catch ex As Exception

                        End Try

                        Dim tag As New item_tag
                        tag.itemuuid = dr.Item("itemuuid").ToString
                        tag.price = dr.Item("price").ToString
                        tag.locuuid = dr.Item("locuuid").ToString
                        tag.qty = Val(dr.Item("qty"))
                        tag.unituuid = dr.Item("unituuid").ToString
                        ' unitname stays empty unless the unit uuid is found in
                        ' dic_unituuid_unitname.
                        tag.unitname = ""
                        If dr.Item("unituuid").ToString <> "" Then
                            If dic_unituuid_unitname.ContainsKey(dr.Item("unituuid")) Then
                                tag.unitname = dic_unituuid_unitname(dr.Item("unituuid"))
                            End If
                        End If

                        tag.tax_type = dr.Item("tax_type").ToString
                        tag.tax_enabled = dr.Item("tax_enabled").ToString
                        tag.tax_amount = dr.Item("tax_amount").ToString
                        tag.priceuuid = dr.Item("priceuuid").ToString
                        tag.physicalcheck = Val(dr.Item("physicalcheck"))
                        tag.serial_ctrl = Val(dr.Item("serial_ctrl"))
                        tag.itemCost = computed_selling_price

                        Dim isRecurrItem_for_this_priceuuid As Integer = 0
                        ' The recurrence lookup key is itemuuid followed directly by priceuuid.
                        ' Items not in the dictionary get 0.
                        If dic_itemuuid_priceuuid_payment_type.ContainsKey(itemuuid & dr.Item("priceuuid").ToString) Then
                            isRecurrItem_for_this_priceuuid = dic_itemuuid_priceuuid_payment_type(itemuuid & dr.Item("priceuuid").ToString)
                        End If
                        tag.isRecurrItem_for_this_priceuuid = isRecurrItem_for_this_priceuuid

                        Dim isGroupOption As Integer = 0
                        If dic_itemuuid_group_option.ContainsKey(itemuuid) Then
                            isGroupOption = dic_itemuuid_group_option(itemuuid)
                        End If
                        tag.isGroupOption = isGroupOption

                        tag.reorderlevel = dr.Item("reorder_level")

                        ' The pickup, warranty and service flags come from the first
                        ' dic_catuuid_btn row for the item's category. When no row matches, the
                        ' tag keeps its default values for them.
                        Dim show_filtered_sql = "categoryuuid='" + dr.Item("categoryuuid") + "'"
                        Dim show_filtered_rows As DataRow() = sysDS.Tables("dic_catuuid_btn").Select(show_filtered_sql)

                        If show_filtered_rows.Count > 0 Then
                            Dim catuuid_hide As DataRow = show_filtered_rows(0)

                            tag.pickupdt_enable = catuuid_hide.Item("pickupdt_enable")
                            tag.warranty_enable = catuuid_hide.Item("warranty_enable")
                            tag.service_enable = catuuid_hide.Item("service_enable")
                        End If

                        tag.add_to_locker = dr.Item("add_to_locker")
                        tag.sales_agent_comm_entitle = dr.Item("sales_agent_comm_entitle")
                        tag.auto_add_serv_by = dr.Item("auto_add_serv_by")

                        tag.must_change_qty = dr.Item("must_change_qty")
                        tag.must_change_price = dr.Item("must_change_price")

                        ' The on-hand text defaults to "0" and is replaced only when the on-hand
                        ' column was requested in the query.
                        Dim ts_onhand As String = "0"
                        If WELSALIXAdmin3x.varItemBtnShowOnhand Then
                            ts_onhand = dr.Item("onhand").ToString
                        End If

                        ' A colour name stored on the item overrides the template button's
                        ' background. An empty value falls back to btnItem.BackColor.
                        Dim backcolor As Color = If(dr.Item("item_btn_colour").ToString = "", btnItem.BackColor, Color.FromName(dr.Item("item_btn_colour").ToString))
                        ' The label is built from itemcode and itemdesc according to the display
                        ' flags. With both flags on it reads "A01-Cola", with only the description
                        ' flag on it reads "Cola", and the dash appears only when both are shown.
                        newItemButton((If(WELSALIXAdmin3x.varItemBtnShowItemName, dr.Item("itemcode").ToString, "")) & If(WELSALIXAdmin3x.varItemBtnShowDesc, (If(WELSALIXAdmin3x.varItemBtnShowItemName, "-", "")) & dr.Item("itemdesc").ToString, ""), tag, itemidx, p, dr.Item("itemuuid").ToString, btnItem, backcolor, ts_onhand, tag.price)
                    End If
                    ' itemidx advances for every row that passed the filter, even when useButton
                    ' is False, which is how itemcount gets its value.
                    itemidx += 1
                End If
            Next
        End If
        itemcount = itemidx
        cmd.Connection.Close()
        If useButton Then

            p.ResumeLayout()
        End If
    End Sub

    ''' <summary>
    ''' Each button copies its width and height from the template btnItem and uses the inverted
    ''' background colour for its text. Any failure is reported with a message box, and in that case
    ''' no button is added.
    ''' </summary>
    Private Sub newItemButton(text As String, tag As item_tag, itemidx As Integer, ByRef p As FlowLayoutPanel, itemuuid As String, ByRef btnItem As Button, backColor As Color, onhand As String, price As String)
        Try
            Dim b As New Button
            p.SuspendLayout()

            With b
                .Font = New Font("Microsoft Sans Serif", WELSALIXAdmin3x.varItemBtnFontSize, FontStyle.Regular)
                .BackColor = backColor
                .ForeColor = InvertColor(backColor)
                .Width = btnItem.Width
                .Height = btnItem.Height

                ' Doubling "&" makes an ampersand appear literally instead of being taken as a
                ' mnemonic marker. The on-hand value and the currency-prefixed price are each
                ' appended after a blank line when their flags are on.
                .Text = text.Replace("&", "&&") & If(WELSALIXAdmin3x.varItemBtnShowOnhand, vbCrLf & vbCrLf & onhand, "") & If(WELSALIXAdmin3x.varItemBtnShowPrice, vbCrLf & vbCrLf & WELSALIXAdmin3x.varCurrency & price, "")

                .Tag = tag
                .BringToFront()
                .Margin = New System.Windows.Forms.Padding(1)

                ' The image path comes from dic_itemuuid_imgloc. It is used only when the path is
                ' not empty and the file exists, and the image is scaled to varItemBtnHeight - 20.
                ' Image errors are swallowed, so the button is still added, just without a
                ' picture.
                If WELSALIXAdmin3x.varButtonImage Then
                    Try
                        Dim iconPath = ""
                        If dic_itemuuid_imgloc.ContainsKey(itemuuid) Then
                            iconPath = dic_itemuuid_imgloc(itemuuid)
                        End If
                        If iconPath <> "" And IO.File.Exists(iconPath) Then
                            Dim results As Image

                            Dim iconImage = Image.FromFile(iconPath)
                            results = resizePhoto(iconImage, WELSALIXAdmin3x.varItemBtnHeight - 20)
                            .Image = results
                            .ImageAlign = System.Drawing.ContentAlignment.TopCenter
                            .TextAlign = System.Drawing.ContentAlignment.BottomCenter

                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' Every item button shares this handler, which recovers the item from the button's
                ' Tag.
                AddHandler b.MouseDown, AddressOf btnItem_idx_MouseDown
            End With
            p.Controls.Add(b)

            p.ResumeLayout()

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' A right click opens a one-entry context menu at the pointer. Any other button press adds the
    ''' item carried in the clicked button's tag to the sale.
    ''' </summary>
    Private Sub btnItem_idx_MouseDown(sender As Object, e As MouseEventArgs)
        'Get my value
        Dim selectedButton As Object = sender

        ' Display Context Menu if right click
        If e.Button = MouseButtons.Right Then

            Dim MenuStrip As ContextMenuStrip = New ContextMenuStrip

            Dim editItem As ToolStripItem
            editItem = MenuStrip.Items.Add("Edit Item")
            AddHandler editItem.Click, AddressOf EditItemPOS_Click
            ' The Edit Item entry is always shown, but it is disabled when getPermission returns
            ' True for perm_disable_edit_item.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_edit_item) Then
                editItem.Enabled = False
            Else
                editItem.Enabled = True
            End If
            MenuStrip.Show(selectedButton, e.X, e.Y)
            ' Do not carry on with rest of function

        Else
            Dim tag As item_tag = selectedButton.tag
            Dim must_change_qty = tag.must_change_qty
            Dim must_change_price = tag.must_change_price
            Dim user_changed_price As Double = 0
            ' Items flagged to require a quantity or price change first read a value from the
            ' weighing machine. Val turns an empty reading into 0, and weightMachineValue is
            ' cleared afterwards so the next click does not reuse it.
            If must_change_qty = 1 Or must_change_price = 1 Then
                'show_weight_qty_from_weighing_machine
                GetWeightFromWeightMachine(selectedButton.tag.itemuuid)
                user_changed_price = Val(weightMachineValue)
                weightMachineValue = ""

            End If

            ' The item is added by itemuuid alone, with user_changed_price passed through (0 when
            ' no weighing was done). Focus then returns to txtMfgCode2 for further scanning.
            addItemByMfgCode_tbl(POStbl, "", selectedButton.tag.itemuuid, "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, False, user_changed_price)
            txtMfgCode2.Focus()
        End If


    End Sub

    Sub pos_btnItemInfoClick()

        ' Nothing happens when the grid is empty. A negative focused row handle means no data row
        ' is selected, so the dialog is skipped in that case too.
        If gvPOS.RowCount > 0 Then
            Try
                Dim selectedRowIdx As Integer = gvPOS.FocusedRowHandle
                Dim selectedRow = gvPOS.GetFocusedDataRow

                If selectedRowIdx >= 0 Then
                    Dim itemuuid As String = selectedRow.Item("itemuuid")

                    Dim tag1 As item_tag = selectedRow.Item("item_tag")
                    ' When the tag stored in the row has no itemuuid, a fresh tag is loaded by the
                    ' row's itemuuid.
                    If tag1.itemuuid = Nothing Then
                        tag1 = invItem_dll.getItemTag(itemuuid, False, "", False, "")
                    End If

                    ' For recurring-price items, the payment type name is looked up for this item
                    ' and price, excluding ids '11' and '0'. If several rows match, the name from
                    ' the last row read is kept.
                    If tag1.isRecurrItem_for_this_priceuuid = 1 Then
                        Dim cmd = getCmd()
                        cmd.Connection.Open()
                        cmd.CommandText = "Select P.payment_type_id, P.itemuuid, P.priceuuid, T.name, s.initiate_actuuid, s.expired_actuuid,s.membercat_uuid,P.pay_alert From itemprice P Left Join payment_type T On P.payment_type_id = T.payment_type_id " &
"Left Join schedule_pay_date s On P.priceuuid = s.priceuuid And P.payment_type_id = s.payment_type_id WHERE P.companyid = @companyid " &
"AND P.itemuuid  = @itemuuid AND P.priceuuid = @priceuuid AND P.payment_type_id IS NOT NULL  AND (P.payment_type_id != '' or NOT P.payment_type_id is null ) AND P.payment_type_id != '11' AND P.payment_type_id != '0'"
                        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                        cmd.Parameters.AddWithValue("@itemuuid", If(tag1.itemuuid, ""))
                        cmd.Parameters.AddWithValue("@priceuuid", If(tag1.priceuuid, ""))
                        Dim dr = cmd.ExecuteReader
                        While dr.Read
                            Dim paymentTypeid = dr.Item("payment_type_id").ToString
                            Dim paymentType = dr.Item("name").ToString

                            tag1.recurrence_payment_type = paymentType
                        End While
                        dr.Close()
                        cmd.Connection.Close()
                    End If

                    ' Current grid values overwrite the tag fields, so the dialog shows the line
                    ' as it is now in the sale rather than as it was when the button was built.
                    ' btnCustomer.Tag must not be Nothing here.
                    tag1.pos_customeruuid = btnCustomer.Tag.ToString
                    tag1.pos_loadedrow = selectedRow.Item("loadedrow").ToString
                    tag1.pos_itemcode = selectedRow.Item("item")
                    tag1.pos_itemDesc = selectedRow.Item("itemDesc")
                    tag1.price = selectedRow.Item("price")
                    tag1.qty = selectedRow.Item("qty")
                    tag1.pos_amount = selectedRow.Item("amount")
                    tag1.itemuuid = selectedRow.Item("itemuuid")
                    tag1.pos_Disc = selectedRow.Item("Disc")
                    tag1.pos_Disc_percent = selectedRow.Item("percentage")
                    tag1.locuuid = selectedRow.Item("locuuid").ToString
                    tag1.unituuid = selectedRow.Item("unituuid").ToString
                    tag1.pos_remark = selectedRow.Item("Remark").ToString
                    tag1.pos_option = selectedRow.Item("Option").ToString
                    tag1.pos_optionuuid = selectedRow.Item("optionuuid").ToString
                    tag1.pos_serial = selectedRow.Item("serial").ToString
                    tag1.pos_serialuuid = selectedRow.Item("serialuuid").ToString
                    tag1.pos_tax = selectedRow.Item("tax")
                    tag1.pos_chk = selectedRow.Item("chk")
                    tag1.pos_serv_by = selectedRow.Item("Serv")
                    tag1.pos_servbyid = selectedRow.Item("ServByid")
                    tag1.pos_setid = selectedRow.Item("setid")
                    tag1.priceuuid = selectedRow.Item("priceuuid").ToString
                    tag1.unitname = selectedRow.Item("unit").ToString
                    tag1.pos_datecreation = selectedRow.Item("datecreation")
                    tag1.itemCost = selectedRow.Item("cost")
                    tag1.tax_type = selectedRow.Item("tax_type").ToString
                    tag1.tax_enabled = selectedRow.Item("tax_enabled")

                    tag1.pos_categoryuuid = selectedRow.Item("categoryuuid").ToString

                    tag1.pos_detailuuid = selectedRow.Item("posdetailuuid").ToString

                    tag1.pos_tax_code = selectedRow.Item("tax_code").ToString
                    tag1.pos_taxcodeuuid = selectedRow.Item("taxcodeuuid").ToString

                    tag1.pos_complete_date = selectedRow.Item("complete_date")
                    ' The tag and row index are assigned first, then populateItem runs, then
                    ' ShowDialog blocks until the dialog is closed. Any exception along the way is
                    ' shown in a message box.
                    frmItemInfo.itemTag = tag1
                    frmItemInfo.selectedItemIdx = selectedRowIdx

                    frmItemInfo.populateItem()

                    frmItemInfo.ShowDialog()
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If



    End Sub

End Class
