' Loads one item's price rows into the gvPrice grid and lets the user inspect a chosen price in
' the propPrice property grid. populatePricesGV runs one query that joins each price with its
' membership, unit, currency, schedule and location data, binds the result, and sets up lookup and
' time editors for the visible columns. A row click calls populateItemPrice, which copies that
' row's fields by column name onto the clsItemPriceProperties object held in
' propPrice.SelectedObject. The field selectedItemPriceuuidClicked stops the same price from being
' loaded twice in a row, and populatingPrices stops column moves and resizes from being saved as
' layout. The price tab's Enter and Leave handlers switch the form's save and new-item buttons off
' and on around this work.
Imports MySql.Data.MySqlClient
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraVerticalGrid.Rows
Partial Public Class frmItem3x
    Inherits System.Windows.Forms.Form

#Region "Functions"


    ''' <summary>
    ''' Rebuilds the price grid from the database for one item, filtered by itemuuid only. The
    ''' column aliases chosen here are the names populateItemPrice, gvPrice_CustomDrawCell and the
    ''' column setup loop below look up, so renaming an alias breaks all of them.
    ''' </summary>
    Private Sub populatePricesGV(ByVal itemuuid As String, ByVal locuuid As String, ByVal selectedItemPriceuuid As String)
        ' unit_price is the price of one unit. When qty < qtyto the row is a quantity range, and
        ' price is already per unit (qty 1, qtyto 10, price 4 gives 4). Otherwise a bundle price
        ' is divided by its quantity (qty 6, qtyto 6, price 30 gives 5). A single-unit row keeps
        ' its price. The custom date format holds no format specifiers, so it yields its own text,
        ' and null effective dates come back as that fixed date. Rows whose offline flag is 3 are
        ' left out, while empty and null flags are kept.
        Dim sql As String = "Select price_title," & _
                            " coalesce(pricecode, '') as pricecode," & _
                            " m.category_desc, p.allcategory, p.priceuuid, p.itemuuid, c.code, p.price, p.cost, p.average_cost, p.selling_unit, p.qty, p.qtyto, p.pricechangeable," & _
                            " case when p.qty < p.qtyto then p.price " & _
                            " when p.qty > 1 then p.price / p.qty " & _
                            " else p.price" & _
                           " end as unit_price," & _
                           " p.discount, p.discount1, p.discount2, p.discounttype, p.up_net, p.currency, p.membership_category_uuid, p.allbranch, il.locname, p.costtype," & _
                           " CONVERT(nvarchar(50), COALESCE(P.effective_fr,'" & Date.Now.ToString("1999-01-01") & "'),20) as effective_fr," & _
                           "CONVERT(nvarchar(50), COALESCE(P.effective_to,'" & Date.Now.ToString("1999-01-01") & "'),20) as effective_to, " & _
                           "p.sales_agent_comm_entitle, " & _
                           "unit.unitname, " & _
                           "p.locuuid, coalesce(p.min_qty, 0) as min_qty, p.qty_change, " & _
                           "coalesce(p.time_from, '1900-01-01 00:00:00') as time_from," & _
                           " coalesce(p.time_to, '1900-01-01 00:00:00') as time_to, " & _
                           "COALESCE(p.promo_time_type, '') as promo_time_type, membership_fixprice, membership_fixprice_enable," & _
                           " coalesce(effective_weekdays, '') as effective_weekdays," & _
                           " coalesce(spd.payment_type_id, 0) as payment_type_id, " & _
                           "coalesce(spd.initiate_actuuid, '') as initiate_actuuid, " & _
                           "coalesce(expired_actuuid, '') as expired_actuuid," & _
                           " coalesce(spd.day, 0) as recurday," & _
                           " coalesce(spd.month, 0) as recurmonth " & _
                           "From itemprice p " & _
                           "Left Join membership_category m On p.membership_category_uuid = m.membership_category_uuid " & _
                           "Left Join unit On p.selling_unit = unit.unituuid " & _
                           "Left Join currencies c On p.currency = c.currencies_id " & _
                           "left join schedule_pay_date spd on spd.priceuuid = p.priceuuid " & _
                           "left join inventorylocation il on p.locuuid = il.locuuid " & _
                           "where p.itemuuid='" & Replace(itemuuid, "'", "''") & "' and (p.offline !=3 or p.offline='' or p.offline is null);"

        ' The price query goes through ixlavel.tsql_mysql.t_my_select before it runs. The
        ' membership query further down does not.
        sql = ixlavel.tsql_mysql.t_my_select(sql)


        Dim tPrice As New DataTable
        ' The adapter fills a fresh DataTable on each call, so any unsaved edits in the previous
        ' grid source are replaced.
        Dim adPrice As SqlClient.SqlDataAdapter = modGlobals.getAdp(sql)
        adPrice.Fill(tPrice)

        ' Binding the table's DefaultView gives the grid the columns that the loop over
        ' gvPrice.Columns walks through further down.
        gcPrice.DataSource = tPrice.DefaultView
        gcPrice.RefreshDataSource()
        gvPrice.RefreshData()

        ' Cells cannot be edited in place. The embedded navigator and the top new-item row still
        ' let rows be added and deleted, and changes to a price are made through propPrice after a
        ' row click.
        gcPrice.UseEmbeddedNavigator = True
        With gvPrice
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "(Select a price to edit properties.)"
            .OptionsBehavior.Editable = False
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
        End With


        ' This payment-type table backs the lookup for the Recurrence Type column. It maps
        ' payment_type_id to a readable name.
        sql = "Select payment_type_id, [name] from payment_type order by [name]"

        sql = ixlavel.tsql_mysql.t_my_select(sql)

        Dim tRecurPTime As New DataTable
        Dim adpRecurPTIME As SqlClient.SqlDataAdapter = modGlobals.getAdp(sql)
        adpRecurPTIME.Fill(tRecurPTime)
        tRecurPTime.TableName = "payment_type"

        Dim dv_payment_type As New RepositoryItemLookUpEdit
        dv_payment_type.DataSource = tRecurPTime
        dv_payment_type.DisplayMember = "name"
        dv_payment_type.ValueMember = "payment_type_id"
        dv_payment_type.PopulateColumns()
        dv_payment_type.NullText = ""

        ' Every lookup column is hidden first. Only name is then made visible, so the popup shows
        ' a single Payment Type column, but payment_type_id still serves as the stored value.
        For Each col As DevExpress.XtraEditors.Controls.LookUpColumnInfo In dv_payment_type.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "name"
                    col.Visible = True
                    col.Caption = "Payment Type"

                Case "payment_type_id"
                    col.Visible = False
                    col.Caption = "payment_type_id"

            End Select
        Next

        dv_payment_type.PopupWidth = 300
        'End of Payment Type lookup

        'Membership lookup is created here since the connection to the local db is different
        sql = "Select membership_category_uuid, category_desc From membership_category order by category_desc"
        Dim tMembershipCat As New DataTable
        Dim adpMembershipCat As SqlClient.SqlDataAdapter = modGlobals.getAdp(sql)
        adpMembershipCat.Fill(tMembershipCat)
        tMembershipCat.TableName = "membership_category"

        ' This lookup swaps the stored membership_category_uuid for category_desc in the
        ' Membership column. A uuid with no match shows blank because NullText is empty.
        Dim dv As New RepositoryItemLookUpEdit
        dv.DataSource = tMembershipCat
        dv.DisplayMember = "category_desc"
        dv.ValueMember = "membership_category_uuid"
        dv.PopulateColumns()
        dv.NullText = ""

        ' The same hide-then-show pattern as the payment-type lookup: only category_desc appears
        ' in the popup.
        For Each col As DevExpress.XtraEditors.Controls.LookUpColumnInfo In dv.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "category_desc"
                    col.Visible = True
                    col.Caption = "category_desc"

                Case "membership_category_uuid"
                    col.Visible = False
                    col.Caption = "membership_category_uuid"


            End Select
        Next

        dv.PopupWidth = 300
        'End of membership lookup

        Dim dv_Time As New RepositoryItemTimeEdit
        dv_Time.Mask.EditMask = "hh:mm tt"
        dv_Time.Mask.UseMaskAsDisplayFormat = True

        Dim dv_Time2 As New RepositoryItemTimeEdit
        dv_Time2.Mask.EditMask = "hh:mm tt"
        dv_Time2.Mask.UseMaskAsDisplayFormat = True

        ' Every column starts hidden and is kept out of the customization form. Only the fields
        ' listed below become visible and can be chosen by the user. Any other column from the
        ' query, such as price or cost, stays hidden but still exists in the data row.
        For Each col As GridColumn In gvPrice.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "price_title"
                    col.Visible = True
                    col.Caption = "Title"
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "pricecode"
                    col.Visible = True
                    col.Caption = "Price Code"
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "unit_price"
                    col.Visible = True
                    col.Caption = "Unit Price"
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "up_net"
                    col.Visible = True
                    col.Caption = "Net"
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "membership_category_uuid"
                    col.Visible = True
                    col.Caption = "Membership"
                    ' The repository item is added to gcPrice before it is assigned as the column
                    ' editor, so the grid holds the lookup it displays.
                    Me.gcPrice.RepositoryItems.Add(dv)
                    col.ColumnEdit = dv
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "promo_time_type"
                    col.Visible = True
                    col.Caption = "Time Type"
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "effective_fr"
                    col.Visible = True
                    col.Caption = "Effective Fr"
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "effective_to"
                    col.Visible = True
                    col.Caption = "Effective To"
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "time_from"
                    col.Visible = True
                    col.Caption = "Time Fr"
                    col.ColumnEdit = dv_Time
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "time_to"
                    col.Visible = True
                    col.Caption = "Time To"
                    col.ColumnEdit = dv_Time2
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "payment_type_id" 'enter sudo payment type text into payment type
                    col.Visible = True
                    col.Caption = "Recurrence Type"

                    Me.gcPrice.RepositoryItems.Add(dv_payment_type)
                    col.ColumnEdit = dv_payment_type
                    col.OptionsColumn.ShowInCustomizationForm = True
            End Select
        Next
    End Sub

#End Region
#Region "Function"


    ''' <summary>
    ''' Fills the property grid from the first selected price row. Returns True only when that row's
    ''' priceuuid differs from the one loaded last time. It returns False, and changes nothing, when
    ''' no row is selected, when the selection is not a data row, or when the same price is clicked
    ''' again.
    ''' </summary>
    Private Function populateItemPrice() As Boolean
        '0     price_title  
        '1     pricecode    
        '2     category_desc
        '3     allcategory  
        '4     priceuuid    
        '5     itemuuid     
        '6     code         
        '7     price        
        '8     cost         
        '9     average_cost 
        '10    selling_unit 
        '11    qty          
        '12    qtyto        
        '13    pricechangeable 
        '14    unit_price   
        '15    discount     
        '16    discount1    
        '17    discount2     
        '18    discounttype 
        '19    up_net       
        '20    currency     
        '21    membership_category_uuid 
        '22    allbranch    
        '23    locname
        '24    costtype   
        '25    effective_fr 
        '26    effective_to 
        '27    sales_agent_comm_entitle
        '28    unitname
        '29    locuuid
        '30    min_qty 
        '31    qty_change 
        '32    time_from     
        '33    time_to  
        '34    promo_time_type
        '35   membership_fixprice
        '36   membership_fixprice_enable
        '37   effective_weekdays
        '38   payment_type_id
        '39   initiate_actuuid
        '40   expired_actuuid
        '41   recur day
        '42   recur month

        If gvPrice.SelectedRowsCount > 0 Then
            ' Negative row handles, such as the new-item row at the top, have no DataRow behind
            ' them and are skipped.
            If Not gvPrice.GetSelectedRows()(0) < 0 Then
                Dim r As DataRow = gvPrice.GetDataRow(gvPrice.GetSelectedRows()(0))
                ' Both selectedItemPriceuuid and selectedItemPriceuuidClicked are set to the
                ' clicked row. selectedItemUnitPrice keeps the row's per-unit price from the
                ' query.
                If r("priceuuid") <> selectedItemPriceuuidClicked Then
                    Dim priceList As clsItemPriceProperties = propPrice.SelectedObject
                    selectedItemPriceuuid = r("priceuuid")
                    selectedItemPriceuuidClicked = r("priceuuid")
                    selectedItemUnitPrice = r("unit_price")
                    With priceList

                        .memberCat = r("membership_category_uuid").ToString
                        .discType = "Amount"
                        ' Any discount type other than "Percentage", including an empty one, is
                        ' treated as "Amount".
                        If r("discounttype").ToString = "Percentage" Then
                            .discType = "Percentage"
                        End If
                        .disc = Val(r("discount").ToString)
                        ' If either effective date cannot be converted, the exception is
                        ' swallowed. Both promo dates then keep whatever the object held before,
                        ' which may come from the previously shown price.
                        Try
                            .promoStartDatetime = CDate(r("effective_fr"))
                            .promoEndDatetime = CDate(r("effective_to"))
                        Catch ex As Exception

                        End Try
                        .minQty = If(Val(r("min_qty")) = 0, 0, Val(r("min_qty")))
                        .allowQtyToChange = r("qty_change")
                        ' qty_change codes map the same way as in gvPrice_CustomDrawCell: 1 is
                        ' Increase Only, 2 is Decrease Only, 3 is None, and anything else,
                        ' including 0 or empty, is Both.
                        If r("qty_change") = "1" Then
                            .allowQtyToChange = "Increase Only"
                        ElseIf r("qty_change") = "2" Then
                            .allowQtyToChange = "Decrease Only"
                        ElseIf r("qty_change") = "3" Then
                            .allowQtyToChange = "None"
                        Else
                            .allowQtyToChange = "Both"
                        End If
                        ' If a time cannot be converted, both promo times fall back to midnight of
                        ' today, rather than keeping the previous price's values.
                        Try
                            .promoStartTime = CDate(r("time_from"))
                            .promoEndTime = CDate(r("time_to"))
                        Catch ex As Exception
                            .promoStartTime = CDate(Date.Now.ToString("dd MMM yyyy 00:00"))
                            .promoEndTime = CDate(Date.Now.ToString("dd MMM yyyy 00:00"))
                        End Try
                        ' An empty promo_time_type defaults to "Time Range". That value later
                        ' decides whether timeRange_enable turns the time rows on.
                        If r("promo_time_type") = "" Then
                            .promoTimeType = "Time Range"
                        Else
                            .promoTimeType = r("promo_time_type")
                        End If

                        .MemberFixPrice = r("membership_fixprice")
                        If r("membership_fixprice_enable") = 1 Then
                            .fix_and_force_display_price = True
                        Else
                            .fix_and_force_display_price = False
                        End If


                        .availableToAllMemberCategory = False
                        ' allcategory and allbranch are numeric flags, and only the value 1 counts
                        ' as true.
                        If Val(r("allcategory")) = 1 Then
                            .availableToAllMemberCategory = True
                        End If

                        .availableToAllBranches = False
                        If Val(r("allbranch")) = 1 Then
                            .availableToAllBranches = True
                        End If

                        .unit = r("selling_unit")
                        .qtyFr = r("qty")
                        .qtyTo = r("qtyto")

                        .priceTitle = r("price_title")
                        .totalPrice = r("price")
                        .unitPrice = r("unit_price")

                        ' btnOfferItem is enabled only for a fixed-quantity row where qty equals
                        ' qtyto (6 to 6). A range such as 1 to 10 disables it.
                        If .qtyFr = .qtyTo Then
                            btnOfferItem.Enabled = True
                        Else
                            btnOfferItem.Enabled = False
                        End If


                        ' Weekdays are stored as a string of digits where 1 is Monday and 7 is
                        ' Sunday. "135" turns on Monday, Wednesday and Friday. Each test only
                        ' checks whether that digit appears in the string.
                        Dim effective_weekdays_str As String = r("effective_weekdays")
                        .promoMonday = effective_weekdays_str.Contains("1")
                        .promoTuesday = effective_weekdays_str.Contains("2")
                        .promoWednesday = effective_weekdays_str.Contains("3")
                        .promoThursday = effective_weekdays_str.Contains("4")
                        .promoFriday = effective_weekdays_str.Contains("5")
                        .promoSaturday = effective_weekdays_str.Contains("6")
                        .promoSunday = effective_weekdays_str.Contains("7")

                        .paymentType = Val(r("payment_type_id"))
                        .initiateAction = r("initiate_actuuid")
                        .expiryAction = r("expired_actuuid")
                        .membershipCutOffDay = r("recurday")
                        .membershipCutOffMonth = r("recurmonth")
                        .priceCode = r("pricecode")
                        .price_changeable = If(Val(r("pricechangeable").ToString) = 0, False, True)
                        ' The property grid is refreshed and laid out before timeRange_enable
                        ' runs, so the enable or disable is applied to rows that are already
                        ' shown.
                        propPrice.Refresh()
                        itemPrice.layout(propPrice)
                        If .promoTimeType = "Time Range" Then
                            .timeRange_enable(True, propPrice)
                        Else
                            .timeRange_enable(False, propPrice)
                        End If

                        ' Runs after all fields are set, so it sees the fix-price flag of the
                        ' current row.
                        .chkMemberFixPriceCheckChange()

                    End With

                    Return True
                End If
            End If
        End If

        Return False
    End Function

#End Region
#Region "grid offices"

    ''' <summary>
    ''' Column moves and width changes save the grid layout under slot 9. While populatingPrices is
    ''' set, saving is skipped, so the reload does not overwrite the stored layout.
    ''' </summary>
    Private Sub gvPrice_ColumnPositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gvPrice.ColumnPositionChanged
        If populatingPrices Then Exit Sub
        Dim ly As New clsLayoutSetting(SettingLoc)
        ly.saveLayout(gvPrice, 9)
    End Sub
    Private Sub gvPrice_ColumnWidthChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvPrice.ColumnWidthChanged
        If populatingPrices Then Exit Sub
        Dim ly As New clsLayoutSetting(SettingLoc)
        ly.saveLayout(gvPrice, 9)
    End Sub

    ''' <summary>
    ''' Only changes the displayed text, not the cell values. Non-negative handles are data rows.
    ''' Codes and uuids are shown through pos_cls dictionaries, and a value with no dictionary entry
    ''' is shown unchanged.
    ''' </summary>
    Private Sub gvPrice_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvPrice.CustomDrawCell
        If e.RowHandle > -1 Then
            Select Case e.Column.FieldName
                Case "qty_change"
                    ' Uses the same code mapping as populateItemPrice, so the grid and the
                    ' property grid show matching wording.
                    If e.CellValue = "1" Then
                        e.DisplayText = "Increase Only"
                    ElseIf e.CellValue = "2" Then
                        e.DisplayText = "Decrease Only"
                    ElseIf e.CellValue = "3" Then
                        e.DisplayText = "None"
                    Else
                        e.DisplayText = "Both"
                    End If
                Case "payment_type_id"
                    If pos_cls.dic_recur_payment_type.ContainsKey(Val(e.CellValue)) Then
                        e.DisplayText = pos_cls.dic_recur_payment_type(Val(e.CellValue))
                    End If

                Case "initiate_actuuid"
                    If pos_cls.dic_recur_action.ContainsKey(e.CellValue) Then
                        e.DisplayText = pos_cls.dic_recur_action(e.CellValue)
                    End If

                Case "expired_actuuid"
                    If pos_cls.dic_recur_action.ContainsKey(e.CellValue) Then
                        e.DisplayText = pos_cls.dic_recur_action(e.CellValue)
                    End If

            End Select
        End If

    End Sub

    Private Sub gvPrice_ShowFilterPopupCheckedListBox(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.FilterPopupCheckedListBoxEventArgs) Handles gvPrice.ShowFilterPopupCheckedListBox
    End Sub

