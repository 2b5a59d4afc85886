' Adds a product to the point-of-sale grid from a scanned manufacturer code or a known item id,
' and picks the price row that applies to it. addItemByMfgCode_tbl first runs permission, contact,
' lifetime, daily, per-receipt and category limit checks. It then builds a SQL query over
' itemprice joined to inventoryitem that filters by branch, date or time window, weekday and
' membership category. A correlated subquery in that query prefers the quantity tier that matches
' how many of the item are already on the receipt. Dialogs for serials, duplicate codes, forced
' price or quantity, multiple prices and options exchange data through public fields that are set
' before ShowDialog and read afterwards. Tier pricing rewrites existing POStbl rows,
' additemtopos_tbl adds the new row, and totals are recalculated at the end.
Imports DevExpress.XtraEditors
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports ixlavel

Partial Public Class frmPOS4
    Inherits Form

    ''' <summary>
    ''' Returns the row index from additemtopos_tbl or from the multiple-price dialog. It returns 0
    ''' when the add is refused or handled in place; a bare Exit Function also yields 0, the Integer
    ''' default. It returns -1 when no price exists and no message is shown, or when a must-change
    ''' price hands off to the on-the-fly editor. The optional strings item_qty and itemprice use an
    ''' empty value to mean "not supplied", and several later branches test for exactly that.
    ''' </summary>
    Function addItemByMfgCode_tbl(ByRef dt As DataTable, ByVal mfgcode As String, ByVal itemuuid As String, ByVal parentdtluuid As String, Optional ByVal item_qty As String = "", Optional ByVal itemprice As String = "", Optional ByVal appendRemark As String = "", Optional ByVal isSet As Boolean = False, Optional ByVal isComposite As Boolean = False, Optional forceNoGroup As Boolean = False, Optional ByVal forceSupressMultiplePrice As Boolean = False, Optional ByVal isSetMain As Boolean = False, Optional ByVal cancelForcePriceChangeFly As Boolean = False, Optional serialNo As String = "", Optional serialNouuid As String = "", Optional forceItemQty As Boolean = False, Optional specPriceuuid As String = "", Optional updateColumn As Boolean = False, Optional serviceChargesAdded As Boolean = False, Optional weightQty As Double = 0) As Integer
        ' A receipt counts as already placed when the receipt button shows a real number and has
        ' been disabled. In that state, and only when the disable-modify-order permission applies,
        ' nothing is added and 0 is returned.
        If btnReceiptNo.Text <> "" And btnReceiptNo.Text <> "Receipt No." And btnReceiptNo.Enabled = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_modify_order) Then
            Dim box As New frmTopMsgBox
            box.showOKMsg("You do not have permission to edit orders that have been placed")
            Return 0
        End If

        pos_cls.close2ndTransWindow = True
        ' In kiosk mode with contact ordering enabled, an empty customer tag stops the add before
        ' any lookup. Exit Function leaves the result at 0.
        If WELSALIXAdmin3x.varOrderKioskCustomer And btnCustomer.Tag.ToString = "" And WELSALIXAdmin3x.varWELSALIXModule = clsAdmin3x.welsalixModule.Kios Then
            frmTopMsgBox.showOKMsg("Please select a contact first")
            Exit Function
        End If

        ' forceQty and onChangeFlyQtyValue are read back after the on-the-fly quantity dialog
        ' further down. Resetting them here keeps a value left over from an earlier add from being
        ' reused. If the dialog never sets forceQty, that later branch abandons the add.
        forceQty = False
        onChangeFlyQtyValue = 0
        Dim custuuid As String = btnCustomer.Tag.ToString

        Dim forceNewPrice As Boolean = False
        ' A manufacturer code shared by more than one item opens a picker. If the user picks
        ' nothing, itemuuid stays empty and the else branch below resolves the item from the code
        ' alone.
        If itemuuid = "" And mfgcode <> "" Then
            Dim count_dupmfgcode_item As Integer
            count_dupmfgcode_item = inventory3x_cls.getItemCountviaMfgCode(mfgcode)

            If count_dupmfgcode_item > 1 Then
                frmMatchedMfgCode.mfgcode = mfgcode
                frmMatchedMfgCode.selectedItemuuid = ""
                frmMatchedMfgCode.ShowDialog()
                If frmMatchedMfgCode.selectedItemuuid <> "" Then
                    itemuuid = frmMatchedMfgCode.selectedItemuuid
                End If

            End If
        End If

        Dim wcond As String = ""
        ' wcond is the item filter shared by the price query and its subquery. Single quotes in
        ' the manufacturer code are doubled so the value fits inside the SQL literal.
        If itemuuid <> "" Then
            wcond = " AND i.itemuuid='" & itemuuid & "' "
        Else
            wcond = " AND i.mfgcode='" & Replace(mfgcode, "'", "''") & "' "
            itemuuid = inventory3x_cls.getItemUUIDviaMfgCode(mfgcode)
        End If

        Dim item As item_tag = invItem_dll.getItemTag(itemuuid, False, "", False, "")
        item.pos_parentdtluuid = parentdtluuid

        Dim parentRowCounter As Integer = -1
        Dim parentDtlRow As DataRow = Nothing

        ' Walks POStbl to find the parent detail row, counting positions as it goes. The counter
        ' therefore holds the parent's row index at the moment of the match. If nothing matches,
        ' parentDtlRow stays Nothing and the item keeps only the id it was given.
        If parentdtluuid <> "" Then
            For Each dr As DataRow In POStbl.Rows
                parentRowCounter += 1

                If dr("posdetailuuid") = parentdtluuid Then
                    parentDtlRow = dr
                    Exit For
                End If
            Next
        End If

        If Not parentDtlRow Is Nothing Then
            item.pos_parent_itemuuid = parentDtlRow("itemuuid")
            item.pos_parentdtluuid = parentDtlRow("posdetailuuid")
            item.pos_parentdtl_index = parentRowCounter
        End If

        ' A missing or zero quantity falls back to the item's own default quantity, and to 1 when
        ' that default is not positive.
        If (item_qty = "" Or Val(item_qty) = 0) Then
            If item.qty > 0 Then
                item_qty = item.qty.ToString
            Else
                item_qty = "1"
            End If
        End If

        If Not itemuuid Is Nothing Then
            ' The lifetime limit counts the customer's past purchases, the copies already on this
            ' receipt and the quantity being added. For example, with a limit of 5, 3 bought
            ' before, 1 on the receipt and 2 being added, the total is 6 and the add stops. An
            ' item with a lifetime limit cannot be sold without a selected contact.
            If dic_itemuuid_life_time_qty.ContainsKey(itemuuid) Then
                If custuuid <> "" Then
                    Dim itemPurchaseCount As Double = pos_cls.getCustomerPurchaseHistorySum(custuuid, itemuuid) + pos_cls.getItemCountFromPOSByitemuuid(itemuuid) + Val(item_qty)
                    Dim itemLifetimeLimitQty As Double = dic_itemuuid_life_time_qty(itemuuid)
                    If itemPurchaseCount > itemLifetimeLimitQty Then
                        Dim box3 As New frmTopMsgBox
                        box3.showMsg("Life time quantity reached (Limit: " & itemLifetimeLimitQty.ToString & ").", True, "Ok", True, "", False, "", False, 1300, False, True)
                        Exit Function
                    End If
                Else
                    Dim box As New frmTopMsgBox
                    box.showMsg("Please select contact first for item with limited life time quantity.", True, "Ok", True, "", False, "", False, 1300, False, True)

                    Exit Function
                End If
            End If

            ' Works the same way as the lifetime check, but against today's purchase history and
            ' the item's daily_qty. A daily_qty of 0 or less means no daily check is made.
            If item.daily_qty > 0 Then
                If custuuid <> "" Then
                    Dim itemPurchaseCount As Double = pos_cls.getCustomerPurchaseHistorySumToday(custuuid, itemuuid) + pos_cls.getItemCountFromPOSByitemuuid(itemuuid) + Val(item_qty)
                    Dim itemLifetimeLimitQty As Double = item.daily_qty
                    If itemPurchaseCount > itemLifetimeLimitQty Then
                        Dim box3 As New frmTopMsgBox
                        box3.showMsg("Daily quantity reached (Limit: " & itemLifetimeLimitQty.ToString & ").", True, "Ok", True, "", False, "", False, 1300, False, True)
                        Exit Function
                    End If
                Else
                    Dim box As New frmTopMsgBox
                    box.showMsg("Please select contact first for item with limited daily quantity.", True, "Ok", True, "", False, "", False, 1300, False, True)

                    Exit Function
                End If
            End If
        End If

        ' An item counts as using the new price scheme when it has no price rows in the old
        ' format. This flag decides which tier column the subquery compares: qty in the new
        ' scheme, min_qty in the old one.
        Dim isNewPriceScheme As Boolean = Not inventory3x_cls.isOldPriceFormatExist(itemuuid)

        ' A requested price id replaces the whole item filter with a filter on that price row. The
        ' main query still restricts to the item through itemprice.itemuuid, so other items cannot
        ' match.
        If specPriceuuid <> "" And (Not isNewPriceScheme Or WELSALIXAdmin3x.varForceSelectedPriceForNewPriceScheme) Then
            wcond = " AND itemprice.priceuuid='" & specPriceuuid & "' "
        End If

        ' In the new scheme, a non-zero price that comes with the code is kept as is when barcode
        ' prices are forced. Later, forceNewPrice skips the tier-matching subquery and the tier
        ' rewrites.
        If isNewPriceScheme And itemprice <> "" And Val(itemprice) <> 0 And WELSALIXAdmin3x.varForceBarcodePrice = True Then
            forceNewPrice = True
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim cmd2 As SqlClient.SqlCommand = getCmd()

        ' disc_qty_limit caps how many copies may get tier pricing; -1 means no cap. For example,
        ' with a cap of 2 and 3 copies already on the receipt, the add falls back to the plain
        ' price and the multiple-price picker is suppressed.
        Dim countSameItemIntable As Double = countSameItemQty_tbl(itemuuid, POStbl, 0, True)

        If countSameItemIntable > item.disc_qty_limit And item.disc_qty_limit > -1 Then
            forceNewPrice = True
            forceSupressMultiplePrice = True
        End If

        ' The connection is opened here and closed on each return path below that uses cmd.
        cmd.Connection.Open()

        Dim serialuuid_v As String = ""
        Dim serialno_v As String = ""

        ' A serial passed in by the caller is used directly. Otherwise, for serial-controlled
        ' items, the offline serial dialog is shown. An empty serial after that ends the add.
        If serialNouuid <> "" Then
            serialno_v = serialNo
            serialuuid_v = serialNouuid
        Else
            If item.serial_ctrl = 1 Then

                If item.serialCtrlonline_enable = 1 Then
                    MsgBox("No internet is found for serial verification, please use offline serial mode.")
                    If inventory3x_cls.online And Not internet Then
                        MsgBox("No internet is found for serial verification, please use offline serial mode.")
                    End If
                Else
                    ' The serial dialog is reset before it opens, so the serialNo and serialUUID
                    ' read back afterwards come only from this selection.
                    frmSerial3x.current_uuidCellcol = 0
                    frmSerial3x.current_uuidCellrow = 0
                    frmSerial3x.currentCellcol = 0
                    frmSerial3x.currentCellrow = 0
                    frmSerial3x.itemuuid = itemuuid

                    frmSerial3x.Location = New Point(getPOSfrm().Location.X, 200)

                    frmSerial3x.serialNo = ""
                    frmSerial3x.serialUUID = ""
                    frmSerial3x.ShowDialog()

                    serialno_v = frmSerial3x.serialNo
                    serialuuid_v = frmSerial3x.serialUUID
                End If

                If serialno_v = "" Then
                    Exit Function
                End If
            End If
        End If

        Dim membershipCatUUID As String = ""
        ' Only a customer with a membership category, and with valid membership when expiry is
        ' enforced, can match category-specific prices. Everyone else is limited to prices with no
        ' category or prices marked for all categories.
        If custuuid <> "" Then
            membershipCatUUID = contact_dll.getMemCatuuidViaCustomeruuid(custuuid)

            Dim isCustMembershipValid As Boolean = True
            If WELSALIXAdmin3x.varDisableMembershipPriceExpiredCust Then
                Dim cont As New ixlavel.Contacts(WELSALIX3x, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc)
                isCustMembershipValid = cont.isMember(custuuid)
            End If

            If membershipCatUUID <> "" And isCustMembershipValid = True Then

                wcond &= " AND (itemprice.membership_category_uuid = '" & membershipCatUUID & "' or itemprice.allcategory=1) "
            Else
                wcond &= " and ((itemprice.membership_category_uuid='' or itemprice.membership_category_uuid is null) or itemprice.allcategory = '1')"
            End If
        Else
            wcond &= " and ((itemprice.membership_category_uuid='' or itemprice.membership_category_uuid is null) or itemprice.allcategory = '1')"
        End If

        Dim priceuuid_ As String = ""
        ' Counts the price rows available for this item and customer. priceuuid_ is passed in, and
        ' whatever it holds after the call is later used as the specific price id.
        Dim allAvailablePriceCount As Integer = inventory3x_cls.getAvailablePriceCount(itemuuid, POStbl, custuuid, priceuuid_)

        ' When no price applies, the add stops. It returns 0 after a message is shown. It returns
        ' -1 when the message has been switched off or no item was resolved. Ticking the checkbox
        ' stores the suppression setting at once.
        If allAvailablePriceCount <= 0 Then
            If custuuid = "" Then
                If WELSALIXAdmin3x.varNeverShowMsgNoPriceAnonymous = False And itemuuid <> "" Then
                    Dim box As New frmTopMsgBox
                    box.Label1.Text = "No price available for anonymous"
                    box.Label1.Visible = True
                    box.Timer_autooff.Enabled = False
                    box.Button1.Visible = True
                    box.Button1.Text = "Ok"
                    box.chkBox1.Visible = True
                    box.chkBox1.Text = "Do not show this message again"
                    box.ShowDialog()
                    If box.chkBox1.Checked = True Then
                        WELSALIXAdmin3x.varNeverShowMsgNoPriceAnonymous = True
                        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
                    End If

                    Return 0
                End If
            Else
                If WELSALIXAdmin3x.varNeverShowMsgNoPriceContact = False And itemuuid <> "" Then
                    Dim box As New frmTopMsgBox
                    box.Label1.Text = "No price available for this contact"
                    box.Label1.Visible = True
                    box.Timer_autooff.Enabled = False
                    box.Button1.Visible = True
                    box.Button1.Text = "Ok"
                    box.chkBox1.Visible = True
                    box.chkBox1.Text = "Do not show this message again"
                    box.ShowDialog()
                    If box.chkBox1.Checked = True Then
                        WELSALIXAdmin3x.varNeverShowMsgNoPriceContact = True
                        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
                    End If

                    Return 0
                End If
            End If
            Return -1
        End If

        Dim specificPriceuuid As String = priceuuid_
        Dim specificPriceuuidWcond As String = ""

        ' The specific price id narrows the query only when the caller did not already request a
        ' price id through specPriceuuid.
        If specificPriceuuid <> "" And specPriceuuid = "" Then
            specificPriceuuidWcond &= " and itemprice.priceuuid = '" & specificPriceuuid & "' "
        End If

        ' These two strings are compared with CONVERT styles 20 and 108 in SQL, so their formats
        ' must stay yyyy-MM-dd HH:mm:ss and HH:mm:ss.
        Dim dateNow As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
        Dim timeNow As String = Date.Now.ToString("HH:mm:ss")

        Dim orizcond As String = " order by i.pos_sequence, i.itemcode, qty "

        Dim index_updateColumn As Integer = 0

        ' When an existing grid row is being re-priced, its quantity is zeroed before
        ' sameItemCount is taken below.
        If updateColumn = True Then
            index_updateColumn = gvPOS.FocusedRowHandle

            Dim dr2 As DataRow = POStbl.Rows(index_updateColumn)
            dr2("qty") = 0
        End If

        ' sameItemCount includes the quantity being added. It drives the per-receipt limit, the
        ' tier subquery and every tier branch below.
        Dim sameItemCount As Double = countSameItemQty_tbl(itemuuid, POStbl, item_qty, False)

        ' qty_limit caps one item per receipt; -1 means no cap. With a limit of 4, 3 on the
        ' receipt and 2 being added, the count is 5 and the add stops.
        If sameItemCount > item.qty_limit And item.qty_limit <> -1 Then
            frmTopMsgBox.showOKMsg("Limit " & item.qty_limit.ToString & " qty for a single receipt.")
            Exit Function
        End If

        ' Category limits come from dic_cateuuid_purchase_limit keyed by the item's category. The
        ' count covers the category and its sub-categories, including the new quantity.
        If dic_cateuuid_purchase_limit.ContainsKey(item.pos_categoryuuid) Then

            Dim categoryLimit As Double = dic_cateuuid_purchase_limit(item.pos_categoryuuid)
            Dim categoryCount As Double = countItemSameCategoryAndSubCategory_tbl(item.pos_categoryuuid, POStbl, item_qty)

            If categoryCount > categoryLimit Then
                WelsalixOnline.clsTopMostMessageBox.Show("", "Limit " & categoryLimit.ToString & " category qty for a single receipt.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return 0
            End If
        End If

        Dim sqlMinQtyC As String = ""
        Dim sqlMinQtyC2 As String = ""

        ' For each eligible tier size T, the subquery computes a closingQty. It first takes the
        ' remainder of sameItemCount divided by T when the count exceeds T and the remainder is
        ' non-zero, and the count itself otherwise. When that value is at least T, closingQty is
        ' the count minus T; otherwise it is null. The minimum closingQty marks the best tier. For
        ' example, with a count of 6 and tiers 1, 3 and 5, the results are 5, 3 and null, so the
        ' minimum is 3. In the new scheme the remainder step applies only to tiers whose qty
        ' equals qtyto.
        If isNewPriceScheme = True Then
            sqlMinQtyC = ", (select min(case when ((case when (" & sameItemCount & ">itemprice.qty AND itemprice.qty = itemprice.qtyto and (" & sameItemCount & "-CAST((floor(" & sameItemCount & " / itemprice.qty)) as int )*itemprice.qty) > 0) then (" & sameItemCount & "-CAST((floor(" & sameItemCount & " / itemprice.qty)) as int )*itemprice.qty) else  " & sameItemCount & " end)-itemprice.qty) >= 0 then (" & sameItemCount & "-itemprice.qty) end) as closingQty From itemprice Left Join inventoryitem i On itemprice.itemuuid = i.itemuuid Where i.companyid = " & WELSALIX3x.companyid & wcond & "AND itemprice.itemuuid='" & itemuuid & "' And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1)  and (( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & dateNow & "'), 20)<= '" & dateNow & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & dateNow & "'), 20) >='" & dateNow & "')  or ( CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & timeNow & "'), 108)<= '" & timeNow & "' and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & timeNow & "'), 108) >='" & timeNow & "' and itemprice.time_from is not null) or ((itemprice.effective_fr='' or itemprice.effective_fr is null) and (itemprice.effective_to='' or itemprice.effective_to is null))  or (DATEPART(year, itemprice.effective_fr) < '2010' and DATEPART(year, itemprice.effective_to) < '2010')) and i.pos_sequence !='-2' and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) and (min_qty >= -1 or min_qty is null) and qty <= " & sameItemCount & " and (i.status <> 'Inactive' or i.status is null) " & specificPriceuuidWcond & ") min_qty_unit " & vbCrLf
        Else
            sqlMinQtyC = ", (select min(case when ((case when (" & sameItemCount & ">itemprice.min_qty AND itemprice.min_qty > 0 and (" & sameItemCount & "-CAST((floor(" & sameItemCount & " / itemprice.min_qty)) as int )*itemprice.min_qty) > 0) then (" & sameItemCount & "-CAST((floor(" & sameItemCount & " / itemprice.min_qty)) as int )*itemprice.min_qty) else  " & sameItemCount & " end)-itemprice.min_qty) >= 0 then (" & sameItemCount & "-itemprice.min_qty) end) as closingQty From itemprice Left Join inventoryitem i On itemprice.itemuuid = i.itemuuid Where i.companyid = " & WELSALIX3x.companyid & wcond & "AND itemprice.itemuuid='" & itemuuid & "' And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1)  and (( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & dateNow & "'), 20)<= '" & dateNow & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & dateNow & "'), 20) >='" & dateNow & "' )  or ( CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & timeNow & "'), 108)<= '" & timeNow & "' and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & timeNow & "'), 108) >='" & timeNow & "' and itemprice.time_from is not null) or ((itemprice.effective_fr='' or itemprice.effective_fr is null) and (itemprice.effective_to='' or itemprice.effective_to is null)) or (DATEPART(year, itemprice.effective_fr) < '2010' and DATEPART(year, itemprice.effective_to) < '2010')) and i.pos_sequence !='-2' and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) and (min_qty >= -1  or min_qty is null) and qty <= " & sameItemCount & " and (i.status <> 'Inactive' or i.status is null) " & specificPriceuuidWcond & ") min_qty_unit " & vbCrLf
        End If
        sqlMinQtyC = tsql_mysql.t_my_select(sqlMinQtyC)

        ' The main query keeps only the tier where the count minus the minimum closingQty equals
        ' the tier size. In the example above, 6 - 3 = 3, so the tier of 3 is chosen.
        If isNewPriceScheme = True Then
            sqlMinQtyC2 = " and (cast((" & sameItemCount & "-min_qty_unit.closingQty) AS DEC(12,3))) = itemprice.qty " & vbCrLf
        Else
            sqlMinQtyC2 = " and (cast((" & sameItemCount & "-min_qty_unit.closingQty) AS DEC(12,3))) = itemprice.min_qty " & vbCrLf
        End If

        ' The current weekday becomes a token matched with LIKE against effective_weekdays. An
        ' empty or null value there means the price applies every day.
        Dim currWeek As String = pos_cls.returnEnumeratedWeek(Date.Now.DayOfWeek.ToString).ToString

        Dim sq As String = "Select i.itemcode,i.mfgcode, i.itemuuid,i.categoryuuid,i.companyid,'' as locname,itemprice.locuuid,itemprice.price,itemprice.selling_unit as unituuid, CONVERT(nvarchar(50), itemprice.effective_fr, 20) as fr,CONVERT(nvarchar(50), itemprice.effective_to, 20) as to2, itemprice.priceuuid, itemprice.membership_category_uuid,itemprice.allcategory, DATEPART(year, itemprice.effective_fr) as fr_year, coalesce(must_change_price, 0) as must_change_price, coalesce(must_change_qty, 0) as must_change_qty, i.tax_code, i.tax_type, i.tax_enabled, i.tax_amount, coalesce(itemprice.qty, 1) as qty, coalesce(min_qty, 0) as min_qty, qtyto,up_net, coalesce(inv_imagepath, '') as inv_imagepath, i.itemdesc, coalesce(discount, 0) as discount, coalesce(discounttype, '') as discounttype, up_net, i.nickname, coalesce(itemprice.price_title,'') as price_title From itemprice Left Join inventoryitem i On itemprice.itemuuid = i.itemuuid " & sqlMinQtyC & "Where i.companyid = " & WELSALIX3x.companyid & wcond & "AND itemprice.itemuuid='" & itemuuid & "' And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1)  and (( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & dateNow & "'), 20)<= '" & dateNow & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & dateNow & "'), 20) >='" & dateNow & "')  or ( CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & timeNow & "'), 108)<= '" & timeNow & "' and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & timeNow & "'), 108) >='" & timeNow & "' and itemprice.time_from is not null) or ((itemprice.effective_fr='' or itemprice.effective_fr is null) and (itemprice.effective_to='' or itemprice.effective_to is null)) or (DATEPART(year, itemprice.effective_fr) < '2010' and DATEPART(year, itemprice.effective_to) < '2010')) and i.pos_sequence !='-2' and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) and (min_qty >= -1  or min_qty is null) and (i.status <> 'Inactive' or i.status is null) and (effective_weekdays is null or effective_weekdays = '' or effective_weekdays like '%" & currWeek & "%') " & sqlMinQtyC2 & "  " & specificPriceuuidWcond

        sq = tsql_mysql.t_my_select(sq)

        cmd.CommandText = sq & orizcond

        ' If no tier row matches, or the price is forced, the subquery and its condition are
        ' removed. All eligible price rows are then read in ascending tier quantity, so the first
        ' row read becomes the base price.
        If getHasRow(cmd.CommandText) = False Or forceNewPrice = True Then
            sq = sq.Replace(sqlMinQtyC, "").Replace(sqlMinQtyC2, "").Replace(orizcond, "")
            sq &= " order by itemprice.qty"
            cmd.CommandText = sq
        End If

        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader

        Try
            If reader Is Nothing Then
                cmd.Connection.Close()

                If mfgcode <> "" Then
                    Call cleartxtmfg()
                End If
                Return 0
            End If
        Catch ex As Exception

        End Try

        Dim locname_v As String = ""
        Dim locuuid_v As String = ""
        Dim unituuid_v As String = ""
        Dim priceuuid_v As String = ""
        Dim itemprice_v As Double = 0

        Dim itemcount As Integer = 0

        Dim itemCode_v As String = ""
        Dim must_changeprice_v As Integer = 0
        Dim must_changeqty_v As Integer = 0
        Dim categoryuuid_v As String = ""
        Dim imagepath_v As String = ""
        Dim itemdesc_v As String = ""
        Dim nickname_v As String = ""

        Dim price_begin_v As String = "0"
        Dim price_percent_off_v As String = "0"

        Dim price_qty As Double = 0
        Dim price_qty_from As Double = 0
        Dim price_qty_to As Double = 0

        Dim price_min_qty As Double = 0

        Dim net_up_price As Double = 0
        Dim curr_unit_price As Double = 0
        Dim curr_unit_net_up_price As Double = 0

        Dim discount As Double = 0
        Dim discounttype As String = ""
        Dim isDefaultPrice As Boolean = False

        Dim price_category_title As String = ""

        ' Only the first row supplies the price data, because Exit While leaves after one pass.
        ' The second loop counts the remaining rows, so itemcount ends as the total row count. The
        ' multiple-price dialog uses that total.
        While reader.Read()
            itemuuid = reader.Item("itemuuid").ToString
            itemCode_v = reader.Item("itemcode")
            itemprice_v = Val(reader.Item("price"))
            locname_v = reader.Item("itemcode").ToString
            locuuid_v = reader.Item("locuuid").ToString
            priceuuid_v = reader.Item("priceuuid").ToString

            price_qty = reader.Item("qty")
            price_qty_from = reader.Item("qty")
            price_qty_to = reader.Item("qtyto")
            price_min_qty = reader.Item("min_qty")
            ' A null up_net means no discounted net price, so the net price falls back to the list
            ' price and no discount is derived from it.
            net_up_price = If(IsDBNull(reader.Item("up_net")), itemprice_v, reader.Item("up_net"))
            discount = Val(reader.Item("discount").ToString)
            discounttype = reader.Item("discounttype").ToString
            isDefaultPrice = inventory3x_cls.isDefaultPrice(itemuuid, price_qty)
            price_category_title = reader.Item("price_title")

            If Not IsDBNull(reader.Item("unituuid").ToString) Then
                unituuid_v = reader.Item("unituuid").ToString
            End If

            must_changeprice_v = reader.Item("must_change_price").ToString
            must_changeqty_v = reader.Item("must_change_qty").ToString

            categoryuuid_v = reader.Item("categoryuuid").ToString


            ' In the old scheme the tier's own quantity becomes the line quantity, unless the
            ' quantity is forced or the item belongs to a set.
            If forceItemQty = False And isNewPriceScheme = False Then
                item_qty = If(isSet = False, reader.Item("qty").ToString, item_qty)
            End If
            imagepath_v = reader.Item("inv_imagepath").ToString
            itemdesc_v = reader.Item("itemdesc").ToString
            nickname_v = reader.Item("nickname").ToString

            ' Tier prices are stored per pack, so the unit price divides by the tier quantity. For
            ' example, 10.00 for 4 gives 2.50 per unit. A tier quantity of 0 or 1 uses the price
            ' as is.
            If price_qty_from <> 1 And price_qty_from <> 0 Then
                curr_unit_price = itemprice_v / price_qty_from
                curr_unit_net_up_price = net_up_price / price_qty_from
            Else
                curr_unit_price = itemprice_v
                curr_unit_net_up_price = net_up_price
            End If

            ' A supplied price within the allowed deviation of the unit price is snapped to that
            ' unit price. For example, 4.97 against 5.00 with a deviation of 0.05 becomes 5.00.
            If itemprice <> "" Then
                If Val(itemprice) >= (curr_unit_price - WELSALIXAdmin3x.varPermissiblePriceDeviation) And Val(itemprice) <= (curr_unit_price + WELSALIXAdmin3x.varPermissiblePriceDeviation) Then
                    itemprice = curr_unit_price
                End If
            End If

            ' The discount is the unit price minus the unit net price, and the percentage is that
            ' discount over the unit price. For example, a price of 10 with an up_net of 8 gives a
            ' discount of 2 and 20 percent. It is derived only when a specific price id exists or
            ' a positive net discount is present, and never when the price is forced.
            If (priceuuid_ <> "" Or (itemprice_v - Val(net_up_price) > 0 And (net_up_price > 0 Or discounttype = "Percentage" And discount = 100))) And forceNewPrice = False Then
                price_begin_v = (curr_unit_price - curr_unit_net_up_price).ToString
                If curr_unit_price = 0 Then
                    price_percent_off_v = 0
                Else
                    price_percent_off_v = (CDbl(price_begin_v) / curr_unit_price * 100).ToString
                End If
            End If

            itemcount += 1
            Exit While
        End While

        While reader.Read()
            itemcount += 1
        End While

        ' A price marked must-change opens an on-the-fly price editor instead of adding the line
        ' here, and the function returns -1. This happens only when the permission allows it and a
        ' grid row is not being updated.
        If must_changeprice_v = 1 And cancelForcePriceChangeFly = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_edit_item_on_the_fly) = False And updateColumn = False Then
            Dim iteminfo As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemuuid, priceuuid_v, False)

            If WELSALIXAdmin3x.varItemOnTheFlyPrice Then
                frmItemOnTheFlyPrice.selectedItemPriceuuid = priceuuid_v
                frmItemOnTheFlyPrice.item = iteminfo
                frmItemOnTheFlyPrice.ShowDialog()
            Else
                frmItemOnTheFly.selectedItemPriceuuid = priceuuid_v
                frmItemOnTheFly.item = iteminfo
                If frmItemOnTheFly.Visible = False Then
                    frmItemOnTheFly.ShowDialog()
                End If
            End If

            reader.Close()
            cmd.Connection.Close()

            Return -1
        End If

        ' The quantity dialog must set forceQty for the add to continue. A negative on-the-fly
        ' quantity turns the entered price negative. For example, a quantity of -2 with a price of
        ' 5 gives -5. A non-zero quantity from the dialog replaces item_qty.
        If must_changeqty_v = 1 And updateColumn = False And forceItemQty = False Then  'on fly change qty is not supported if the update column is from an update on the pos grid, or if the item qty is forcefully given
            frmChangePrice3x.isOnflyChangeQty = True
            frmChangePrice3x.oriQty = item_qty

            frmChangePrice3x.currUnituuid = unituuid_v
            frmChangePrice3x.currentItemuuid = itemuuid
            frmChangePrice3x.gbochange.Text = "On Fly Change Quantity"
            frmChangePrice3x.Text = "On Fly Change Quantity"

            frmChangePrice3x.currentCellrow = -1
            frmChangePrice3x.ShowDialog()

            If forceQty = False Then
                cmd.Connection.Close()

                cmd2.Connection.Close()

                Exit Function
            Else
                forceItemQty = forceQty
                If onChangeFlyQtyValuePrice <> "" Then
                    itemprice = If(Val(onChangeFlyQtyValue) > 0, onChangeFlyQtyValuePrice, Val(onChangeFlyQtyValuePrice) * -1)
                    forceNewPrice = True
                End If

                If onChangeFlyQtyValue <> 0 Then
                    item_qty = onChangeFlyQtyValue
                End If
            End If
        ElseIf weightQty > 0 Then
            ' A weighed quantity replaces the line quantity when no on-the-fly quantity change
            ' applies.
            item_qty = weightQty
        End If

        ' frmmultipleitemOpened keeps a nested add from opening the picker twice. The picker opens
        ' only with two or more price rows or with purchase history. It then returns its own
        ' modified row index and this method adds nothing more. The flag is cleared on both paths.
        If forceSupressMultiplePrice = False And frmmultipleitemOpened = False And (updateColumn = False Or isNewPriceScheme = True And isDefaultPrice = False) Then
            frmmultipleitemOpened = True

            Dim countItemPurchaseHistory As Integer = 0

            If WELSALIXAdmin3x.varCustomerPriceHistory Then
                countItemPurchaseHistory = pos_cls.getCustomerPurchaseHistoryCount(custuuid, itemuuid)
            End If

            frmmultipleitem4x.POStbl_data = POStbl
            frmmultipleitem4x.custuuid = custuuid
            frmmultipleitem4x.countItemPurchaseHistory = countItemPurchaseHistory
            frmmultipleitem4x.serialNo = serialno_v
            frmmultipleitem4x.serialNouuid = serialuuid_v

            If itemcount >= 2 Or countItemPurchaseHistory > 0 Then

                frmmultipleitem4x.populateMultipleItemViaItemUUID(itemuuid)

                If countItemPurchaseHistory > 0 Then
                    frmmultipleitem4x.populateCustomerItemPurchaseHistory(custuuid, itemuuid)
                End If

                frmmultipleitem4x.isSet = isSet
                frmmultipleitem4x.isSetMain = isSetMain

                frmmultipleitem4x.ShowDialog()

                frmmultipleitem4x.isSet = False
                frmmultipleitem4x.isSetMain = False

                reader.Close()
                cmd.Connection.Close()

                frmmultipleitemOpened = False

                Return frmmultipleitem4x.rowModifiedIdx

            End If

            frmmultipleitemOpened = False
        ElseIf updateColumn = True And isNewPriceScheme = True And isDefaultPrice = True Then
            Dim index_updateColumn2 As Integer = gvPOS.FocusedRowHandle
            Dim dr3 As DataRow = POStbl.Rows(index_updateColumn2)

            itemprice = dr3("price")
        End If

        ' A failed stock check ends the add with outOfStock set so callers can tell the reason,
        ' and returns 0.
        If physicalcheckstock(itemuuid, item.physicalcheck, itemArr2, tempitemArr, k, Val(item_qty), 0) = False Then
            If mfgcode <> "" Then
                Call cleartxtmfg()
            End If
            reader.Close()
            cmd.Connection.Close()

            outOfStock = True

            Return 0
        End If

        ' beforeMin_itemprice starts as the supplied price, or as the tier price when none was
        ' supplied. The offer branch below may overwrite it.
        Dim beforeMin_itemprice As Double = 0

        If itemprice <> "" Then
            beforeMin_itemprice = Val(itemprice)
        Else
            beforeMin_itemprice = itemprice_v
        End If

        ' Lowering a grid row below the tier quantity only sets the new quantity and clears its
        ' discount fields and remark. The method then returns 0 without re-reading prices.
        If updateColumn = True And item_qty < price_qty Then
            Dim index_updateColumn2 As Integer = gvPOS.FocusedRowHandle
            Dim dr3 As DataRow = POStbl.Rows(index_updateColumn2)

            dr3("qty") = item_qty
            dr3("remark") = ""
            dr3("disc") = Val("0").ToString(WELSALIXAdmin3x.setDecimal())
            dr3("percentage") = Val("0").ToString(WELSALIXAdmin3x.setDecimal())
            dr3("disc_ori_value") = "0"
            dr3("disc_ori_percent") = "0"

            cmd.Connection.Close()

            cmd2.Connection.Close()

            Return 0
        End If

        ' minQtyPrice is the amount handed to additemtopos_tbl. With a forced quantity or weight,
        ' it becomes unit price times quantity. For a pack tier above 1, the per-unit price is
        ' used so the pack price is not multiplied.
        Dim minQtyPrice As String = beforeMin_itemprice.ToString(WELSALIXAdmin3x.setDecimal())

        If itemprice <> "" And forceItemQty = True Then
            minQtyPrice = (Val(minQtyPrice) * Val(item_qty)).ToString
        ElseIf forceItemQty = True Or weightQty > 0 Then
            If price_qty > 1 Then
                minQtyPrice = (Val(curr_unit_price) * Val(item_qty)).ToString
            Else
                minQtyPrice = (Val(minQtyPrice) * Val(item_qty)).ToString
            End If
        End If

        Dim prefixRemark_v As String = ""
        Dim setRemark As Boolean = True

        If price_category_title <> "" And WELSALIXAdmin3x.varDisableUsePriceCodeInRemark = False Then
            prefixRemark_v = price_category_title
        End If
        ' Percentage pricing overrides the tier logic. For example, 10 percent of a grand total of
        ' 200 gives 20. A cost of 50 with 20 percent gives 60.
        If item.price_type = "Percentage of Total" And item.price_type_amount <> 0 Then
            minQtyPrice = (posReceipt.grandTotal * item.price_type_amount) / 100
        ElseIf item.price_type = "Percentage of Cost" And item.price_type_amount <> 0 Then
            minQtyPrice = item.itemCost + item.itemCost * item.price_type_amount / 100
        ElseIf isNewPriceScheme = False And forceNewPrice = False Then

            ' Old-scheme quantity discounts come from getQtyDiscount_tbl, which also receives the
            ' remark and discount strings. A result of 0 or more becomes the unit price times the
            ' quantity; a negative result leaves minQtyPrice unchanged.
            Dim qtydisc As String = getQtyDiscount_tbl(itemuuid, priceuuid_v, POStbl, membershipCatUUID, prefixRemark_v, price_begin_v, price_percent_off_v)
            If Val(qtydisc) >= 0 Then
                minQtyPrice = Val(qtydisc).ToString(WELSALIXAdmin3x.setDecimal) * item_qty
            End If
            appendRemark &= If(appendRemark <> "", vbNewLine, "") & prefixRemark_v
        ElseIf isNewPriceScheme = True And forceNewPrice = False Then

            ' In the new scheme, the caller's remark is placed before the price title so both
            ' reach the rows rewritten below.
            prefixRemark_v = appendRemark & If(appendRemark <> "", vbNewLine, "") & prefixRemark_v

            ' A qtyto of -1 marks an open-ended tier. Once the receipt count reaches qty_from,
            ' every non-set row of this item is re-priced at the tier unit price with its
            ' discount. Rows are rewritten only when the tier starts above one unit.
            If price_qty_to = -1 Then
                If sameItemCount >= price_qty_from Then
                    minQtyPrice = (curr_unit_price * Val(item_qty)).ToString
                    For l As Integer = 0 To POStbl.Rows.Count - 1
                        Dim dr3 As DataRow = POStbl.Rows(l)
                        If dr3("itemuuid") = itemuuid And price_qty_from > 1 And dr3("setid") = 0 Then
                            dr3("price") = curr_unit_price.ToString(WELSALIXAdmin3x.setDecimal)
                            dr3("priceuuid") = priceuuid_v
                            dr3("disc") = Val(price_begin_v).ToString(WELSALIXAdmin3x.setDecimal)
                            dr3("percentage") = Val(price_percent_off_v).ToString(WELSALIXAdmin3x.setDecimal)
                            dr3("disc_ori_value") = price_begin_v
                            dr3("disc_ori_percent") = price_percent_off_v

                            If CDbl(price_percent_off_v) > 0 Then
                                If prefixRemark_v = "" Then
                                    prefixRemark_v = "Discount for minimum quantity"
                                End If
                                dr3("remark") = prefixRemark_v
                            End If

                            addOptionPrice_tbl(l)

                        End If

                    Next
                End If

            ElseIf price_qty_from <= sameItemCount And sameItemCount <= price_qty_to And price_qty_from < price_qty_to Then
                ' This branch handles a fixed price for a quantity range, where qty_from <= count
                ' <= qtyto and the range is not a single value. The range price is spread over the
                ' count. For example, 30 for a count of 3 gives 10 each. For a count below 1, the
                ' digits after the decimal point rebuild the fraction: 0.5 gives 5 and 10, so the
                ' price is doubled.
                setRemark = False

                If forceItemQty = True Then
                    curr_unit_price = itemprice_v
                ElseIf sameItemCount < 1 Then
                    Dim arrItemCount As String() = sameItemCount.ToString.Split(".")
                    Dim decimalQty As Integer = Val(arrItemCount(1))
                    Dim intQty As Integer = 1

                    For l As Integer = 1 To arrItemCount(1).Length
                        intQty *= 10
                    Next

                    curr_unit_price = itemprice_v / decimalQty * intQty
                    curr_unit_net_up_price = net_up_price / decimalQty * intQty
                Else
                    curr_unit_price = itemprice_v / sameItemCount
                End If

                minQtyPrice = curr_unit_price

                ' Every non-set row of the item gets the shared range unit price and price id. The
                ' setRemark flag set above is not read again in this method.
                For l As Integer = 0 To POStbl.Rows.Count - 1
                    Dim dr3 As DataRow = POStbl.Rows(l)
                    If dr3("itemuuid") = itemuuid And dr3("setid") = 0 Then
                        dr3("price") = minQtyPrice
                        dr3("priceuuid") = priceuuid_v

                        If prefixRemark_v = "" Then
                            prefixRemark_v = "fix price"
                        End If

                        dr3("remark") = prefixRemark_v

                        addOptionPrice_tbl(l)
                    End If
                Next

                ' When the added quantity equals the tier quantity, the line amount becomes the
                ' unit price times that quantity.
                If item_qty = price_qty Then
                    minQtyPrice = Val(minQtyPrice) * price_qty
                End If
            Else
                ' When the count is an exact multiple of qtyto, for example 6 with a qtyto of 3,
                ' offer rows for this price are looked up. Otherwise only the unit price times
                ' quantity is used.
                minQtyPrice = CDbl(curr_unit_price.ToString(WELSALIXAdmin3x.setDecimal)) * item_qty

                If sameItemCount Mod price_qty_to = 0 Then
                    'saleItemCount mod priceqtyto items discount price is only set on last item match, the first item added will not be discount
                    '  process depends on the next added item

                    cmd2.Connection.Open()
                    ' The offer price is reduced by a percentage or a flat amount. For example, 20
                    ' at 10 percent gives 18. The undiscounted offerprice is also returned as
                    ' oriprice so the discount can be derived.
                    cmd2.CommandText = "select *, CASE WHEN offerdiscounttype = 'Percentage' THEN offerprice - (offerprice * COALESCE(offerdiscount, 0) / 100) Else offerprice-COALESCE(offerdiscount, 0) end as price, offerprice as oriprice  from offeritem where itempriceuuid = @itempriceuuid and (offline != '3' or offline is null);"
                    cmd2.Parameters.AddWithValue("@itempriceuuid", priceuuid_v)

                    Dim reader2 As SqlClient.SqlDataReader = cmd2.ExecuteReader

                    Dim discresult As Boolean = False

                    ' Each offer row overwrites the quantity and prices, so the last row read
                    ' wins. Multi-unit offers are divided into per-unit prices. The discount is
                    ' the original minus the offer price, and its percentage is taken over the
                    ' original.
                    While reader2.Read()
                        item_qty = Val(reader2.Item("offerqty"))
                        If item_qty > 1 Then
                            beforeMin_itemprice = (reader2.Item("price") / item_qty).ToString
                            minQtyPrice = Val(reader2.Item("oriprice") / item_qty)
                        Else
                            beforeMin_itemprice = reader2.Item("price").ToString
                            minQtyPrice = Val(reader2.Item("oriprice"))
                        End If

                        If prefixRemark_v = "" Then
                            prefixRemark_v = "Discount for minimum quantity"
                        End If

                        price_begin_v = (Val(minQtyPrice) - Val(beforeMin_itemprice)).ToString
                        price_percent_off_v = If(Val(price_begin_v) <> 0, Val(price_begin_v) / Val(minQtyPrice) * 100, 0).ToString
                        discresult = True
                    End While

                    reader2.Close()
                    cmd2.Connection.Close()

                    ' With no offer row, rows of this item are re-priced at the tier unit price.
                    ' When grouping is on and a row already carries this price id, rows of the
                    ' item with other price ids are merged into the last updated row. Merging is
                    ' skipped if any row has options.
                    If discresult = False Then
                        Dim setRemarkIdx As Integer = -1

                        Dim itemUUIDExist As Boolean = False
                        Dim existingPosDtlCount As Double = 0

                        Dim arrItemIdx As New ArrayList
                        If WELSALIXAdmin3x.varDtlGroup = clsAdmin3x.dtlGroup.yes Then
                            For l As Integer = 0 To POStbl.Rows.Count - 1
                                Dim dr As DataRow = POStbl.Rows(l)
                                If itemUUIDExist = False And dr("itemuuid") = itemuuid And dr("priceuuid") = priceuuid_v And dr("setid") = 0 Then
                                    itemUUIDExist = True
                                End If

                                If dr("optionuuid") <> "" Then
                                    itemUUIDExist = False
                                    Exit For
                                End If
                            Next
                        End If

                        ' An updated row takes priceuuid_v before the grouping test in the same
                        ' pass. Rows that were just updated are therefore never collected for
                        ' removal.
                        For l As Integer = 0 To POStbl.Rows.Count - 1
                            Dim dr As DataRow = POStbl.Rows(l)

                            If dr("itemuuid") = itemuuid And (dr("priceuuid") = priceuuid_v Or itemUUIDExist = False) And dr("setid") = 0 Then
                                setRemarkIdx = l
                                dr("price") = curr_unit_price.ToString(WELSALIXAdmin3x.setDecimal)
                                dr("priceuuid") = priceuuid_v
                                dr("percentage") = Val(price_percent_off_v).ToString(WELSALIXAdmin3x.setDecimal)
                                dr("disc") = Val(price_begin_v).ToString(WELSALIXAdmin3x.setDecimal)
                                dr("disc_ori_value") = price_begin_v
                                dr("disc_ori_percent") = price_percent_off_v

                                If prefixRemark_v = "" Then
                                    prefixRemark_v = "Discount for minimum quantity"
                                End If

                                dr("remark") = prefixRemark_v

                                addOptionPrice_tbl(l)
                            End If

                            If WELSALIXAdmin3x.varDtlGroup = clsAdmin3x.dtlGroup.yes Then
                                If dr("itemuuid") = itemuuid And dr("priceuuid") <> priceuuid_v And dr("setid") = 0 And dr("optionuuid") = "" Then
                                    existingPosDtlCount += dr("qty")
                                    arrItemIdx.Add(l)

                                End If
                            End If

                        Next

                        If WELSALIXAdmin3x.varDtlGroup = clsAdmin3x.dtlGroup.yes Then
                            If setRemarkIdx <> -1 Then
                                'row updated already
                                Dim newdr As DataRow = POStbl.Rows(setRemarkIdx)
                                newdr("qty") = newdr("qty") + existingPosDtlCount
                            End If

                            ' Indexes are removed from highest to lowest so that each removal
                            ' leaves the lower indexes still to be removed unchanged. On a dual
                            ' screen the same index is removed from the second display's table,
                            ' and any error there is ignored.
                            arrItemIdx.Reverse()
                            For Each l As Object In arrItemIdx
                                POStbl.Rows.RemoveAt(l)

                                If WELSALIXAdmin3x.varDualScreen = True Then
                                    Try
                                        frm2ndDisplay3x.dtItem.Rows.RemoveAt(l)
                                    Catch ex As Exception

                                    End Try
                                End If
                            Next
                        End If

                    End If
                End If
            End If

            appendRemark &= If(appendRemark <> "", vbNewLine, "") & prefixRemark_v
        End If

        ' The price reader and connection close here before the row is added, because the later
        ' steps do not read from them.
        reader.Close()
        cmd.Connection.Close()
        Dim serviceChargesItemuuid As String = ""
        ' An existing service-charge line is removed before the item is added, so it can be
        ' re-added after the new totals are known. serviceChargesAdded marks the recursive call
        ' made for that line, which keeps it from repeating this step.
        If WELSALIXAdmin3x.varFooterServiceCharge = True And serviceChargesAdded = False Then
            serviceChargesItemuuid = inventory3x_cls.getItemUUIDviaItemCode("Service Charges")

            If serviceChargesItemuuid = "" Then
                WelsalixOnline.clsTopMostMessageBox.Show("", "No service charges item found, please create one.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Dim scrvResult As Boolean = removeItemFromPOSByitemuuid(serviceChargesItemuuid)
            End If
        End If

        ' additemtopos_tbl receives the final line amount, discount strings and remark. Its index
        ' refers to POStbl or POStblSet depending on dt.
        Dim index As Integer = additemtopos_tbl(dt, custuuid, itemuuid, minQtyPrice, locname_v, locuuid_v, unituuid_v, priceuuid_v, item, serialno_v, serialuuid_v, Val(item_qty), price_begin_v, price_percent_off_v, appendRemark, isSet, isComposite, forceNoGroup, False, forceNewPrice, isSetMain, categoryuuid_v, imagepath_v, itemdesc_v, nickname_v, updateColumn)

        If index > -1 And updateColumn = False Then
            Dim currtbl_dr As DataRow = Nothing

            If dt.TableName = "POStblSet" Then
                currtbl_dr = POStblSet.Rows(index)
            Else
                currtbl_dr = POStbl.Rows(index)
            End If

            ' Items with option groups get their default option applied automatically. When no
            ' default exists, the option dialog opens on the new row of the table that dt names.
            If item.isGroupOption > 0 And WELSALIXAdmin3x.varItemOptionsManual = False Then
                Dim optionUUid As String = ""
                Dim optionNames As String = ""

                pos_cls.getDefaultOption(itemuuid, optionUUid, optionNames)

                If optionUUid = "" Then


                    If dt.TableName = "POStblSet" Then
                        frmOption4x.currentCellcol = POStblSet.Columns("Option").Ordinal
                        frmOption4x.optionuuid_Cellcol = POStblSet.Columns("optionuuid").Ordinal
                        frmOption4x.isSet = True
                    Else
                        frmOption4x.currentCellcol = POStbl.Columns("Option").Ordinal
                        frmOption4x.optionuuid_Cellcol = POStbl.Columns("optionuuid").Ordinal
                        frmOption4x.isSet = False
                    End If

                    frmOption4x.currentCellrow = index
                    frmOption4x.optionuuid_Cellrow = index

                    frmOption4x.selectMode = True
                    frmOption4x.optionsLimit = item.options_limit

                    frmOption4x.currentDatarow = currtbl_dr

                    Dim itemuuidv As String = currtbl_dr("itemuuid")
                    frmOption4x.lblItemName.Text = currtbl_dr("item")
                    frmOption4x.currentOptionUUID = currtbl_dr("optionuuid")

                    frmOption4x.Location = New Point(Me.Location.X, 200)

                    Dim optionx As String = currtbl_dr("optionuuid")
                    ' Stored option ids are joined with the |~| separator and become a quoted,
                    ' comma-separated list. For example, a|~|b becomes 'a','b'.
                    optionx = "'" & optionx & "'"
                    optionx = Replace(optionx, "|~|", "','")

                    frmOption4x.loadOption(itemuuidv, optionx, "")
                    frmOption4x.loadSelectedOption(currtbl_dr("optionuuid"))

                    Try
                        frmOption4x.ShowDialog()

                        If WELSALIXAdmin3x.varDualScreen Then
                            frm2ndDisplay3x.updateSetRow(currtbl_dr)
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    ' The default option's price is applied by first subtracting the current
                    ' option price and then adding the new one. Totals are recalculated straight
                    ' away.
                    Call subtractOptionPrice_tbl()

                    currtbl_dr("optionuuid") = optionUUid
                    currtbl_dr("option") = optionNames

                    addOptionPrice_tbl(-1)

                    calcAll()

                End If
            End If

            ' Items that require a server open the service-by dialog for the new row. The
            ' auto-assign and opened-by settings then overwrite the server fields in that order,
            ' so the opened-by setting wins when both are on.
            If item.must_service_by = 1 Then
                frmServiceBy3x.Location = New Point(getPOSfrm().Location.X, 200)
                frmServiceBy3x.currentSrvcUNrow = index
                frmServiceBy3x.currentSrvcUNcol = POStbl.Columns("serv").Ordinal
                frmServiceBy3x.currentSrvcIDrow = index
                frmServiceBy3x.sel_itemuuid = itemuuid
                frmServiceBy3x.source = frmServiceBy3x.fromFrom.pos
                frmServiceBy3x.ShowDialog()
            End If

            If item.auto_add_serv_by = 1 Then
                currtbl_dr("serv") = WELSALIX3x.getAdminUserCodeFromAdminID(WELSALIX3x.currentAdminID)
                currtbl_dr("servByid") = WELSALIX3x.currentAdminUUID
            End If

            If WELSALIXAdmin3x.varPosCompulServiceByUsingOpenedBy = True Then
                currtbl_dr("serv") = frmPOS25x.cboServiceBy.Text
                currtbl_dr("servByid") = employee3x_cls.getAdminUUID(WELSALIX3x.getAdminIDFromAdminUsercode(btnUser.Text))
            End If

            ' A must-change remark focuses the remark column and simulates a left click on the
            ' focused row to open its editor.
            If item.must_change_remark = 1 Then
                gvPOS.FocusedColumn = gvPOS.Columns("remark")
                gvPOS_RowCellClick(gvPOS, New RowCellClickEventArgs(New DevExpress.Utils.DXMouseEventArgs(Windows.Forms.MouseButtons.Left, 1, 0, 0, 0), gvPOS.FocusedRowHandle, gvPOS.FocusedColumn))
            End If

        End If

        If mfgcode <> "" Then
            Call cleartxtmfg()
        End If

        ' The service charge is re-added through a recursive call with serviceChargesAdded set.
        ' This happens only when the grand total is positive and the current receipt status has
        ' service charges enabled.
        If WELSALIXAdmin3x.varFooterServiceCharge = True And serviceChargesAdded = False And serviceChargesItemuuid <> "" And posReceipt.grandTotal > 0 Then
            If (btnStatus.Tag = "Take_Away" And WELSALIXAdmin3x.varReceiptStatusSrvcTakeAway = False) Or (btnStatus.Tag = "Dine_In" And WELSALIXAdmin3x.varReceiptStatusSrvcDineIn = False) Or (btnStatus.Tag = "Delivery" And WELSALIXAdmin3x.varReceiptStatusSrvcDelivery = False) Then

            Else
                addItemByMfgCode_tbl(POStbl, "", serviceChargesItemuuid, "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, True, 0)
            End If
        End If
        ' Totals and the display are refreshed on this path only. The early returns above skip
        ' this refresh.
        calcAll()
        getPOSfrm.refreshDisplay()

        Return index
    End Function


End Class
