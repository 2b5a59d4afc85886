' Lists the price rows that apply to one item right now and lets the cashier pick one to add to
' the sale held in frmPOS25x.POStbl. A caller sets the public fields (customer, serial number, set
' flags, history count) and then calls one populate method. That method rebuilds the
' dgMultipleMfgCode columns and fills one row per matching price; a click or a bound key then adds
' the chosen price row and closes the form. populateCustomerItemPurchaseHistory fills
' dgwCustPriceHistory from the customer's past sales and copies location, unit and price
' identifiers from row 0 of the main grid, so it must run after a populate method. The Shown
' handler uses countItemPurchaseHistory to show or hide the history panel, and a history click
' re-adds the item at the past price and quantity.
Imports System.Data.SqlClient
Imports ixlavel
Public Class frmmultipleitem3x
    ''' <summary>
    ''' Customer uuid used to pick membership prices; when it is empty, both populate methods list
    ''' only price rows that have no membership category or have allcategory set.
    ''' </summary>
    Public custuuid As String = ""
    ''' <summary>
    ''' Read only by the Shown handler: a value above zero opens the taller layout with the purchase
    ''' history row visible, and zero or less hides that row.
    ''' </summary>
    Public countItemPurchaseHistory As Integer = 0

    ''' <summary>
    ''' serialNo and serialNouuid are passed unchanged to both add paths (the price grid click and
    ''' the history click); this form never changes them.
    ''' </summary>
    Public serialNo As String = ""
    Public serialNouuid As String = ""
    ''' <summary>
    ''' isSetMain and isSet are forwarded as flags to addItemByMfgCode_tbl and additemtopos_tbl;
    ''' nothing in this form assigns them.
    ''' </summary>
    Public isSetMain As Boolean = False
    Public isSet As Boolean = False
    ''' <summary>
    ''' Receives the return value of pos_cls.addItemByMfgCode_tbl when a price row is chosen, so a
    ''' caller can read it after the form closes; the history click path does not update it.
    ''' </summary>
    Public rowModifiedIdx As Integer = 0

    ''' <summary>
    ''' Turns a configured hotkey into a price row choice. Position i in the comma-separated
    ''' WELSALIXAdmin3x.varKeyBindings lines up with position i in keycmdlist, and an entry matches
    ''' when the character code of its first character equals the pressed key code. Example: if the
    ''' sixth entry is "A", pressing A gives KeyValue 65 and AscW("A") is 65, so keycmd is "Button
    ''' 1", row 0 becomes current and the click handler adds it. Any exception, such as a missing
    ''' row, is swallowed by the empty Catch and ends the scan.
    ''' </summary>
    Private Sub frmmultipleitem_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim keyVal As Integer = Val(e.KeyValue)
        Try
            ' The order here must match the order of entries in varKeyBindings: five named
            ' commands, then Button 1 to Button 30, 35 in all. A bindings list with more than 35
            ' entries makes keycmdlist(i) throw, and the Catch swallows it.
            Dim keycmdlist() As String = {"Order", "Exact", "Cash", "Home", "Category/Type", "Button 1", "Button 2", "Button 3", "Button 4", "Button 5", "Button 6", "Button 7", "Button 8", "Button 9", "Button 10", "Button 11", "Button 12", "Button 13", "Button 14", "Button 15", "Button 16", "Button 17", "Button 18", "Button 19", "Button 20", "Button 21", "Button 22", "Button 23", "Button 24", "Button 25", "Button 26", "Button 27", "Button 28", "Button 29", "Button 30"}
            Dim keyBindings() As String = Split(WELSALIXAdmin3x.varKeyBindings, ",")
            For i As Integer = 0 To keyBindings.Length - 1
                ' "Not set" entries are skipped; an empty entry would make AscW throw and stop the
                ' loop through the Catch.
                If keyBindings(i) <> "Not set" Then
                    ' For letter keys KeyValue is the upper-case code (Keys.A is 65), so a
                    ' lower-case binding such as "a" (97) never matches a letter key.
                    If keyVal = AscW(keyBindings(i)) Then
                        Dim keycmd As String = keycmdlist(i)
                        Select Case keycmd
                            ' "Button N" selects column 0 of row N-1; if the grid has fewer than N
                            ' rows, Rows(N-1) throws, the Catch swallows it and nothing is added.
                            Case "Button 1" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(0).Cells(0)

                            Case "Button 2" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(1).Cells(0)

                            Case "Button 3" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(2).Cells(0)

                            Case "Button 4" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(3).Cells(0)

                            Case "Button 5" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(4).Cells(0)

                            Case "Button 6" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(5).Cells(0)

                            Case "Button 7" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(6).Cells(0)

                            Case "Button 8" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(7).Cells(0)

                            Case "Button 9" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(8).Cells(0)

                            Case "Button 10" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(9).Cells(0)

                            Case "Button 11" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(10).Cells(0)

                            Case "Button 12" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(11).Cells(0)

                            Case "Button 13" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(12).Cells(0)

                            Case "Button 14" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(13).Cells(0)

                            Case "Button 15" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(14).Cells(0)

                            Case "Button 16" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(15).Cells(0)

                            Case "Button 17" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(16).Cells(0)

                            Case "Button 18" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(17).Cells(0)

                            Case "Button 19" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(18).Cells(0)

                            Case "Button 20" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(19).Cells(0)

                            Case "Button 21" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(20).Cells(0)

                            Case "Button 22" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(21).Cells(0)

                            Case "Button 23" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(22).Cells(0)

                            Case "Button 24" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(23).Cells(0)

                            Case "Button 25" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(24).Cells(0)

                            Case "Button 26" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(25).Cells(0)

                            Case "Button 27" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(26).Cells(0)

                            Case "Button 28" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(27).Cells(0)

                            Case "Button 29" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(28).Cells(0)

                            Case "Button 30" : dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(29).Cells(0)
                        End Select
                        ' The handler is called directly rather than through a real click; it
                        ' ignores its arguments and reads CurrentRow, so the row selected above is
                        ' the one added. For the five named commands no case changes the current
                        ' cell, so this adds whatever row is already current.
                        dgItem_CellClick(dgMultipleMfgCode, New DataGridViewCellEventArgs(0, 0))
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Keeps this popup above other windows when the varTopMost setting is on.
    ''' </summary>
    Private Sub frmmultipleitem_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
    End Sub

    ''' <summary>
    ''' Fills the price grid for one item uuid. It counts how many of this item POStbl already holds
    ''' and builds a membership filter for the customer. It then adds a derived-table join that
    ''' keeps only the quantity tier matching that count and runs the query. Each row's discount
    ''' settings become a discount amount, a percentage and a net amount. Every parameter goes on
    ''' the one command, whose connection is opened and closed twice: once for the customer lookup
    ''' and once for the main reader.
    ''' </summary>
    Sub populateMultipleItemViaItemUUID(itemUUID As String)
        Dim cmd As SqlCommand = getCmd()
        Dim strCondMembershipDiscount As String = ""
        Dim itemTag As item_tag = invItem_dll.getItemTag(itemUUID, False, "", False, "")
        ' qty is the quantity countSameItemQty_tbl works out from POStbl and itemTag.qty; it is
        ' written into the tier join as a literal number, so the tier shown depends on what the
        ' sale already holds.
        Dim qty As Double = pos_cls.countSameItemQty_tbl(itemUUID, frmPOS25x.POStbl, itemTag.qty, False)

        '------------------------------------------------------------------------
        ' Membership discount
        '------------------------------------------------------------------------
        If Not custuuid = "" Then
            ' Opened just for the category lookup and closed again before the main query reopens
            ' the same connection.
            cmd.Connection.Open()
            cmd.CommandText = "select COALESCE(membership_category_uuid,'') from customer " & _
                "where customeruuid=@custuuid"
            ' @custuuid stays in cmd.Parameters for the main query too; the main text never names
            ' it, but any parameter added later must not reuse that name.
            cmd.Parameters.AddWithValue("@custuuid", custuuid)
            ' COALESCE turns a NULL category into "", which this method treats as no membership.
            ' If no customer row matches, ExecuteScalar returns Nothing and ToString throws, which
            ' this method does not catch.
            Dim cat As String = cmd.ExecuteScalar.ToString
            cmd.Connection.Close()

            Dim proceed As Boolean = True
            ' With this setting on, Contacts.isMember decides whether the stored category still
            ' counts; a false result falls back to the non-member filter even when cat has a
            ' value.
            If WELSALIXAdmin3x.varDisableMembershipPriceExpiredCust Then
                Dim crc As New Contacts(WELSALIX3x,
                                WELSALIX3x.companyid,
                                WELSALIXAdmin3x.varAPIKey,
                                WELSALIX3x.branchid,
                                WELSALIXAdmin3x.varCurrency,
                                sqlceloc,
                                sqlServerloc)

                proceed = crc.isMember(custuuid)
            End If

            ' Member: price rows for that category or marked for all categories. Non-member (empty
            ' cat or proceed false): price rows with no category, or marked for all categories.
            If Not (cat = "") And proceed Then
                ' @cat is added only here, matching the only filter text that references it.
                cmd.Parameters.AddWithValue("@cat", cat)
                strCondMembershipDiscount = " and (itemprice.membership_category_uuid=@cat or itemprice.allcategory=1)"
            Else
                strCondMembershipDiscount = " and ((itemprice.membership_category_uuid='' or itemprice.membership_category_uuid is null) or itemprice.allcategory = '1')"
            End If
        Else
            strCondMembershipDiscount = " and ((itemprice.membership_category_uuid='' or itemprice.membership_category_uuid is null) or itemprice.allcategory = '1')"
        End If

        dgMultipleMfgCode.Name = "dgMultipleMfgCode"

        '------------------------------------------------------------------------
        ' min qty
        '------------------------------------------------------------------------
        Dim join As String = ""
        ' Chooses the tier rule. When isOldPriceFormatExist is false, tiers are keyed on
        ' itemprice.qty together with qtyto; otherwise they are keyed on itemprice.min_qty, with
        ' NULL read as 0. Both joins repeat the outer filters (branch, date/time, offline,
        ' min_qty, membership) except the weekday test, and add qty <= the counted quantity.
        If Not inventory3x_cls.isOldPriceFormatExist(itemUUID) Then
            ' For each candidate row the subquery yields qty minus the tier size when the tier
            ' applies, and MIN keeps the smallest, which is the largest applicable tier; the join
            ' keeps price rows whose itemprice.qty equals qty minus that minimum. A tier whose qty
            ' equals qtyto applies only on exact multiples. Example, qty 7: tier 1 (qtyto 1) gives
            ' 6; tier 5 with qtyto 5 leaves remainder 2, and 2-5 < 0 gives NULL; tier 5 with qtyto
            ' 9 gives 2. MIN is 2, so the 5 tier shows. If nothing applies, MIN is NULL and the
            ' grid stays empty.
            join = "Right Join (select min(case when ((case when (" & qty & ">itemprice.qty AND itemprice.qty = itemprice.qtyto and (" & qty & "-CAST((floor(" & qty & " / itemprice.qty)) as int )*itemprice.qty) > 0) then (" & qty & "-CAST((floor(" & qty & " / itemprice.qty)) as int )*itemprice.qty) else  " & qty & " end)-itemprice.qty) >= 0 then (" & qty & "-itemprice.qty) end) as closingQty " &
            "From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid " &
            "Left Join inventorylocation L On itemprice.locuuid = L.locuuid " &
            "Left Join unit On unit.unituuid = itemprice.selling_unit " &
            "Left Join membership_category cat On itemprice.membership_category_uuid =cat.membership_category_uuid " &
            "Where i.itemuuid=@itemUUID And i.companyid = @companyid And (itemprice.locuuid = @locuuid or itemprice.allbranch=1) " &
            " and ( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and " &
                    "CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' " &
                    "or (itemprice.effective_fr is null or itemprice.effective_fr = '' or DATEPART(year, itemprice.effective_fr) < '2010') or " &
                    " (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108)<= '" & Date.Now.ToString("HH:mm:ss") & "' " &
                        "and  CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) >='" & Date.Now.ToString("HH:mm:ss") & "' and itemprice.time_to is not null)) " &
                    "and  (itemprice.offline <> 3 or itemprice.offline is null) and (min_qty >= -1 or min_qty is null) " &
                    " and qty <= '" & qty & "'  " & strCondMembershipDiscount & ")  min_qty_unit on (" & qty & "-min_qty_unit.closingQty) = itemprice.qty  " & vbCrLf
        Else
            ' Old-format rule on min_qty: a row with min_qty above 0 applies only when qty is an
            ' exact multiple of it, while min_qty 0 applies for any quantity of zero or more.
            ' Example, qty 7: min_qty 3 leaves remainder 1, and 1-3 < 0 gives NULL; min_qty 0
            ' gives 7, so the join keeps min_qty 0 rows (7-7=0). With qty 6, min_qty 3 gives 3,
            ' MIN is 3, and the min_qty 3 rows show instead.
            join = "Right Join (select min(case when ((case when (" & qty & "> coalesce(itemprice.min_qty, 0) AND coalesce(itemprice.min_qty, 0) > 0 and (" & qty & " - CAST((floor(" & qty & " / coalesce(itemprice.min_qty, 0))) as int ) * coalesce(itemprice.min_qty, 0)) > 0) then (" & qty & " - CAST((floor(" & qty & " / coalesce(itemprice.min_qty, 0))) as int ) * coalesce(itemprice.min_qty, 0)) else  " & qty & " end) - coalesce(itemprice.min_qty, 0)) >= 0 then (" & qty & " - coalesce(itemprice.min_qty, 0)) end) as closingQty " &
            "From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid " &
            "Left Join inventorylocation L On itemprice.locuuid = L.locuuid " &
            "Left Join unit On unit.unituuid = itemprice.selling_unit " &
            "Left Join membership_category cat On itemprice.membership_category_uuid =cat.membership_category_uuid " &
            "Where i.itemuuid=@itemUUID And i.companyid = @companyid And (itemprice.locuuid = @locuuid or itemprice.allbranch=1) " &
            " and ( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and " &
                    "CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' " &
                    "or (itemprice.effective_fr is null or itemprice.effective_fr = '' or DATEPART(year, itemprice.effective_fr) < '2010') or " &
                    " (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108)<= '" & Date.Now.ToString("HH:mm:ss") & "' " &
                        "and  CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) >='" & Date.Now.ToString("HH:mm:ss") & "' and itemprice.time_to is not null)) " &
                    "and  (itemprice.offline <> 3 or itemprice.offline is null) and (min_qty >= -1 or min_qty is null) " &
                    " and qty <= '" & qty & "'  " & strCondMembershipDiscount & ")  min_qty_unit on (" & qty & "-min_qty_unit.closingQty) = coalesce(itemprice.min_qty, 0)  " & vbCrLf
        End If
        '------------------------------------------------------------------------
        Dim effectiveWeekDays As String = pos_cls.returnEnumeratedWeek(Date.Now.DayOfWeek.ToString).ToString

        ' A price row passes the date/time test in any of three cases. Now lies between
        ' effective_fr and effective_to, where a NULL bound is replaced by now and so left open.
        ' Or effective_fr is NULL, empty or before year 2010. Or now lies between time_from and
        ' time_to with time_to set. Values are compared as text in styles 20 (yyyy-mm-dd hh:mi:ss)
        ' and 108 (hh:mi:ss), which sort like the formats built from Date.Now. Rows with offline 3
        ' or min_qty below -1 are dropped, and effective_weekdays must be empty, NULL or contain
        ' today's value from returnEnumeratedWeek.
        cmd.CommandText = "Select i.itemcode,i.mfgcode, i.itemuuid,itemprice.price,L.locname,itemprice.locuuid,itemprice.qty,qtyto,min_qty,unit.unituuid,unit.unitname,itemprice.price_title  " &
                        ", CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) as effective_fr " &
                        ", CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) as effective_to, " &
                        " itemprice.priceuuid, itemprice.allcategory, cat.category_desc,itemprice.discount,itemprice.discounttype, " &
                        " CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) as time_from, " & vbCrLf &
                        " CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) as time_to, " & vbCrLf &
                        "i.categoryuuid, coalesce(inv_imagepath, '') as inv_imagepath, i.itemdesc, i.nickname From inventoryitem i " &
                        "Left Join itemprice On i.itemuuid = itemprice.itemuuid Left Join inventorylocation L On itemprice.locuuid = L.locuuid " &
                        "Left Join unit On unit.unituuid = itemprice.selling_unit " &
                        "Left Join membership_category cat On itemprice.membership_category_uuid =cat.membership_category_uuid " &
                        join &
                        "Where i.itemuuid=@itemUUID And i.companyid = @companyid And (itemprice.locuuid = @locuuid or itemprice.allbranch=1) " &
                        " and ( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and " &
                        "CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' " &
                        "or (itemprice.effective_fr is null or itemprice.effective_fr = '' or DATEPART(year, itemprice.effective_fr) < '2010') or " &
                        " (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108)<= '" & Date.Now.ToString("HH:mm:ss") & "' " &
                            "and  CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) >='" & Date.Now.ToString("HH:mm:ss") & "' and itemprice.time_to is not null)) " &
                        "and  (itemprice.offline <> 3 or itemprice.offline is null) and (min_qty >= -1 or min_qty is null)" &
                        " and (effective_weekdays is null or effective_weekdays = '' or effective_weekdays like '%" & effectiveWeekDays & "%') " & strCondMembershipDiscount & " order by i.itemcode"

        ' Parameters are attached after the text is built; @locuuid is the location in
        ' WELSALIX3x.locuuid, and rows with allbranch=1 pass for any location, both here and
        ' inside the tier join.
        cmd.Parameters.AddWithValue("@itemUUID", itemUUID)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@locuuid", WELSALIX3x.locuuid)

        cmd.Connection.Open()
        ' The text passes through tsql_mysql.t_my_select once every part is in place, and the
        ' reader runs whatever text it returns.
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        Dim dr As SqlDataReader = cmd.ExecuteReader

        ' layoutItem clears the grid and rebuilds its columns before any row is added; the row
        ' array below fills cells by position, so its order must match the column order there.
        layoutItem()
        Dim row As String()
        Dim discount As String = "0"
        Dim discount_percent As String = "0%"
        Dim price As String = ""

        ' Per row, Percentage: discount = round(price × discount / 100, 2) and the % cell is the
        ' stored discount. Amount: discount is the stored value and % = round(discount / price ×
        ' 100, 2). Other types keep 0 and 0%. Example: price 20 with Percentage 15 gives 3, "15%"
        ' and amount 17; with Amount 5 it gives 5, "25%" and amount 15.
        Do While dr.Read()
            discount = "0"
            discount_percent = "0%"
            ' price is a String holding the database text; price -= discount converts both to
            ' numbers and stores the difference back as text, so the amount cell holds for example
            ' "17" rather than "17.00".
            price = dr("price").ToString
            If dr("discounttype").ToString = "Percentage" Then
                discount = Math.Round(Val(dr("price").ToString * dr("discount").ToString / 100), 2)
                discount_percent = dr("discount").ToString & "%"
                price -= discount
            ElseIf dr("discounttype").ToString = "Amount" Then
                discount = dr("discount").ToString
                discount_percent = Math.Round(Val((dr("discount") / dr("price").ToString) * 100), 2) & "%"
                price -= discount
            End If
            ' 26 values, one per layoutItem column in the same order; the eighth value (the net
            ' price) goes to the amount column, category_desc goes to "Mem. Cat", and min_qty
            ' fills the hidden minqty column.
            row = New String() {dr("price_title").ToString, dr("itemcode").ToString, dr("mfgcode").ToString, dr("itemuuid").ToString, Val(dr("price")).ToString("0.00"),
                discount,
                discount_percent,
                price,
                dr("locname").ToString, dr("locuuid").ToString, dr("qty").ToString, dr("qtyto").ToString,
                 dr("unituuid").ToString, dr("unitname").ToString, dr("effective_fr").ToString, dr("effective_to").ToString,
                 dr("priceuuid").ToString, dr("allcategory").ToString, dr("category_desc").ToString, dr("time_from").ToString,
                 dr("time_to").ToString, dr("categoryuuid").ToString, dr("inv_imagepath").ToString, dr("itemdesc").ToString,
                 dr("nickname").ToString, dr("min_qty").ToString}
            ' The String array is passed as the Object parameter array of Rows.Add, so element n
            ' lands in column n.
            dgMultipleMfgCode.Rows.Add(row)
        Loop
        ' Reader and connection are closed here because the next populate call reopens the
        ' connection.
        dr.Close()
        cmd.Connection.Close()

        ' Set after the rows exist, so the Title column sizes to its content instead of keeping
        ' the 50-pixel width from layoutItem.
        dgMultipleMfgCode.Columns("price_title").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
    End Sub

    ''' <summary>
    ''' Same listing keyed on item code instead of uuid. Codes are compared case-insensitively
    ''' through Upper on both sides, there is no quantity-tier join, and only price rows with
    ''' min_qty 0 or NULL are listed, so tiered rows never appear here. The membership filter and
    ''' the discount maths match the uuid variant.
    ''' </summary>
    Sub populateMultipleItemViaItemName(itemName As String)
        Dim cmd As SqlCommand = getCmd()
        Dim strCondMembershipDiscount As String = ""

        '------------------------------------------------------------------------
        ' Membership discount
        '------------------------------------------------------------------------
        If Not custuuid = "" Then
            ' Opened only for the category lookup, as in the uuid variant; the main query opens it
            ' again.
            cmd.Connection.Open()
            cmd.CommandText = "select COALESCE(membership_category_uuid,'') from customer " & _
                "where customeruuid=@custuuid"
            ' @custuuid stays on the command for the main query, which names only @cat, @itemName,
            ' @companyid and @locuuid.
            cmd.Parameters.AddWithValue("@custuuid", custuuid)
            Dim cat As String = cmd.ExecuteScalar.ToString
            cmd.Connection.Close()

            Dim proceed As Boolean = True
            If WELSALIXAdmin3x.varDisableMembershipPriceExpiredCust Then
                Dim crc As New Contacts(WELSALIX3x,
                                WELSALIX3x.companyid,
                                WELSALIXAdmin3x.varAPIKey,
                                WELSALIX3x.branchid,
                                WELSALIXAdmin3x.varCurrency,
                                sqlceloc,
                                sqlServerloc)

                proceed = crc.isMember(custuuid)
            End If

            If Not (cat = "") And proceed Then
                cmd.Parameters.AddWithValue("@cat", cat)
                strCondMembershipDiscount = " and (itemprice.membership_category_uuid=@cat or itemprice.allcategory=1)"
            Else
                strCondMembershipDiscount = " and ((itemprice.membership_category_uuid='' or itemprice.membership_category_uuid is null) or itemprice.allcategory = '1')"
            End If
        Else
            strCondMembershipDiscount = " and ((itemprice.membership_category_uuid='' or itemprice.membership_category_uuid is null) or itemprice.allcategory = '1')"
        End If

        dgMultipleMfgCode.Name = "dgMultipleMfgCode"

        cmd.CommandText = "Select i.itemcode,i.mfgcode, i.itemuuid,itemprice.price,L.locname,itemprice.locuuid,itemprice.qty,qtyto,unit.unituuid,unit.unitname,itemprice.price_title  " &
                    "From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid " &
                    "Left Join inventorylocation L On itemprice.locuuid = L.locuuid " &
                    "Left Join unit on unit.unituuid=itemprice.selling_unit " &
                    "Where Upper(i.itemcode)=Upper(@itemName) And i.companyid = @companyid And (itemprice.locuuid = @locuuid or itemprice.allbranch=1) " &
                    "order by i.itemcode"

        Dim effectiveWeekDays As String = pos_cls.returnEnumeratedWeek(Date.Now.DayOfWeek.ToString).ToString

        ' Differs from the uuid query in its time test, which here needs time_from set rather than
        ' time_to, and in its min_qty rule (0 or NULL only). The LIKE test uses today's value from
        ' returnEnumeratedWeek, so a price limited to other weekdays is dropped.
        cmd.CommandText = "Select i.itemcode,i.mfgcode, i.itemuuid,itemprice.price,L.locname,itemprice.locuuid,itemprice.qty,qtyto,unit.unituuid,unit.unitname,itemprice.price_title  " &
                              ", CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) as effective_fr " &
                              ", CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) as effective_to " &
                              ", itemprice.priceuuid , itemprice.allcategory, cat.category_desc,itemprice.discount,itemprice.discounttype, " &
                              " CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) as time_from, " & vbCrLf &
                              " CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) as time_to, " & vbCrLf &
                              "i.categoryuuid, coalesce(inv_imagepath, '') as inv_imagepath, i.itemdesc, i.nickname From inventoryitem i " &
                              "Left Join itemprice On i.itemuuid = itemprice.itemuuid " &
                              "Left Join inventorylocation L On itemprice.locuuid = L.locuuid " &
                              "Left Join unit On unit.unituuid = itemprice.selling_unit " &
                              "Left Join membership_category cat On itemprice.membership_category_uuid =cat.membership_category_uuid " &
                              "Where Upper(i.itemcode)=Upper(@itemName) And i.companyid = @companyid And (itemprice.locuuid = @locuuid or itemprice.allbranch=1) " &
                              " and ( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and " &
                              "CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' " &
                              "or (itemprice.effective_fr is null or itemprice.effective_fr = '' or DATEPART(year, itemprice.effective_fr) < '2010') or " &
                              " (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108)<= '" & Date.Now.ToString("HH:mm:ss") & "' " &
                                  "and  CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) >='" & Date.Now.ToString("HH:mm:ss") & "') and itemprice.time_from is not null) " &
                              "and  (itemprice.offline <> 3 or itemprice.offline is null) and (min_qty = 0 or min_qty is null)" &
                              " and (effective_weekdays is null or effective_weekdays = '' or effective_weekdays like '%" & effectiveWeekDays & "%') " & strCondMembershipDiscount & " order by i.itemcode"

        ' @itemName carries the code as typed; Upper on both sides lets "abc" find "ABC".
        cmd.Parameters.AddWithValue("@itemName", itemName)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@locuuid", WELSALIX3x.locuuid)

        cmd.Connection.Open()
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        Dim dr As SqlDataReader = cmd.ExecuteReader

        ' Same rebuild as the uuid path, so the column order and the row array below must stay in
        ' step.
        layoutItem()
        Dim row As String()
        Dim discount As String = "0"
        Dim discount_percent As String = "0%"
        Dim price As String = ""

        ' Same discount rule as the uuid variant: Percentage derives the amount from the percent,
        ' Amount derives the percent from the amount, and anything else leaves the price
        ' undiscounted.
        Do While dr.Read()
            discount = "0"
            discount_percent = "0%"
            price = dr("price").ToString
            If dr("discounttype").ToString = "Percentage" Then
                discount = Math.Round(Val(dr("price").ToString * dr("discount").ToString / 100), 2)
                discount_percent = dr("discount").ToString & "%"
                price -= discount
            ElseIf dr("discounttype").ToString = "Amount" Then
                discount = dr("discount").ToString
                discount_percent = Math.Round(Val((dr("discount") / dr("price").ToString) * 100), 2) & "%"
                price -= discount
            End If
            ' 25 values: this query selects no min_qty, so the last column, minqty, is left empty.
            row = New String() {dr("price_title").ToString, dr("itemcode").ToString, dr("mfgcode").ToString, dr("itemuuid").ToString, Val(dr("price")).ToString("0.00"),
                discount,
                discount_percent,
                price,
                dr("locname").ToString, dr("locuuid").ToString, dr("qty").ToString, dr("qtyto").ToString,
                 dr("unituuid").ToString, dr("unitname").ToString, dr("effective_fr").ToString, dr("effective_to").ToString,
                 dr("priceuuid").ToString, dr("allcategory").ToString, dr("category_desc").ToString, dr("time_from").ToString,
                 dr("time_to").ToString, dr("categoryuuid").ToString, dr("inv_imagepath").ToString, dr("itemdesc").ToString,
                 dr("nickname").ToString}
            dgMultipleMfgCode.Rows.Add(row)
        Loop
        dr.Close()
        cmd.Connection.Close()

        dgMultipleMfgCode.Columns("price_title").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
    End Sub

    ''' <summary>
    ''' Resolves the manufacturer code to an item uuid with getItemUUIDviaMfgCode and reuses the
    ''' uuid listing, so quantity tiers and the min_qty column apply here too.
    ''' </summary>
    Sub populateMultipleItemViaMfgCode(mfgcode As String)
        Dim itemuuid As String = inventory3x_cls.getItemUUIDviaMfgCode(mfgcode)
        populateMultipleItemViaItemUUID(itemuuid)
    End Sub

    ''' <summary>
    ''' Defines the 26 columns of the price grid. The names are lookup keys elsewhere in this form:
    ''' the click handler reads "itemuuid" and "priceuuid", and the history filler reads row 0 by
    ''' "itemcode", "mfgcode", "locname", "unitname" and others, so renaming a column breaks those
    ''' reads. The Catch swallows any exception, which leaves a partial layout.
    ''' </summary>
    Private Sub layoutItem()
        Try
            ' Rows are cleared before columns, so each populate call starts from an empty grid.
            dgMultipleMfgCode.Rows.Clear()
            dgMultipleMfgCode.Columns.Clear()
            ' Column 0 is the cell the key handler makes current.
            dgMultipleMfgCode.Columns.Add("price_title", "price_title")
            dgMultipleMfgCode.Columns("price_title").HeaderText = "Title"
            dgMultipleMfgCode.Columns("price_title").Width = 50
            dgMultipleMfgCode.Columns("price_title").ReadOnly = True
            dgMultipleMfgCode.Columns("price_title").DefaultCellStyle.WrapMode = DataGridViewTriState.True

            dgMultipleMfgCode.Columns.Add("itemcode", "itemcode")
            dgMultipleMfgCode.Columns("itemcode").HeaderText = "ItemCode"
            dgMultipleMfgCode.Columns("itemcode").Width = 100
            dgMultipleMfgCode.Columns("itemcode").ReadOnly = True
            dgMultipleMfgCode.Columns("itemcode").DefaultCellStyle.WrapMode = DataGridViewTriState.True

            dgMultipleMfgCode.Columns.Add("mfgcode", "mfgcode")
            dgMultipleMfgCode.Columns("mfgcode").HeaderText = "MfgCode"
            dgMultipleMfgCode.Columns("mfgcode").Width = 50
            dgMultipleMfgCode.Columns("mfgcode").ReadOnly = True
            dgMultipleMfgCode.Columns("mfgcode").Visible = True
            dgMultipleMfgCode.Columns("mfgcode").DefaultCellStyle.WrapMode = DataGridViewTriState.True

            ' Hidden, but read by the click handler to know which item to add.
            dgMultipleMfgCode.Columns.Add("itemuuid", "itemuuid")
            dgMultipleMfgCode.Columns("itemuuid").HeaderText = "Itemuuid"
            dgMultipleMfgCode.Columns("itemuuid").Width = 0
            dgMultipleMfgCode.Columns("itemuuid").ReadOnly = True
            dgMultipleMfgCode.Columns("itemuuid").Visible = False

            ' The "0.00" format shapes numeric display; the populate methods already send this
            ' value as "0.00" text.
            dgMultipleMfgCode.Columns.Add("price", "price")
            dgMultipleMfgCode.Columns("price").HeaderText = "Price"
            dgMultipleMfgCode.Columns("price").Width = 60
            dgMultipleMfgCode.Columns("price").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgMultipleMfgCode.Columns("price").DefaultCellStyle.Format = "0.00"
            dgMultipleMfgCode.Columns("price").ReadOnly = True
            dgMultipleMfgCode.Columns("price").Visible = True


            dgMultipleMfgCode.Columns.Add("discount", "discount")
            dgMultipleMfgCode.Columns("discount").HeaderText = "Discount"
            dgMultipleMfgCode.Columns("discount").Width = 50
            dgMultipleMfgCode.Columns("discount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgMultipleMfgCode.Columns("discount").DefaultCellStyle.Format = "0.00"
            dgMultipleMfgCode.Columns("discount").ReadOnly = True
            dgMultipleMfgCode.Columns("discount").Visible = True

            dgMultipleMfgCode.Columns.Add("discount_percent", "discount_percent")
            dgMultipleMfgCode.Columns("discount_percent").HeaderText = "%"
            dgMultipleMfgCode.Columns("discount_percent").Width = 50
            dgMultipleMfgCode.Columns("discount_percent").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgMultipleMfgCode.Columns("discount_percent").DefaultCellStyle.Format = "0.00"
            dgMultipleMfgCode.Columns("discount_percent").ReadOnly = True
            dgMultipleMfgCode.Columns("discount_percent").Visible = True

            ' Holds the net price after discount from the populate methods, not price times
            ' quantity.
            dgMultipleMfgCode.Columns.Add("amount", "amount")
            dgMultipleMfgCode.Columns("amount").HeaderText = "Amount"
            dgMultipleMfgCode.Columns("amount").Width = 60
            dgMultipleMfgCode.Columns("amount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgMultipleMfgCode.Columns("amount").DefaultCellStyle.Format = "0.00"
            dgMultipleMfgCode.Columns("amount").ReadOnly = True
            dgMultipleMfgCode.Columns("amount").Visible = True

            dgMultipleMfgCode.Columns.Add("locname", "locname")
            dgMultipleMfgCode.Columns("locname").HeaderText = "LocName"
            dgMultipleMfgCode.Columns("locname").Width = 70
            dgMultipleMfgCode.Columns("locname").ReadOnly = True
            dgMultipleMfgCode.Columns("locname").Visible = True
            dgMultipleMfgCode.Columns("locname").DefaultCellStyle.WrapMode = DataGridViewTriState.True

            dgMultipleMfgCode.Columns.Add("locuuid", "locuuid")
            dgMultipleMfgCode.Columns("locuuid").HeaderText = "Locuuid"
            dgMultipleMfgCode.Columns("locuuid").Width = 100
            dgMultipleMfgCode.Columns("locuuid").ReadOnly = True
            dgMultipleMfgCode.Columns("locuuid").Visible = False

            dgMultipleMfgCode.Columns.Add("qty", "qty")
            dgMultipleMfgCode.Columns("qty").HeaderText = "QTY"
            dgMultipleMfgCode.Columns("qty").Width = 40
            dgMultipleMfgCode.Columns("qty").ReadOnly = True
            dgMultipleMfgCode.Columns("qty").Visible = True

            dgMultipleMfgCode.Columns.Add("qtyto", "qtyto")
            dgMultipleMfgCode.Columns("qtyto").HeaderText = "QTYTO"
            dgMultipleMfgCode.Columns("qtyto").Width = 40
            dgMultipleMfgCode.Columns("qtyto").ReadOnly = True
            dgMultipleMfgCode.Columns("qtyto").Visible = True


            dgMultipleMfgCode.Columns.Add("unituuid", "unituuid")
            dgMultipleMfgCode.Columns("unituuid").HeaderText = "Unituuid"
            dgMultipleMfgCode.Columns("unituuid").Width = 50
            dgMultipleMfgCode.Columns("unituuid").ReadOnly = True
            dgMultipleMfgCode.Columns("unituuid").Visible = False

            dgMultipleMfgCode.Columns.Add("unitname", "unitname")
            dgMultipleMfgCode.Columns("unitname").HeaderText = "Unit"
            dgMultipleMfgCode.Columns("unitname").Width = 50
            dgMultipleMfgCode.Columns("unitname").ReadOnly = True
            dgMultipleMfgCode.Columns("unitname").Visible = True

            dgMultipleMfgCode.Columns.Add("effective_fr", "effective_fr")
            dgMultipleMfgCode.Columns("effective_fr").HeaderText = "Date From"
            dgMultipleMfgCode.Columns("effective_fr").Width = 110
            dgMultipleMfgCode.Columns("effective_fr").ReadOnly = True
            dgMultipleMfgCode.Columns("effective_fr").Visible = True

            dgMultipleMfgCode.Columns.Add("effective_to", "effective_to")
            dgMultipleMfgCode.Columns("effective_to").HeaderText = "Date To"
            dgMultipleMfgCode.Columns("effective_to").Width = 110
            dgMultipleMfgCode.Columns("effective_to").ReadOnly = True
            dgMultipleMfgCode.Columns("effective_to").Visible = True

            ' Hidden; passed to addItemByMfgCode_tbl so the sale uses the exact price row picked.
            dgMultipleMfgCode.Columns.Add("priceuuid", "priceuuid")
            dgMultipleMfgCode.Columns("priceuuid").HeaderText = "priceuuid"
            dgMultipleMfgCode.Columns("priceuuid").Width = 100
            dgMultipleMfgCode.Columns("priceuuid").ReadOnly = True
            dgMultipleMfgCode.Columns("priceuuid").Visible = False

            ' Named allCat while the query column is allcategory; rows are filled by position, so
            ' the names need not match.
            dgMultipleMfgCode.Columns.Add("allCat", "all Cat")
            dgMultipleMfgCode.Columns("allCat").HeaderText = "All Cat"
            dgMultipleMfgCode.Columns("allCat").Width = 40
            dgMultipleMfgCode.Columns("allCat").ReadOnly = True
            dgMultipleMfgCode.Columns("allCat").Visible = True

            ' Shows category_desc, the description joined from membership_category.
            dgMultipleMfgCode.Columns.Add("Mem. Cat", "Mem. Cat")
            dgMultipleMfgCode.Columns("Mem. Cat").HeaderText = "Mem Cat"
            dgMultipleMfgCode.Columns("Mem. Cat").Width = 75
            dgMultipleMfgCode.Columns("Mem. Cat").ReadOnly = True
            dgMultipleMfgCode.Columns("Mem. Cat").Visible = True

            dgMultipleMfgCode.Columns.Add("time_from", "time_from")
            dgMultipleMfgCode.Columns("time_from").HeaderText = "Time From"
            dgMultipleMfgCode.Columns("time_from").Width = 110
            dgMultipleMfgCode.Columns("time_from").ReadOnly = True
            dgMultipleMfgCode.Columns("time_from").Visible = True

            dgMultipleMfgCode.Columns.Add("time_to", "time_to")
            dgMultipleMfgCode.Columns("time_to").HeaderText = "Time To"
            dgMultipleMfgCode.Columns("time_to").Width = 110
            dgMultipleMfgCode.Columns("time_to").ReadOnly = True
            dgMultipleMfgCode.Columns("time_to").Visible = True

            dgMultipleMfgCode.Columns.Add("categoryuuid", "categoryuuid")
            dgMultipleMfgCode.Columns("categoryuuid").HeaderText = "categoryuuid"
            dgMultipleMfgCode.Columns("categoryuuid").Visible = False

            dgMultipleMfgCode.Columns.Add("inv_imagepath", "inv_imagepath")
            dgMultipleMfgCode.Columns("inv_imagepath").HeaderText = "inv_imagepath"
            dgMultipleMfgCode.Columns("inv_imagepath").Visible = False

            dgMultipleMfgCode.Columns.Add("itemdesc", "Description")
            dgMultipleMfgCode.Columns("itemdesc").HeaderText = "Description"
            dgMultipleMfgCode.Columns("itemdesc").Visible = False

            dgMultipleMfgCode.Columns.Add("nickname", "Nickname")
            dgMultipleMfgCode.Columns("nickname").HeaderText = "Nickname"
            dgMultipleMfgCode.Columns("nickname").Visible = False

            ' Filled only by populateMultipleItemViaItemUUID.
            dgMultipleMfgCode.Columns.Add("minqty", "Minqty")
            dgMultipleMfgCode.Columns("minqty").HeaderText = "Minqty"
            dgMultipleMfgCode.Columns("minqty").Visible = False

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Adds the current price row to the sale. It reads CurrentRow rather than e, so the key
    ''' handler can call it with placeholder arguments and a header click still uses the highlighted
    ''' row. With no current row, CurrentRow is Nothing and the read throws, which a real click does
    ''' not catch here. A weight reading sets the quantity, and the form closes after one add.
    ''' </summary>
    Private Sub dgItem_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgMultipleMfgCode.CellClick
        Dim itemuuid As String = Trim(dgMultipleMfgCode("itemuuid", dgMultipleMfgCode.CurrentRow.Index).Value.ToString)
        Dim priceuuid As String = Trim(dgMultipleMfgCode("priceuuid", dgMultipleMfgCode.CurrentRow.Index).Value.ToString)

        ' The weight is read from frmPOS25x.weightMachineValue after GetWeightFromWeightMachine
        ' runs for this item. Val turns an empty or non-numeric value into 0, and the value is
        ' cleared right after so the next item does not reuse it.
        frmPOS25x.GetWeightFromWeightMachine(itemuuid)
        Dim quantity As Double = Val(frmPOS25x.weightMachineValue)
        frmPOS25x.weightMachineValue = ""

        ' Adds by item uuid and price uuid with the weighed quantity (0 when no weight was read);
        ' the returned value is kept in rowModifiedIdx for the caller.
        rowModifiedIdx = pos_cls.addItemByMfgCode_tbl(frmPOS25x.POStbl, "",
                                                  itemuuid, "", "", "", "", isSet, False, False, False, isSetMain, False, serialNo, serialNouuid, False, priceuuid, False, False, quantity)

        ' One pick per showing: the form closes right after the add.
        Me.Close()


    End Sub

    Private Sub frmmultipleitem3x_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
    End Sub

    ''' <summary>
    ''' Chooses between two layouts. With purchase history, the form is 568 high at y 175 and row 1
    ''' of TableLayoutPanel1 gets 50 (the string converts to the Single height). Without it, the
    ''' form is 296 high at y 275 and row 1 collapses to 0. The x position follows getPOSfrm in both
    ''' cases.
    ''' </summary>
    Private Sub frmmultipleitem_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If countItemPurchaseHistory > 0 Then
            Me.Height = 568
            Me.Location = New Point(getPOSfrm.Location.X, 175)
            TableLayoutPanel1.RowStyles(1).Height = "50"
        Else
            Me.Height = 296
            Me.Location = New Point(getPOSfrm.Location.X, 275)
            TableLayoutPanel1.RowStyles(1).Height = 0
        End If
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Builds the 21 history columns. The order differs from the price grid (Title sits near the
    ''' end and is hidden), so the row array in populateCustomerItemPurchaseHistory must follow this
    ''' order, not layoutItem's; the history click reads cells by name.
    ''' </summary>
    Private Sub layoutPurchaseHistory()
        Try
            dgwCustPriceHistory.Rows.Clear()
            dgwCustPriceHistory.Columns.Clear()

            dgwCustPriceHistory.Columns.Add("itemcode", "itemcode")
            dgwCustPriceHistory.Columns("itemcode").HeaderText = "ItemCode"
            dgwCustPriceHistory.Columns("itemcode").Width = 100
            dgwCustPriceHistory.Columns("itemcode").ReadOnly = True
            dgwCustPriceHistory.Columns("itemcode").DefaultCellStyle.WrapMode = DataGridViewTriState.True
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("mfgcode", "mfgcode")
            dgwCustPriceHistory.Columns("mfgcode").HeaderText = "MfgCode"
            dgwCustPriceHistory.Columns("mfgcode").Width = 50
            dgwCustPriceHistory.Columns("mfgcode").ReadOnly = True
            dgwCustPriceHistory.Columns("mfgcode").Visible = True
            dgwCustPriceHistory.Columns("mfgcode").DefaultCellStyle.WrapMode = DataGridViewTriState.True
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("itemuuid", "itemuuid")
            dgwCustPriceHistory.Columns("itemuuid").HeaderText = "Itemuuid"
            dgwCustPriceHistory.Columns("itemuuid").Width = 0
            dgwCustPriceHistory.Columns("itemuuid").ReadOnly = True
            dgwCustPriceHistory.Columns("itemuuid").Visible = False
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("price", "price")
            dgwCustPriceHistory.Columns("price").HeaderText = "Price"
            dgwCustPriceHistory.Columns("price").Width = 60
            dgwCustPriceHistory.Columns("price").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgwCustPriceHistory.Columns("price").DefaultCellStyle.Format = "0.00"
            dgwCustPriceHistory.Columns("price").ReadOnly = True
            dgwCustPriceHistory.Columns("price").Visible = True
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("discount", "discount")
            dgwCustPriceHistory.Columns("discount").HeaderText = "Discount"
            dgwCustPriceHistory.Columns("discount").Width = 50
            dgwCustPriceHistory.Columns("discount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgwCustPriceHistory.Columns("discount").DefaultCellStyle.Format = "0.00"
            dgwCustPriceHistory.Columns("discount").ReadOnly = True
            dgwCustPriceHistory.Columns("discount").Visible = True
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("discount_percent", "discount_percent")
            dgwCustPriceHistory.Columns("discount_percent").HeaderText = "%"
            dgwCustPriceHistory.Columns("discount_percent").Width = 50
            dgwCustPriceHistory.Columns("discount_percent").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgwCustPriceHistory.Columns("discount_percent").DefaultCellStyle.Format = "0.00"
            dgwCustPriceHistory.Columns("discount_percent").ReadOnly = True
            dgwCustPriceHistory.Columns("discount_percent").Visible = True
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("amount", "amount")
            dgwCustPriceHistory.Columns("amount").HeaderText = "Amount"
            dgwCustPriceHistory.Columns("amount").Width = 60
            dgwCustPriceHistory.Columns("amount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgwCustPriceHistory.Columns("amount").DefaultCellStyle.Format = "0.00"
            dgwCustPriceHistory.Columns("amount").ReadOnly = True
            dgwCustPriceHistory.Columns("amount").Visible = True
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("locname", "locname")
            dgwCustPriceHistory.Columns("locname").HeaderText = "LocName"
            dgwCustPriceHistory.Columns("locname").Width = 70
            dgwCustPriceHistory.Columns("locname").ReadOnly = True
            dgwCustPriceHistory.Columns("locname").Visible = True
            dgwCustPriceHistory.Columns("locname").DefaultCellStyle.WrapMode = DataGridViewTriState.True
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("locuuid", "locuuid")
            dgwCustPriceHistory.Columns("locuuid").HeaderText = "Locuuid"
            dgwCustPriceHistory.Columns("locuuid").Width = 100
            dgwCustPriceHistory.Columns("locuuid").ReadOnly = True
            dgwCustPriceHistory.Columns("locuuid").Visible = False
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("qty", "qty")
            ' Quantity bought in that sale; the history click re-adds the item with it.
            dgwCustPriceHistory.Columns("qty").HeaderText = "Qty"
            dgwCustPriceHistory.Columns("qty").Width = 50
            dgwCustPriceHistory.Columns("qty").ReadOnly = True
            dgwCustPriceHistory.Columns("qty").Visible = True
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("qtyto", "qtyto")
            dgwCustPriceHistory.Columns("qtyto").HeaderText = "QTY TO"
            dgwCustPriceHistory.Columns("qtyto").Width = 40
            dgwCustPriceHistory.Columns("qtyto").ReadOnly = True
            ' Hidden; the history filler puts 0 here.
            dgwCustPriceHistory.Columns("qtyto").Visible = False
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("unituuid", "unituuid")
            dgwCustPriceHistory.Columns("unituuid").HeaderText = "Unituuid"
            dgwCustPriceHistory.Columns("unituuid").Width = 50
            dgwCustPriceHistory.Columns("unituuid").ReadOnly = True
            dgwCustPriceHistory.Columns("unituuid").Visible = False
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("unitname", "unitname")
            dgwCustPriceHistory.Columns("unitname").HeaderText = "Unit"
            dgwCustPriceHistory.Columns("unitname").Width = 50
            dgwCustPriceHistory.Columns("unitname").ReadOnly = True
            dgwCustPriceHistory.Columns("unitname").Visible = True
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("price_title", "price_title")
            dgwCustPriceHistory.Columns("price_title").HeaderText = "Title"
            dgwCustPriceHistory.Columns("price_title").Width = 55
            dgwCustPriceHistory.Columns("price_title").ReadOnly = True
            dgwCustPriceHistory.Columns("price_title").Visible = False
            dgwCustPriceHistory.Columns("price_title").DefaultCellStyle.WrapMode = DataGridViewTriState.True
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("datecreation", "Purchased On")
            dgwCustPriceHistory.Columns("datecreation").HeaderText = "Purchased On"
            dgwCustPriceHistory.Columns("datecreation").Width = 200
            dgwCustPriceHistory.Columns("datecreation").ReadOnly = True
            dgwCustPriceHistory.Columns("datecreation").Visible = True
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("remark", "remark")
            dgwCustPriceHistory.Columns("remark").HeaderText = "Remark"
            dgwCustPriceHistory.Columns("remark").Width = 200
            dgwCustPriceHistory.Columns("remark").ReadOnly = True
            dgwCustPriceHistory.Columns("remark").Visible = True
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("priceuuid", "priceuuid")
            dgwCustPriceHistory.Columns("priceuuid").HeaderText = "priceuuid"
            dgwCustPriceHistory.Columns("priceuuid").Width = 100
            dgwCustPriceHistory.Columns("priceuuid").ReadOnly = True
            dgwCustPriceHistory.Columns("priceuuid").Visible = False
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("allCat", "all Cat")
            dgwCustPriceHistory.Columns("allCat").HeaderText = "All Cat"
            dgwCustPriceHistory.Columns("allCat").Width = 40
            dgwCustPriceHistory.Columns("allCat").ReadOnly = True
            dgwCustPriceHistory.Columns("allCat").Visible = False
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("Mem. Cat", "Mem. Cat")
            dgwCustPriceHistory.Columns("Mem. Cat").HeaderText = "Mem Cat"
            dgwCustPriceHistory.Columns("Mem. Cat").Width = 75
            dgwCustPriceHistory.Columns("Mem. Cat").ReadOnly = True
            dgwCustPriceHistory.Columns("Mem. Cat").Visible = False
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("time_from", "time_from")
            dgwCustPriceHistory.Columns("time_from").HeaderText = "Time From"
            dgwCustPriceHistory.Columns("time_from").Width = 110
            dgwCustPriceHistory.Columns("time_from").ReadOnly = True
            dgwCustPriceHistory.Columns("time_from").Visible = False
            '-------------------------------------
            dgwCustPriceHistory.Columns.Add("time_to", "time_to")
            dgwCustPriceHistory.Columns("time_to").HeaderText = "Time To"
            dgwCustPriceHistory.Columns("time_to").Width = 110
            dgwCustPriceHistory.Columns("time_to").ReadOnly = True
            dgwCustPriceHistory.Columns("time_to").Visible = False
            '-------------------------------------

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the customer's recent purchases of this item. The SQL takes the 10 newest non-void
    ''' sale lines for the item and customer, and any row whose item code differs from row 0 of the
    ''' price grid is skipped, so fewer than 10 can appear. Price, per-unit discount, quantity, date
    ''' and remark come from the sale. Mfgcode, location, unit, title and price uuid come from price
    ''' grid row 0, which must therefore be filled first, or the read throws.
    ''' </summary>
    Public Sub populateCustomerItemPurchaseHistory(customeruuid As String, itemuuid As String)
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()

        Dim sql As String = ""

        ' Dividing pd.discount by pd.itemqty gives a per-unit discount, for example 6 over 3 items
        ' is 2; void = 1 rows are excluded while NULL counts as not void, and TOP(10) with the
        ' descending date order keeps the newest ten.
        sql = "select top(10) pd.price, pd.datecreation, (pd.discount/pd.itemqty) as discount, pd.remark, " &
                            "i.itemcode, pd.itemcode as dtlitemcode, pd.itemqty from pos p " &
                            "left join posdetail pd on pd.posuuid = p.posuuid " &
                            "left join inventoryitem i on i.itemuuid = pd.itemuuid " &
                            "where pd.itemuuid = @itemuuid and p.customeruuid = @customeruuid " &
                            "and (p.void != 1 or p.void is null) " &
                            "order by datecreation desc"
        ' Rewritten by t_my_select before it becomes the command text.
        sql = tsql_mysql.t_my_select(sql)

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid)

        Dim dr As SqlDataReader = cmd.ExecuteReader

        ' The history columns are rebuilt after the reader opens and before any row is added.
        layoutPurchaseHistory()

        Dim row As String()
        Dim itemcode As String
        Do While dr.Read()
            itemcode = dr("itemcode").ToString
            ' The item code stored on the sale line wins over the inventory code when it is
            ' present.
            If Not dr("dtlitemcode").ToString = "" Then
                itemcode = dr("dtlitemcode").ToString
            End If
            ' Compares against price grid row 0; if that grid is empty the index throws, and this
            ' method has no Catch.
            If dgMultipleMfgCode("itemcode", 0).Value <> itemcode Then
                Continue Do
            End If
            ' Example: price 20, per-unit discount 2 and itemqty 3 give "20.00", "2.00", "10%" and
            ' amount "60.00". The amount is price × quantity with no discount taken off, and the
            ' percent is not rounded, so 1 on 3 shows a long fraction. A zero price gives "0%".
            ' qtyto gets 0, and the four trailing cells are empty.
            row = New String() {itemcode, dgMultipleMfgCode("mfgcode", 0).Value, dgMultipleMfgCode("itemuuid", 0).Value, Val(dr("price")).ToString("0.00"), Val(dr("discount")).ToString("0.00"), If(Val(dr("price")) <> 0, Val(dr("discount")).ToString("0.00") / Val(dr("price")).ToString("0.00") * 100, "0") & "%", (Val(dr("price").ToString) * Val(dr("itemqty").ToString)).ToString("0.00"), dgMultipleMfgCode("locname", 0).Value, dgMultipleMfgCode("locuuid", 0).Value, dr("itemqty").ToString, 0, dgMultipleMfgCode("unituuid", 0).Value, dgMultipleMfgCode("unitname", 0).Value, dgMultipleMfgCode("price_title", 0).Value, dr("datecreation").ToString, dr("remark").ToString, dgMultipleMfgCode("priceuuid", 0).Value, "", "", "", ""}
            dgwCustPriceHistory.Rows.Add(row)
        Loop

        dr.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Re-adds the item at a past price and quantity. Cells are read by name, the quantity becomes
    ''' an Integer, and stock is checked. The price goes to the customer displays, and the line goes
    ''' through additemtopos_tbl with the historical unit price, total, discount and percent. On
    ''' success the option picker and service-by dialogs may open modally, followed by the item info
    ''' view for recurring items. The form closes on every path that does not throw.
    ''' </summary>
    Private Sub dgwCustPriceHistory_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwCustPriceHistory.CellClick
        Dim itemcode As String = Trim(dgwCustPriceHistory("itemcode", dgwCustPriceHistory.CurrentRow.Index).Value.ToString)
        Dim itemuuid As String = Trim(dgwCustPriceHistory("itemuuid", dgwCustPriceHistory.CurrentRow.Index).Value.ToString)
        Dim locuuid As String = Trim(dgwCustPriceHistory("locuuid", dgwCustPriceHistory.CurrentRow.Index).Value.ToString)
        Dim unituuid As String = Trim(dgwCustPriceHistory("unituuid", dgwCustPriceHistory.CurrentRow.Index).Value.ToString)
        Dim priceuuid As String = Trim(dgwCustPriceHistory("priceuuid", dgwCustPriceHistory.CurrentRow.Index).Value.ToString)
        Dim discount As String = Trim(dgwCustPriceHistory("discount", dgwCustPriceHistory.CurrentRow.Index).Value.ToString)
        Dim discount_percent As String = Trim(dgwCustPriceHistory("discount_percent", dgwCustPriceHistory.CurrentRow.Index).Value.ToString)

        ' Val gives a Double, and assigning it to an Integer rounds half to even, so 1.5 becomes 2
        ' and 2.5 also becomes 2.
        Dim qtyPurchased As Integer = Val(dgwCustPriceHistory("qty", dgwCustPriceHistory.CurrentRow.Index).Value)
        Dim contactuuid As String = ""
        If getPOSfrm.leContacts.EditValue <> "" Then
            contactuuid = frmPOS25x.leContacts.EditValue
        End If
        ' An empty item uuid skips everything and just closes the form.
        If itemuuid <> "" Then

            Dim itemTag As item_tag = invItem_dll.getItemTag(itemuuid, False, "", False, "")
            ' physicalcheckstock gets the rounded quantity; a false result closes the form without
            ' adding anything.
            If Not pos_cls.physicalcheckstock(itemuuid, itemTag.physicalcheck, getPOSfrm.itemArr2, getPOSfrm.tempitemArr, getPOSfrm.k, qtyPurchased, 0) Then
                Me.Close()
                Return
            End If
            ' The price cell holds "0.00" text, and Val reads it back to a number.
            Dim price As Double = Val(Trim(dgwCustPriceHistory("price", dgwCustPriceHistory.CurrentRow.Index).Value))

            Dim price_title As String = dgwCustPriceHistory("price_title", dgwCustPriceHistory.CurrentRow.Index).Value.ToString

            ' Display text is the currency setting, a space, then the price with two decimals.
            Dim strPrice As String = price.ToString("0.00")
            strPrice = WELSALIXAdmin3x.varCurrency & " " & strPrice
            pos_cls.sendToDisplay1(itemcode, strPrice)

            ' The second display is written only when its serial port is open: it is cleared, then
            ' sent the code, then the price.
            If getPOSfrm.SerialPortDisplay2.IsOpen Then
                pos_cls.clearStandDisplay2(frmPOS25x.SerialPortDisplay2)
                getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(itemcode))
                getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(strPrice))
            End If

            ' Total (price × quantity, two decimals), quantity, discount and percent go in as
            ' separate values; the percent cell loses its "%" before CDbl, so "10%" becomes 10.
            Dim isSuccess As Boolean = frmPOS25x.additemtopos_tbl(frmPOS25x.POStbl, frmPOS25x.leContacts.EditValue, itemuuid, (price * qtyPurchased).ToString("0.00"), itemcode, locuuid, unituuid, priceuuid, itemTag, serialNo, serialNouuid, qtyPurchased, CDbl(discount), CDbl(discount_percent.Replace("%", "")), price_title, isSet, False, False, True, True, isSetMain, "", "", "", "", False)

            If isSuccess Then
                ' The option picker opens only when the item has option groups and
                ' varItemOptionsManual is off. It edits the focused row of frmPOS25x.gvPOS, whose
                ' Option and optionuuid cells it finds by column handle.
                If itemTag.isGroupOption > 0 And WELSALIXAdmin3x.varItemOptionsManual = False Then
                    frmOption3x.currentCellcol = frmPOS25x.gvPOS.Columns("Option").ColumnHandle
                    frmOption3x.currentCellrow = frmPOS25x.gvPOS.FocusedRowHandle
                    frmOption3x.optionuuid_Cellcol = frmPOS25x.gvPOS.Columns("optionuuid").ColumnHandle
                    frmOption3x.optionuuid_Cellrow = frmPOS25x.gvPOS.FocusedRowHandle
                    frmOption3x.selectMode = True
                    frmOption3x.optionsLimit = itemTag.options_limit
                    Dim serviceRow As DataRow = frmPOS25x.gvPOS.GetFocusedDataRow()
                    Dim itemuuidForOption As String = serviceRow("itemuuid")
                    frmOption3x.lblItemName.Text = serviceRow("item")
                    frmOption3x.currentOptionUUID = serviceRow("optionuuid")
                    frmOption3x.currentItemUUID = itemuuidForOption
                    frmOption3x.Location = New Point(Me.Location.X, 200)
                    ' The optionuuid cell is a "|~|"-separated list; quoting it and replacing each
                    ' separator with "','" gives a quoted list for loadOption, for example a|~|b
                    ' becomes 'a','b'.
                    Dim strOptionUUID As String = serviceRow("optionuuid")
                    strOptionUUID = "'" & strOptionUUID & "'"
                    strOptionUUID = Replace(strOptionUUID, "|~|", "','")
                    frmOption3x.loadOption(itemuuidForOption, strOptionUUID, "")
                    frmOption3x.loadSelectedOption(serviceRow("optionuuid"))
                    ' ShowDialog blocks until the picker closes, so the service-by step runs after
                    ' the options are chosen.
                    frmOption3x.ShowDialog()
                End If
                ' A must_service_by value of 1 opens the service-by dialog for the same focused
                ' row; it takes its column value from the row's Serv field and marks the source as
                ' pos.
                If itemTag.must_service_by = 1 Then
                    frmServiceBy3x.Location = New Point(getPOSfrm.Location.X, 200)
                    frmServiceBy3x.currentSrvcUNrow = frmPOS25x.gvPOS.FocusedRowHandle
                    Dim serviceRow As DataRow = frmPOS25x.gvPOS.GetFocusedDataRow
                    frmServiceBy3x.currentSrvcUNcol = serviceRow("Serv")
                    frmServiceBy3x.currentSrvcIDrow = frmPOS25x.gvPOS.FocusedRowHandle
                    frmServiceBy3x.sel_itemuuid = itemuuid
                    frmServiceBy3x.source = frmServiceBy3x.fromFrom.pos
                    frmServiceBy3x.ShowDialog()
                End If
            End If
            ' Runs whether or not the add succeeded, for items whose tag marks this price uuid as
            ' recurring.
            If itemTag.isRecurrItem_for_this_priceuuid Then
                frmPOS25x.pos_btnItemInfoClick()
            End If
        End If

        ' This close also covers the empty-uuid case.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Collapses to the no-history layout, with the same size and position as the Shown handler's
    ''' else case. It then turns varCustomerPriceHistory off and saves it with saveSetting_Adhoc,
    ''' while the form stays open for a price pick.
    ''' </summary>
    Private Sub tsDoNotShow_Click(sender As Object, e As EventArgs) Handles tsDoNotShow.Click
        Me.Height = 296
        Me.Location = New Point(getPOSfrm.Location.X, 275)
        TableLayoutPanel1.RowStyles(1).Height = 0

        WELSALIXAdmin3x.varCustomerPriceHistory = False
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
    End Sub
End Class