#End Region
#Region "grid price"

    ''' <summary>
    ''' Makes the property grid visible before loading it. Clicking the already loaded price shows
    ''' the grid again without reloading, because populateItemPrice then returns False.
    ''' </summary>
    Private Sub gvPrice_RowClick(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvPrice.RowClick
        propPrice.Visible = True
        populateItemPrice()
    End Sub

    ''' <summary>
    ''' Handles only the time-type row. Switching it to "Time Range" turns the time-range rows on,
    ''' and any other value turns them off. The object used is propPrice's SelectedObject, the same
    ''' one populateItemPrice fills.
    ''' </summary>
    Private Sub propPrice_CellValueChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraVerticalGrid.Events.CellValueChangedEventArgs) Handles propPrice.CellValueChanged
        Dim row As BaseRow = e.Row
        Dim itemPrice As New clsItemPriceProperties
        itemPrice = sender.SelectedObject
        Select Case row.Name
            Case "rowpromoTimeType"
                If itemPrice.promoTimeType = "Time Range" Then
                    itemPrice.timeRange_enable(True, propPrice)
                Else
                    itemPrice.timeRange_enable(False, propPrice)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' On entering the price tab, the property grid is hidden until a row is clicked, and the save
    ''' and new-item toolbar buttons are disabled.
    ''' </summary>
    Private Sub tPrices_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tPrices.Enter

        propPrice.Visible = False
        tsBtnSave.Enabled = False
        tsBtnNewItem.Enabled = False

    End Sub

    ''' <summary>
    ''' Leaving the price tab turns the save and new-item toolbar buttons back on.
    ''' </summary>
    Private Sub tPrices_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tPrices.Leave
        tsBtnSave.Enabled = True
        tsBtnNewItem.Enabled = True

    End Sub

#End Region
End Class
