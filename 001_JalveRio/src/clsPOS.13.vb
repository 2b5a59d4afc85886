' Adds one inventory item to a point-of-sale detail table, choosing its price from price rows in
' the database and applying quantity, customer, tier and offer rules. The single function first
' runs permission, contact and purchase-limit checks. It then builds a SQL query whose subquery
' picks the quantity tier that fits the quantity already on the receipt, reads the first matching
' price row, and may hand control to price, quantity, multiple-price, serial, option and
' service-by dialogs. Several paths rewrite other rows of the shared POS table in place before the
' new row is added through the form's add routine. It relies on shared fields such as forceQty,
' onChangeFlyQtyValue, frmmultipleitemOpened and outOfStock, and calls itself once more to
' re-append a footer service charge item.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports ixlavel.WelsalixOnline
Imports System.Drawing
Imports DevExpress.XtraEditors.Controls
Imports System.Linq
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports ixlavel
Imports DevExpress.Utils
Imports System.Windows.Forms

Partial Public Class clsPOS

#Region "3x"

    ''' <summary>
    ''' Returns one of several values. It returns the index of the added row in dt, or 0 when a
    ''' check fails or the user cancels. It returns -1 when no price exists and the warning is
    ''' silenced or skipped, 1 after handing the item to an on-the-fly price form, or the
    ''' multiple-price form's modified row index. itemuuid takes precedence over mfgcode. item_qty
    ''' and itemprice are strings where empty means the database value is used. serviceChargesAdded
    ''' marks the internal re-entry that re-appends the service charge.
    ''' </summary>
    Public Function addItemByMfgCode_tbl(ByRef dt As DataTable, ByVal mfgcode As String, ByVal itemuuid As String, ByVal parentdtluuid As String, Optional ByVal item_qty As String = "", Optional ByVal itemprice As String = "", Optional ByVal appendRemark As String = "",
                                         Optional ByVal isSet As Boolean = False, Optional ByVal isComposite As Boolean = False, Optional ByVal forceNoGroup As Boolean = False, Optional ByVal forceSupressMultiplePrice As Boolean = False, Optional ByVal isSetMain As Boolean = False, Optional ByVal cancelForcePriceChangeFly As Boolean = False,
                                         Optional serialNo As String = "",
                                         Optional serialNouuid As String = "", Optional ByVal forceItemQty As Boolean = False, Optional ByVal specPriceuuid As String = "", Optional ByVal updateColumn As Boolean = False, Optional serviceChargesAdded As Boolean = False, Optional weightQty As Double = 0.0) As Integer

        ' Once a receipt number is shown and its box is disabled, the order counts as placed, and
        ' the disable-modify permission stops any item from being added to it.
        If getPOSfrm.txtReceiptNo.Text <> "" And getPOSfrm.txtReceiptNo.Enabled = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_modify_order) Then
            Dim frm As New frmTopMsgBox
            frm.showOKMsg("You do not have permission to edit orders that have been placed")
            Return 0
        End If

        'close 2 transaction
        pos_cls.close2ndTransWindow = True

        Dim item_dr As ixlavel.item_tag
        Dim sold As Double
        Dim mfgflag As Boolean
        Dim availableCount As Integer
        Dim ckedCont As Boolean

        ' In kiosk mode with contact ordering on, an item cannot be added until a contact is
        ' chosen in leContacts.
        If WELSALIXAdmin3x.varOrderKioskCustomer And frmPOS25x.leContacts.EditValue = "" And WELSALIXAdmin3x.varWELSALIXModule = ixlavel.clsAdmin3x.welsalixModule.Kiosk Then
            frmTopMsgBox.showOKMsg("Please select contact first")
            Return 0
        End If


        ' These shared fields are filled by the on-the-fly quantity dialog further down, so they
        ' are reset first to keep a value from an earlier call from leaking into this one.
        forceQty = False
        onChangeFlyQtyValue = 0


        mfgflag = False
        ' A scanned code without a uuid may match several items, and the picker lets the user
        ' choose one. If the picker closes without a choice, itemuuid stays empty and the lookup
        ' below falls back to the code itself.
        If itemuuid = "" And mfgcode <> "" Then
            Dim countMatchedCode As Integer = inventory3x_cls.getItemCountviaMfgCode(mfgcode)
            If countMatchedCode > 1 Then
                frmMatchedMfgCode.mfgcode = mfgcode
                frmMatchedMfgCode.selectedItemuuid = ""
                frmMatchedMfgCode.ShowDialog()
                If frmMatchedMfgCode.selectedItemuuid <> "" Then
                    itemuuid = frmMatchedMfgCode.selectedItemuuid
                End If
            End If
        End If
        Dim itemSpec = ""
        If Not itemuuid = "" Then
            ' Single quotes are doubled so the uuid fits inside the SQL string literal. itemSpec
            ' is the item filter shared by the tier subquery and the main price query.
            itemSpec = " AND i.itemuuid='" & Replace(itemuuid, "'", "''") & "' "
        Else
            itemSpec = " AND i.mfgcode='" & Replace(mfgcode, "'", "''") & "' "
            ' Only reached without a uuid, so the item tag and every later uuid-based lookup use
            ' the uuid resolved from the code.
            itemuuid = inventory3x_cls.getItemUUIDviaMfgCode(mfgcode)
        End If
        ' item_dr carries the item's limits, flags and pricing settings used by every check below.
        ' The parent detail uuid is recorded on it before the parent row is searched for.
        item_dr = invItem_dll.getItemTag(itemuuid, False, "", False, "")
        item_dr.pos_parentdtluuid = parentdtluuid

        ' counter ends as the zero-based index of the parent row in POStbl. When no row matches,
        ' pdRow stays Nothing and the counter is not used.
        Dim counter As Integer = -1
        Dim pdRow As DataRow = Nothing
        If Not parentdtluuid = "" Then
            For Each row As DataRow In frmPOS25x.POStbl.Rows
                counter += 1
                If row("posdetailuuid") = parentdtluuid Then
                    pdRow = row
                    Exit For
                End If
            Next
        End If

        If Not pdRow Is Nothing Then
            item_dr.pos_parent_itemuuid = pdRow.Item("itemuuid")
            item_dr.pos_parentdtluuid = pdRow.Item("posdetailuuid")
            item_dr.pos_parentdtl_index = counter
        End If

        ' An empty or zero quantity defaults to the item's own qty when that is positive,
        ' otherwise to 1. For example, an item tag qty of 6 turns an empty item_qty into "6".
        If item_qty = "" Or Val(item_qty) = 0 Then
            If item_dr.qty > 0 Then
                item_qty = item_dr.qty.ToString
            Else
                item_qty = "1"
            End If
        End If

        If Not itemuuid Is Nothing Then
            ' Lifetime limit: the contact's past purchases plus the quantity already on this
            ' receipt plus the new quantity must not exceed the limit. For example, 4 bought
            ' before, 1 on the receipt and 1 more against a limit of 5 totals 6, so the item is
            ' refused.
            If dic_itemuuid_life_time_qty.ContainsKey(itemuuid) Then
                Dim cc As String = frmPOS25x.leContacts.EditValue
                If cc <> "" Then
                    Dim totalPuchaseInCurrentitem As Double = getCustomerPurchaseHistorySum(cc, itemuuid) + getItemCountFromPOSByitemuuid(itemuuid) + Val(item_qty)
                    Dim limitAllowed As Double = dic_itemuuid_life_time_qty.Item(itemuuid)
                    If totalPuchaseInCurrentitem > limitAllowed Then

                        Dim frm As New frmTopMsgBox
                        frm.showMsg("Life time quantity reached (Limit: " & limitAllowed.ToString & ").", True, "Ok", True, "", False, "", False, 1300, False, True)
                        Return 0
                    End If
                Else
                    ' Without a contact the purchase history cannot be summed, so an item with a
                    ' lifetime limit is refused rather than added unchecked.
                    Dim frm As New frmTopMsgBox
                    frm.showMsg("Please select contact first for item with limited life time quantity.", True, "Ok", True, "", False, "", False, 1300, False, True)
                    Return 0
                End If
            End If

            ' The daily limit works the same way but counts only today's purchase history. A
            ' daily_qty of zero or less means no daily limit is checked.
            If item_dr.daily_qty > 0 Then
                Dim cc As String = frmPOS25x.leContacts.EditValue
                If cc <> "" Then
                    Dim totalPuchaseInCurrentitem As Double = getCustomerPurchaseHistorySumToday(cc, itemuuid) + getItemCountFromPOSByitemuuid(itemuuid) + Val(item_qty)
                    Dim limitAllowed As Double = item_dr.daily_qty
                    If totalPuchaseInCurrentitem > limitAllowed Then

                        Dim frm As New frmTopMsgBox
                        frm.showMsg("Daily quantity reached (Limit: " & limitAllowed.ToString & ").", True, "Ok", True, "", False, "", False, 1300, False, True)
                        Return 0

                    End If
                Else
                    Dim frm As New frmTopMsgBox
                    frm.showMsg("Please select contact first for item with limited daily quantity.", True, "Ok", True, "", False, "", False, 1300, False, True)
                    Return 0
                End If
            End If
        End If

        'get price
        ckedCont = Not inventory3x_cls.isOldPriceFormatExist(itemuuid)
        'new price scheme logic start here
        If Not specPriceuuid = "" And (ckedCont = False Or WELSALIXAdmin3x.varForceSelectedPriceForNewPriceScheme = True) Then
            ' A requested price row replaces the item filter with a priceuuid filter, while the
            ' separate itemprice.itemuuid clause still pins the item in every query. This applies
            ' under the old price format, or under the new one only when the setting forces the
            ' selected price. ckedCont is true when isOldPriceFormatExist reports no old-format
            ' price.
            itemSpec = " AND itemprice.priceuuid='" & Replace(specPriceuuid, "'", "''") & "' "
        End If

        ' Under the new scheme, a non-zero price passed in while barcode price is forced turns on
        ' mfgflag. That flag later drops the tier subquery, skips tier and discount pricing, and
        ' keeps the supplied price.
        If ckedCont = True And itemprice <> "" And Val(itemprice) <> 0 And WELSALIXAdmin3x.varForceBarcodePrice = True Then
            mfgflag = True
        End If
        ' Both commands come from getCmd. sql_ce runs the price queries, and sql_server is opened
        ' only for the offer lookup.
        Dim sql_ce As SqlCommand = getCmd()
        Dim sql_server As SqlCommand = getCmd()

        ' This first count only feeds the discount quantity limit check, which a disc_qty_limit of
        ' -1 disables. Going past the limit suppresses tier pricing and the multiple-price dialog.
        sold = countSameItemQty_tbl(itemuuid, frmPOS25x.POStbl, 0, True) '03 jul 2023 set iscount = true
        If sold > item_dr.disc_qty_limit And item_dr.disc_qty_limit > -1 Then
            mfgflag = True
            forceSupressMultiplePrice = True
        End If

        sql_ce.Connection.Open()
        Dim serialNoSel As String = ""
        Dim serialNouuidSel As String = ""

        ' A serial passed by the caller is used as is. Otherwise a serial-controlled item asks for
        ' one, and the item is not added without it.
        If Not serialNouuid = "" Then
            serialNoSel = serialNo
            serialNouuidSel = serialNouuid
        ElseIf item_dr.serial_ctrl = 1 Then
            If item_dr.serialCtrlonline_enable = 1 Then
                MsgBox("No internet is found for serial verification, please use offline serial mode.")
                If inventory3x_cls.online = True And internet = False Then
                    MsgBox("No internet is found for serial verification, please use offline serial mode.")
                End If
            Else
                ' The serial form is reset and positioned before it is shown modally. Its serialNo
                ' and serialUUID are read back once it closes, and an empty serialNo means no
                ' serial was picked.
                frmSerial3x.current_uuidCellcol = 0
                frmSerial3x.current_uuidCellrow = 0
                frmSerial3x.currentCellcol = 0
                frmSerial3x.currentCellrow = 0
                frmSerial3x.itemuuid = itemuuid
                frmSerial3x.Location = New Point(getPOSfrm.Location.X, 200)
                frmSerial3x.serialNo = ""
                frmSerial3x.serialUUID = ""
                frmSerial3x.ShowDialog()
                serialNoSel = frmSerial3x.serialNo
                serialNouuidSel = frmSerial3x.serialUUID
            End If
            If serialNoSel = "" Then
                'must select serial first
                Return 0
            End If
        End If

        ' Price rows are restricted by membership. A contact with a membership category sees rows
        ' for that category or for all categories. Anonymous sales and contacts not counted as
        ' members see rows with no category or for all categories.
        Dim adminMemCatuuid As String = ""
        If frmPOS25x.leContacts.EditValue <> "" Then
            adminMemCatuuid = contact_dll.getMemCatuuidViaCustomeruuid(frmPOS25x.leContacts.EditValue)
            Dim dontCheck As Boolean = True
            ' When expired memberships are excluded, isMember decides whether the contact's
            ' category still applies. Otherwise the category is used whenever one is found.
            If WELSALIXAdmin3x.varDisableMembershipPriceExpiredCust = True Then
                Dim cls As New ixlavel.Contacts(WELSALIX3x, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc)
                dontCheck = cls.isMember(frmPOS25x.leContacts.EditValue)
            End If

            If Not adminMemCatuuid = "" And dontCheck = True Then
                itemSpec = itemSpec & " AND (itemprice.membership_category_uuid = '" & Replace(adminMemCatuuid, "'", "''") & "' or itemprice.allcategory=1) "
            Else
                itemSpec = itemSpec & " and ((itemprice.membership_category_uuid='' or itemprice.membership_category_uuid is null) or itemprice.allcategory = '1')"
            End If
        Else
            itemSpec = itemSpec & " and ((itemprice.membership_category_uuid='' or itemprice.membership_category_uuid is null) or itemprice.allcategory = '1')"
        End If


        Dim variablex As String = ""
        ' variablex is read after the call. When it holds a value and no specific price was
        ' requested, remarkContact pins both queries to that priceuuid.
        availableCount = inventory3x_cls.getAvailablePriceCount(itemuuid, frmPOS25x.POStbl, frmPOS25x.leContacts.EditValue, variablex)

        ' When there is no usable price, the matching warning is shown unless the user has
        ' silenced it, and ticking the box saves that setting at once. A silenced warning, or an
        ' empty itemuuid, makes the function return -1 instead of 0.
        If availableCount <= 0 Then
            If frmPOS25x.leContacts.EditValue = "" Then
                If WELSALIXAdmin3x.varNeverShowMsgNoPriceAnonymous = False And itemuuid <> "" Then
                    Dim msg = New frmTopMsgBox
                    msg.Label1.Text = "No price available for anonymous"
                    msg.Label1.Visible = True
                    msg.Timer_autooff.Enabled = False
                    msg.Button1.Visible = True
                    msg.Button1.Text = "Ok"
                    msg.chkBox1.Visible = True
                    msg.chkBox1.Text = "Do not show this message again"
                    msg.ShowDialog()
                    If msg.chkBox1.Checked = True Then
                        WELSALIXAdmin3x.varNeverShowMsgNoPriceAnonymous = True
                        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
                    End If
                    Return 0
                End If
            ElseIf WELSALIXAdmin3x.varNeverShowMsgNoPriceContact = False And itemuuid <> "" Then
                Dim msg = New frmTopMsgBox
                msg.Label1.Text = "No price available for this contact"
                msg.Label1.Visible = True
                msg.Timer_autooff.Enabled = False
                msg.Button1.Visible = True
                msg.Button1.Text = "Ok"
                msg.chkBox1.Visible = True
                msg.chkBox1.Text = "Do not show this message again"
                msg.ShowDialog()
                If msg.chkBox1.Checked = True Then
                    WELSALIXAdmin3x.varNeverShowMsgNoPriceContact = True
                    WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
                End If
                Return 0
            End If

            Return -1
        End If

        Dim remarkContact = ""
        If Not variablex = "" And specPriceuuid = "" Then
            remarkContact = remarkContact & " and itemprice.priceuuid = '" & Replace(variablex, "'", "''") & "' "
        End If
        ' Both timestamps use the same layouts as CONVERT styles 20 and 108 in the queries, so
        ' comparing the text of dates and times orders them correctly.
        Dim currDateTimeStr2 = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
        Dim currTimeStr2 = Date.Now.ToString("HH:mm:ss")
        ' The main query is ordered by sequence, code and tier qty. Only the first row read sets
        ' the price, so this order decides which price row wins.
        Dim qtyOrder = " order by i.pos_sequence, i.itemcode, qty "

        ' When the quantity of the focused row is being edited, its qty is zeroed so the recount
        ' below does not include the row's previous quantity.
        If updateColumn = True Then
            Dim focusedHandle = getPOSfrm.gvPOS.FocusedRowHandle
            Dim dr As DataRow = getPOSfrm.POStbl.Rows.Item(focusedHandle)
            dr("qty") = 0
        End If

        ' sold is now the receipt quantity of this item including item_qty. It drives the
        ' per-receipt limit, the tier subquery and the tier pricing below. A qty_limit of -1 means
        ' no limit.
        sold = countSameItemQty_tbl(itemuuid, frmPOS25x.POStbl, item_qty, False)

        If sold > item_dr.qty_limit And item_dr.qty_limit <> -1 Then
            frmTopMsgBox.showOKMsg("Limit " + item_dr.qty_limit.ToString + " qty for a single receipt.")
            Return 0
        End If

        'limit purchase qty by item category 31 may 2025
        If dic_cateuuid_purchase_limit.ContainsKey(item_dr.pos_categoryuuid) Then
            ' The category limit compares the quantity of the item's category and subcategory on
            ' the receipt, plus the new quantity, with the configured limit.
            Dim limitQty As Double = dic_cateuuid_purchase_limit.Item(item_dr.pos_categoryuuid)
            Dim countQty As Double = countItemSameCategoryAndSubCategory_tbl(item_dr.pos_categoryuuid, frmPOS25x.POStbl, item_qty)
            If countQty > limitQty Then
                'qty limit reached
                WelsalixOnline.clsTopMostMessageBox.Show("", "Limit " + limitQty.ToString + " category qty for a single receipt.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return 0
            End If
        End If


        Dim joinQty As String = ""
        Dim specQty As String = ""
        ' Among price rows with qty at most sold, the subquery takes the smallest "sold minus tier
        ' qty" that is not negative. For fixed tiers, where qty equals qtyto, it uses the
        ' remainder of sold over qty when that is positive. specQty then keeps the tier whose qty
        ' equals sold minus that minimum. With tiers of 1 and 3 and sold 6, tier 3 leaves
        ' remainder 0 so gives 6-3=3, and tier 1 gives 5. The minimum is 3, and 6-3=3 selects the
        ' 3-unit tier.
        If ckedCont Then
            ' A price row qualifies when any one of these holds: now lies between effective_fr and
            ' effective_to (a null bound counts as now), the time of day lies between time_from
            ' and time_to, both dates are empty, or both dates fall in a year before 2010. Rows
            ' with offline 3, a pos_sequence of -2, or an Inactive item are excluded.
            joinQty = ", (select min(case when ((case when (" & sold & ">itemprice.qty AND itemprice.qty = itemprice.qtyto and (" & sold & "-CAST((floor(" & sold & " / itemprice.qty)) as int )*itemprice.qty) > 0) then (" & sold & "-CAST((floor(" & sold & " / itemprice.qty)) as int )*itemprice.qty) else  " & sold & " end)-itemprice.qty) >= 0 then (" & sold & "-itemprice.qty) end) as closingQty From itemprice Left Join inventoryitem i On itemprice.itemuuid = i.itemuuid Where i.companyid = " & WELSALIX3x.companyid _
                                          & itemSpec & "AND itemprice.itemuuid='" & Replace(itemuuid, "'", "''") & "' And (itemprice.locuuid = '" & Replace(WELSALIX3x.locuuid, "'", "''") & "' or itemprice.allbranch=1) " _
                                          & " and (( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & currDateTimeStr2 & "'), 20)<= '" & currDateTimeStr2 & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & currDateTimeStr2 & "'), 20) >='" & currDateTimeStr2 & "') " _
                                          & " or ( CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & currTimeStr2 & "'), 108)<= '" & currTimeStr2 & "' and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & currTimeStr2 & "'), 108) >='" & currTimeStr2 & "' and itemprice.time_from is not null) or ((itemprice.effective_fr='' or itemprice.effective_fr is null) and (itemprice.effective_to='' or itemprice.effective_to is null)) " _
                                          & " or (DATEPART(year, itemprice.effective_fr) < '2010' and DATEPART(year, itemprice.effective_to) < '2010')) " _
                                          & "and i.pos_sequence !='-2' and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) and (min_qty >= -1 or min_qty is null) and qty <= " & sold & " and (i.status <> 'Inactive' or i.status is null) " & remarkContact & ") min_qty_unit " & vbNewLine
            ' The fragment is passed through t_my_select and kept in that form, which is the exact
            ' text later cut out of the command with Replace.
            joinQty = tsql_mysql.t_my_select(joinQty)
            specQty = " and (cast((" & sold & "-min_qty_unit.closingQty) AS DEC(12,3))) = itemprice.qty " & vbNewLine

        Else
            ' The old price format works the same way with min_qty in place of qty and without the
            ' qtyto test. For example, sold 7 with min_qty 3 leaves remainder 1, and 1-3 is
            ' negative, so that row gives no closing quantity.
            joinQty = ", (select min(case when ((case when (" & sold & ">itemprice.min_qty AND itemprice.min_qty > 0 and (" & sold & "-CAST((floor(" & sold & " / itemprice.min_qty)) as int )*itemprice.min_qty) > 0) then (" & sold & "-CAST((floor(" & sold & " / itemprice.min_qty)) as int )*itemprice.min_qty) else  " & sold & " end)-itemprice.min_qty) >= 0 then (" & sold & "-itemprice.min_qty) end) as closingQty From itemprice Left Join inventoryitem i On itemprice.itemuuid = i.itemuuid Where i.companyid = " & WELSALIX3x.companyid _
                                          & itemSpec & "AND itemprice.itemuuid='" & Replace(itemuuid, "'", "''") & "' And (itemprice.locuuid = '" & Replace(WELSALIX3x.locuuid, "'", "''") & "' or itemprice.allbranch=1) " _
                                          & " and (( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & currDateTimeStr2 & "'), 20)<= '" & currDateTimeStr2 & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & currDateTimeStr2 & "'), 20) >='" & currDateTimeStr2 & "' ) " _
                                          & " or ( CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & currTimeStr2 & "'), 108)<= '" & currTimeStr2 & "' and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & currTimeStr2 & "'), 108) >='" & currTimeStr2 & "' and itemprice.time_from is not null) or ((itemprice.effective_fr='' or itemprice.effective_fr is null) and (itemprice.effective_to='' or itemprice.effective_to is null))" _
                                          & " or (DATEPART(year, itemprice.effective_fr) < '2010' and DATEPART(year, itemprice.effective_to) < '2010')) " _
                                          & "and i.pos_sequence !='-2' and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) and (min_qty >= -1  or min_qty is null) and qty <= " & sold & " and (i.status <> 'Inactive' or i.status is null) " & remarkContact & ") min_qty_unit " & vbNewLine
            joinQty = tsql_mysql.t_my_select(joinQty)
            specQty = " and (cast((" & sold & "-min_qty_unit.closingQty) AS DEC(12,3))) = itemprice.min_qty " & vbNewLine
        End If

        ' effective_weekdays holds day numbers. A row applies when the column is empty or contains
        ' the number that returnEnumeratedWeek gives for today.
        Dim day2 As String = Date.Now.DayOfWeek.ToString()
        Dim dayNo As String = pos_cls.returnEnumeratedWeek(day2).ToString()

        sql_ce.CommandText = "Select i.itemcode,i.mfgcode, i.itemuuid,i.categoryuuid,i.companyid,'' as locname,itemprice.locuuid,itemprice.price,itemprice.selling_unit as unituuid, CONVERT(nvarchar(50), itemprice.effective_fr, 20) as fr,CONVERT(nvarchar(50), itemprice.effective_to, 20) as to2, itemprice.priceuuid, itemprice.membership_category_uuid,itemprice.allcategory, DATEPART(year, itemprice.effective_fr) as fr_year, coalesce(must_change_price, 0) as must_change_price, coalesce(must_change_qty, 0) as must_change_qty, i.tax_code, i.tax_type, i.tax_enabled, i.tax_amount, coalesce(itemprice.qty, 1) as qty, coalesce(min_qty, 0) as min_qty, qtyto,up_net, coalesce(inv_imagepath, '') as inv_imagepath, i.itemdesc, coalesce(discount, 0) as discount, coalesce(discounttype, '') as discounttype, up_net, i.nickname, coalesce(itemprice.price_title,'') as price_title From itemprice Left Join inventoryitem i On itemprice.itemuuid = i.itemuuid " _
        & joinQty _
        & "Where i.companyid = " & WELSALIX3x.companyid _
      & itemSpec & "AND itemprice.itemuuid='" & Replace(itemuuid, "'", "''") & "' And (itemprice.locuuid = '" & Replace(WELSALIX3x.locuuid, "'", "''") & "' or itemprice.allbranch=1) " _
                                          & " and (( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & currDateTimeStr2 & "'), 20)<= '" & currDateTimeStr2 & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & currDateTimeStr2 & "'), 20) >='" & currDateTimeStr2 & "') " _
                                          & " or ( CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & currTimeStr2 & "'), 108)<= '" & currTimeStr2 & "' and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & currTimeStr2 & "'), 108) >='" & currTimeStr2 & "' and itemprice.time_from is not null) or ((itemprice.effective_fr='' or itemprice.effective_fr is null) and (itemprice.effective_to='' or itemprice.effective_to is null))" _
                                          & " or (DATEPART(year, itemprice.effective_fr) < '2010' and DATEPART(year, itemprice.effective_to) < '2010')) " _
      & "and i.pos_sequence !='-2' and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) and (min_qty >= -1  or min_qty is null) and (i.status <> 'Inactive' or i.status is null)" _
    & " and (effective_weekdays is null or effective_weekdays = '' or effective_weekdays like '%" & dayNo & "%') " & specQty & "  " & remarkContact

        sql_ce.CommandText = tsql_mysql.t_my_select(sql_ce.CommandText) & qtyOrder

        ' When no row fits the tier filter, or mfgflag is set, the same fragments are removed. The
        ' query then runs over all qualifying price rows ordered by itemprice.qty, so the smallest
        ' tier is read first.
        If getHasRow(sql_ce.CommandText) = False Or mfgflag = True Then
            sql_ce.CommandText = sql_ce.CommandText.Replace(joinQty, "").Replace(specQty, "").Replace(qtyOrder, "")
            sql_ce.CommandText = sql_ce.CommandText & " order by itemprice.qty"
        End If

        Dim rdr_ce As SqlDataReader
        Dim rdr_price As SqlDataReader

        rdr_ce = sql_ce.ExecuteReader

        Try
            If rdr_ce Is Nothing Then
                sql_ce.Connection.Close()
                If mfgcode <> "" Then
                    cleartxtmfg()
                End If
                Return 0
            End If
        Catch ex As Exception
        End Try

        Dim itemName As String = ""
        Dim itemcode As String = ""
        Dim createdbyuuid_item As String = ""
        Dim rowpos As Integer = 0
        Dim pp As Double = 0
        Dim unituuid As String = ""
        Dim priceuuid As String = ""

        Dim mustchangeprice As Integer = 0
        Dim mustchangeqty As Integer = 0
        Dim categoryuuid As String = ""
        Dim itemimgpath As String = ""
        Dim itemdesc As String = ""
        Dim itemnickname As String = ""

        Dim discount As String = "0"
        Dim percentage As String = "0"
        Dim qtyOffer As Double = 0
        Dim qtyoffertoOffer As Double = 0
        Dim qtyotoperty As Double = 0
        Dim minQtyProperty As Double = 0
        Dim up_net As Double = 0

        Dim perpiece_pp As Double = 0
        Dim perpiece_ONP As Double = 0
        Dim surely_default As Boolean = False


        Dim discount_qty As Double
        Dim discounttype As String


        Dim price_title As String = ""
        Dim price As String

        ' Only the first row is read into the fields. The GoTo leaves the loop after one pass, and
        ' the loop below counts the remaining rows, so rowpos ends as the number of matching price
        ' rows.
        While rdr_ce.Read

            itemuuid = rdr_ce.Item("itemuuid").ToString
            itemcode = rdr_ce.Item("itemcode")
            pp = Val(rdr_ce.Item("price"))
            itemName = rdr_ce.Item("itemcode").ToString

            createdbyuuid_item = rdr_ce.Item("locuuid").ToString
            priceuuid = rdr_ce.Item("priceuuid").ToString

            qtyOffer = CDbl(rdr_ce.Item("qty"))
            qtyoffertoOffer = CDbl(rdr_ce.Item("qty"))
            qtyotoperty = CDbl(rdr_ce.Item("qtyto"))
            minQtyProperty = CDbl(rdr_ce.Item("min_qty"))

            ' A null up_net means there is no net price, so it takes the list price and yields no
            ' discount.
            up_net = CDbl(If(IsDBNull(rdr_ce.Item("up_net")), pp, rdr_ce.Item("up_net")))
            discount_qty = Val(rdr_ce.Item("discount").ToString)
            discounttype = rdr_ce.Item("discounttype").ToString

            ' surely_default records whether this row is the item's default price for its tier
            ' qty. It decides below whether an edited row opens the multiple-price dialog or keeps
            ' its current price.
            surely_default = inventory3x_cls.isDefaultPrice(itemuuid, qtyOffer)
            price_title = rdr_ce.Item("price_title")

            If Not IsDBNull(rdr_ce.Item("unituuid").ToString) Then
                unituuid = rdr_ce.Item("unituuid").ToString
            End If
            mustchangeprice = rdr_ce.Item("must_change_price").ToString
            mustchangeqty = rdr_ce.Item("must_change_qty").ToString

            categoryuuid = rdr_ce.Item("categoryuuid").ToString
            ' Under the old format, unless the quantity is forced, the row's qty becomes the
            ' quantity to add. Items inside a set keep the caller's quantity.
            If forceItemQty = False And ckedCont = False Then
                item_qty = If(Not isSet, rdr_ce.Item("qty").ToString, item_qty)
            End If

            itemimgpath = rdr_ce.Item("inv_imagepath").ToString
            itemdesc = rdr_ce.Item("itemdesc").ToString
            itemnickname = rdr_ce.Item("nickname").ToString

            ' Tier prices cover the whole bundle, so the per-piece values divide by the tier qty.
            ' For example, price 9 for qty 3 gives 3 each. A qty of 0 or 1 keeps the price as it
            ' is.
            If qtyoffertoOffer <> 1 And qtyoffertoOffer <> 0 Then
                perpiece_pp = pp / qtyoffertoOffer
                perpiece_ONP = up_net / qtyoffertoOffer
            Else
                perpiece_pp = pp
                perpiece_ONP = up_net
            End If

            ' A supplied price within the permitted deviation of the per-piece price is snapped to
            ' it. For example, 9.98 against 10 with a deviation of 0.05 becomes 10.
            If itemprice <> "" Then
                If Val(itemprice) >= perpiece_pp - WELSALIXAdmin3x.varPermissiblePriceDeviation And Val(itemprice) <= perpiece_pp + WELSALIXAdmin3x.varPermissiblePriceDeviation Then
                    itemprice = perpiece_pp
                End If
            End If

            ' A discount is kept when a contact-specific price was found, or when the net price is
            ' below the list price. For example, per-piece 10 and net 8 give discount 2 and
            ' percentage 20. mfgflag skips this, so a forced price carries no discount.
            If (Not variablex = "" Or (pp - Val(up_net) > 0 And (up_net > 0 Or (discounttype = "Percentage" And discount_qty = 100)))) And mfgflag = False Then
                discount = (perpiece_pp - perpiece_ONP).ToString
                If perpiece_pp = 0 Then
                    percentage = 0
                Else
                    percentage = ((discount / perpiece_pp) * 100).ToString
                End If
            End If
            rowpos += 1
            GoTo jumphere
        End While
jumphere:
        While rdr_ce.Read
            rowpos += 1
        End While

        ' A must-change price opens the on-the-fly form for this price row unless that is
        ' cancelled, forbidden, or an existing row is being edited. The form takes over adding the
        ' item, so this function returns 1 without adding a row.
        If mustchangeprice = 1 And cancelForcePriceChangeFly = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_edit_item_on_the_fly) = False And updateColumn = False Then
            Dim item As clsInventory3x.item
            item = inventory3x_cls.getItemViaUUID(itemuuid, priceuuid, False)
            If WELSALIXAdmin3x.varItemOnTheFlyPrice = True Then
                frmItemOnTheFlyPrice.selectedItemPriceuuid = priceuuid
                frmItemOnTheFlyPrice.item = item
                If frmItemOnTheFlyPrice.Visible = False Then
                    frmItemOnTheFlyPrice.ShowDialog()
                End If
            Else
                frmItemOnTheFly.selectedItemPriceuuid = priceuuid
                frmItemOnTheFly.item = item
                If frmItemOnTheFly.Visible = False Then
                    frmItemOnTheFly.ShowDialog()
                End If
            End If

            rdr_ce.Close()
            sql_ce.Connection.Close()

            Return 1

        End If
        'check mustchangeqty
        If mustchangeqty = 1 And updateColumn = False And forceItemQty = False Then
            frmChangePrice3x.isOnflyChangeQty = True
            frmChangePrice3x.oriQty = item_qty
            frmChangePrice3x.currUnituuid = unituuid
            frmChangePrice3x.currentItemuuid = itemuuid

            frmChangePrice3x.gbochange.Text = "On Fly Change Quantity"
            frmChangePrice3x.Text = "On Fly Change Quantity"
            frmChangePrice3x.currentCellrow = -1
            frmChangePrice3x.ShowDialog()
            If forceQty = False Then
                sql_ce.Connection.Close()
                sql_server.Connection.Close()

                Return 0
            Else
                forceItemQty = forceQty
                If Not onChangeFlyQtyValuePrice = "" Then
                    If Val(onChangeFlyQtyValue) > 0 Then
                        itemprice = onChangeFlyQtyValuePrice
                    Else
                        itemprice = Val(onChangeFlyQtyValuePrice) * -1
                    End If

                    mfgflag = True
                End If

                If onChangeFlyQtyValue <> 0 Then
                    item_qty = onChangeFlyQtyValue
                End If
            End If
        Else
            ' Without a quantity dialog, a weight passed in replaces the quantity.
            If weightQty > 0 Then
                item_qty = weightQty
            End If
        End If

        ' The multiple-price dialog is offered one at a time, guarded by frmmultipleitemOpened. It
        ' is not offered when price choice is suppressed, or when an edited row already holds its
        ' default price.
        If forceSupressMultiplePrice = False And frmmultipleitemOpened = False And (updateColumn = False Or (ckedCont = True And surely_default = False)) Then

            frmmultipleitemOpened = True

            Dim countItemPurchaseHistory As Integer = 0
            If WELSALIXAdmin3x.varCustomerPriceHistory = True Then
                countItemPurchaseHistory = getCustomerPurchaseHistoryCount(frmPOS25x.leContacts.EditValue, itemuuid)
            End If

            frmmultipleitem3x.custuuid = frmPOS25x.leContacts.EditValue
            frmmultipleitem3x.countItemPurchaseHistory = countItemPurchaseHistory
            frmmultipleitem3x.serialNo = serialNoSel
            frmmultipleitem3x.serialNouuid = serialNouuidSel

            ' With two or more price rows, or past purchases to show, the dialog takes over and
            ' its modified row index is returned. The set flags are cleared afterwards so the next
            ' call starts fresh.
            If rowpos >= 2 Or countItemPurchaseHistory > 0 Then
                frmmultipleitem3x.populateMultipleItemViaItemUUID(itemuuid)
                If countItemPurchaseHistory > 0 Then
                    frmmultipleitem3x.populateCustomerItemPurchaseHistory(frmPOS25x.leContacts.EditValue, itemuuid)
                End If

                frmmultipleitem3x.isSet = isSet
                frmmultipleitem3x.isSetMain = isSetMain
                frmmultipleitem3x.ShowDialog()
                frmmultipleitem3x.isSet = False
                frmmultipleitem3x.isSetMain = False
                rdr_ce.Close()
                sql_ce.Connection.Close()
                frmmultipleitemOpened = False
                Return frmmultipleitem3x.rowModifiedIdx
            End If

            frmmultipleitemOpened = False
        ElseIf updateColumn = True And ckedCont = True And surely_default = True Then
            Dim focusedHandle = getPOSfrm.gvPOS.FocusedRowHandle
            Dim dr As DataRow = getPOSfrm.POStbl.Rows.Item(focusedHandle)
            itemprice = dr("price")
        End If

        ' Stock is checked with the final quantity. A failure sets outOfStock for the caller and
        ' adds nothing.
        If physicalcheckstock(itemuuid, item_dr.physicalcheck, frmPOS25x.itemArr2, frmPOS25x.tempitemArr, frmPOS25x.k, Val(item_qty), 0) = False Then

            If mfgcode <> "" Then
                cleartxtmfg()
            End If
            rdr_ce.Close()
            sql_ce.Connection.Close()
            outOfStock = True
            Return 0
        End If

        'insert here on 25 nov 2024
        Dim valuePriceDeviation As Double = 0.0
        ' valuePriceDeviation is the unit price to use: the supplied price when given, otherwise
        ' the row's list price. The offer lookup below may overwrite it.
        If Not itemprice = "" Then
            valuePriceDeviation = Val(itemprice)
        Else
            valuePriceDeviation = pp
        End If
        'end here


        If updateColumn = True And CDbl(item_qty) < qtyOffer Then
            ' Reducing an edited row below the tier qty, for example 2 units on a 3-unit tier,
            ' only stores the quantity and clears the remark and discounts. No new row is added,
            ' and 0 is returned.
            Dim focusedHandle = getPOSfrm.gvPOS.FocusedRowHandle
            Dim dr As DataRow = getPOSfrm.POStbl.Rows.Item(focusedHandle)
            dr("qty") = item_qty
            dr("remark") = ""
            dr("disc") = Val("0").ToString(WELSALIXAdmin3x.setDecimal)
            dr("percentage") = Val("0").ToString(WELSALIXAdmin3x.setDecimal)
            dr("disc_ori_value") = "0"
            dr("disc_ori_percent") = "0"
            sql_ce.Connection.Close()
            sql_server.Connection.Close()
            Return 0
        Else

            ' price starts as the unit price formatted to the configured decimals. The branches
            ' below turn it into a line total or a new unit price.
            price = (valuePriceDeviation).ToString(WELSALIXAdmin3x.setDecimal)

            Dim remark As String

            If itemprice <> "" And forceItemQty = True Then
                'amend to multiply - 5 jun 2025
                price = (Val(price) * Val(item_qty)).ToString
            ElseIf forceItemQty = True Or weightQty > 0 Then
                ' For a forced or weighed quantity on a bundle tier, the per-piece price is used:
                ' 3 for 9 weighed at 2 gives 6. Otherwise the unit price is multiplied by the
                ' quantity.
                If qtyOffer > 1 Then
                    price = (Val(perpiece_pp) * Val(item_qty)).ToString
                Else
                    price = (Val(price) * Val(item_qty)).ToString
                End If
            End If

            'get remark
            remark = ""

            ' The price row's title becomes the remark unless price codes in remarks are disabled.
            If Not price_title = "" And WELSALIXAdmin3x.varDisableUsePriceCodeInRemark = False Then
                remark = price_title
            End If

            ' optionCheck is cleared only by the range-tier branch below.
            Dim optionCheck As Boolean = True

            ' Percentage pricing overrides the price row. 10 percent of a grand total of 200 gives
            ' 20, and 20 percent over a cost of 50 gives 60.
            If item_dr.price_type = "Percentage of Total" And item_dr.price_type_amount <> 0 Then
                price = frmPOS25x.posReceipt.grandTotal * item_dr.price_type_amount / 100
            ElseIf item_dr.price_type = "Percentage of Cost" And item_dr.price_type_amount <> 0 Then
                price = CDbl(item_dr.itemCost) + CDbl(item_dr.itemCost) * item_dr.price_type_amount / 100
            ElseIf ckedCont = False And mfgflag = False Then
                ' Under the old format, the quantity discount routine returns the unit price,
                ' which is multiplied by the quantity. A negative result keeps the price set
                ' above. The remark is then appended to appendRemark.
                Dim formula1 As String
                formula1 = pos_cls.getQtyDiscount_tbl(itemuuid, priceuuid, frmPOS25x.POStbl, adminMemCatuuid, remark, discount, percentage)
                If Val(formula1) >= 0 Then
                    price = CDbl(Val(formula1).ToString(WELSALIXAdmin3x.setDecimal)) * CDbl(item_qty)
                End If
                appendRemark = appendRemark & If(appendRemark <> "", vbNewLine, "") & remark
            ElseIf ckedCont = True And mfgflag = False Then
                remark = appendRemark & If(appendRemark <> "", vbNewLine, "") & remark
                ' A qtyto of -1 marks an open-ended tier. Once sold reaches the tier qty, every
                ' matching row of this item is repriced to the per-piece price and discount, and
                ' its option prices are added again.
                If qtyotoperty = -1 Then
                    If sold >= qtyoffertoOffer Then
                        price = (perpiece_pp * Val(item_qty)).ToString
                        For rowIdx As Integer = 0 To getPOSfrm.POStbl.Rows.Count - 1
                            Dim posRow As DataRow = getPOSfrm.POStbl.Rows(rowIdx)
                            If posRow("itemuuid") = itemuuid And qtyoffertoOffer > 1 And (posRow("setid") = 0 Or posRow("setid") = 3) Then
                                posRow("price") = perpiece_pp.ToString(WELSALIXAdmin3x.setDecimal)
                                posRow("priceuuid") = priceuuid
                                posRow("disc") = Val(discount).ToString(WELSALIXAdmin3x.setDecimal)
                                posRow("percentage") = Val(percentage).ToString(WELSALIXAdmin3x.setDecimal)
                                posRow("disc_ori_value") = discount
                                posRow("disc_ori_percent") = percentage
                                If CDbl(percentage) > 0 Then
                                    If remark = "" Then
                                        remark = "Discount for minimum quantity"
                                    End If
                                    posRow("remark") = appendSystemRemark(posRow("Remark"), remark)
                                End If
                                addOptionPrice_tbl(rowIdx)
                            End If
                        Next
                    End If
                ElseIf qtyoffertoOffer <= sold And sold <= qtyotoperty And qtyoffertoOffer < qtyotoperty Then
                    ' Range tier: one tier price covers any quantity from qty to qtyto, so it is
                    ' divided by sold. For example, 20 for 2 to 5 units with 4 sold gives 5 each,
                    ' written to every matching row.
                    optionCheck = False
                    If forceItemQty Then
                        perpiece_pp = pp
                    ElseIf sold < 1 Then
                        ' For a fraction, the digits after the point give the divisor and their
                        ' count gives the scale. For example, 0.25 gives 25 and 100, so the price
                        ' is in effect divided by 0.25.
                        Dim qtyParts() As String = sold.ToString.Split("."c)
                        Dim denominatorQty As Integer = CInt(Val(qtyParts(1)))
                        Dim decimalScale As Integer = 1
                        For digit As Integer = 1 To qtyParts(1).Length
                            decimalScale = decimalScale * 10
                        Next
                        perpiece_pp = pp / denominatorQty * decimalScale
                        perpiece_ONP = up_net / denominatorQty * decimalScale
                    Else
                        perpiece_pp = pp / sold
                    End If
                    price = perpiece_pp
                    For rowIdx As Integer = 0 To getPOSfrm.POStbl.Rows.Count - 1
                        Dim posRow As DataRow = getPOSfrm.POStbl.Rows(rowIdx)
                        If posRow("itemuuid") = itemuuid And (posRow("setid") = 0 Or posRow("setid") = 3) Then
                            posRow("price") = price
                            posRow("priceuuid") = priceuuid
                            If remark = "" Then
                                remark = "fix price"
                            End If
                            posRow("remark") = appendSystemRemark(posRow("Remark"), remark)
                            addOptionPrice_tbl(rowIdx)
                        End If
                    Next
                    ' When the quantity being added is exactly the tier qty, the line takes the
                    ' bundle total.
                    If CDbl(item_qty) = qtyOffer Then
                        price = Val(price) * qtyOffer
                    End If
                Else
                    ' Other cases price the line at per-piece times quantity. When sold is an
                    ' exact multiple of qtyto, such as 6 against 3, an offer linked to the price
                    ' row is looked up.
                    price = CDbl(perpiece_pp.ToString(WELSALIXAdmin3x.setDecimal)) * CDbl(item_qty)
                    If sold Mod qtyotoperty = 0 Then
                        sql_server.Connection.Open()
                        ' The offer's discounted price is computed in SQL from a percentage or a
                        ' fixed amount. An offer of 30 with 10 percent and offer qty 3 gives 27,
                        ' so 9 each against 10: a discount of 1 and 10 percent. The offer qty also
                        ' replaces the quantity to add.
                        sql_server.CommandText = "select *, CASE WHEN offerdiscounttype = 'Percentage' THEN offerprice - (offerprice * COALESCE(offerdiscount, 0) / 100) Else offerprice-COALESCE(offerdiscount, 0) end as price, offerprice as oriprice  from offeritem where itempriceuuid = @itempriceuuid and (offline != '3' or offline is null);"
                        sql_server.Parameters.Clear()
                        sql_server.Parameters.AddWithValue("@itempriceuuid", priceuuid)
                        rdr_price = sql_server.ExecuteReader
                        Dim offerFound As Boolean = False
                        While rdr_price.Read
                            item_qty = Val(rdr_price.Item("offerqty"))
                            If CDbl(item_qty) > 1 Then
                                valuePriceDeviation = CDbl((rdr_price.Item("price") / item_qty).ToString)
                                price = Val(rdr_price.Item("oriprice") / item_qty)
                            Else
                                valuePriceDeviation = CDbl(rdr_price.Item("price").ToString)
                                price = Val(rdr_price.Item("oriprice"))
                            End If
                            If remark = "" Then
                                remark = "Discount for minimum quantity"
                            End If
                            discount = (Val(price) - Val(valuePriceDeviation)).ToString
                            percentage = If(Val(discount) <> 0, Val(discount) / Val(price) * 100, 0).ToString
                            offerFound = True
                        End While
                        rdr_price.Close()
                        sql_server.Connection.Close()
                        ' Without an offer, matching rows are repriced to the per-piece price. In
                        ' group mode, when a row already uses this price row, only such rows are
                        ' repriced; otherwise, or when any row has options, every row of the item
                        ' is. Rows of the item under another price row and without options have
                        ' their quantities summed into mainRowIdx's row and are then removed.
                        If Not offerFound Then
                            Dim mainRowIdx As Integer = -1
                            Dim samePriceRowFound As Boolean = False
                            Dim mergedQty As Double = 0
                            Dim rowsToRemove As New ArrayList
                            If WELSALIXAdmin3x.varDtlGroup = ixlavel.clsAdmin3x.dtlGroup.Group Then
                                For rowIdx As Integer = 0 To getPOSfrm.POStbl.Rows.Count - 1
                                    Dim posRow As DataRow = getPOSfrm.POStbl.Rows(rowIdx)
                                    If Not samePriceRowFound And posRow("itemuuid") = itemuuid And posRow("priceuuid") = priceuuid And (posRow("setid") = 0 Or posRow("setid") = 3) Then
                                        samePriceRowFound = True
                                    End If
                                    If posRow("optionuuid") <> "" Then
                                        samePriceRowFound = False
                                        Exit For
                                    End If
                                Next
                            End If
                            For rowIdx As Integer = 0 To getPOSfrm.POStbl.Rows.Count - 1
                                Dim posRow As DataRow = getPOSfrm.POStbl.Rows(rowIdx)
                                If posRow("itemuuid") = itemuuid And (posRow("priceuuid") = priceuuid Or Not samePriceRowFound) And (posRow("setid") = 0 Or posRow("setid") = 3) Then
                                    mainRowIdx = rowIdx
                                    posRow("price") = perpiece_pp.ToString(WELSALIXAdmin3x.setDecimal)
                                    posRow("priceuuid") = priceuuid
                                    posRow("percentage") = Val(percentage).ToString(WELSALIXAdmin3x.setDecimal)
                                    posRow("disc") = Val(discount).ToString(WELSALIXAdmin3x.setDecimal)
                                    posRow("disc_ori_value") = discount
                                    posRow("disc_ori_percent") = percentage
                                    If remark = "" Then
                                        remark = "Discount for minimum quantity"
                                    End If
                                    posRow("remark") = appendSystemRemark(posRow("Remark"), remark)
                                    addOptionPrice_tbl(rowIdx)
                                End If
                                If WELSALIXAdmin3x.varDtlGroup = ixlavel.clsAdmin3x.dtlGroup.Group AndAlso (posRow("itemuuid") = itemuuid And posRow("priceuuid") <> priceuuid And (posRow("setid") = 0 Or posRow("setid") = 3) And posRow("optionuuid") = "") Then
                                    mergedQty = mergedQty + posRow("qty")
                                    rowsToRemove.Add(rowIdx)
                                End If
                            Next
                            If WELSALIXAdmin3x.varDtlGroup = ixlavel.clsAdmin3x.dtlGroup.Group Then
                                If mainRowIdx <> -1 Then
                                    Dim mainRow As DataRow = frmPOS25x.POStbl.Rows(mainRowIdx)
                                    mainRow("qty") = mainRow("qty") + mergedQty
                                End If
                                ' Removal runs from the highest index down so earlier indices stay
                                ' valid. The second display's item table is trimmed at the same
                                ' indices to stay in step.
                                rowsToRemove.Reverse()
                                For Each removeIdx As Object In rowsToRemove
                                    frmPOS25x.POStbl.Rows.RemoveAt(CInt(removeIdx))
                                    If WELSALIXAdmin3x.varDualScreen Then
                                        Try
                                            frm2ndDisplay3x.dtItem.Rows.RemoveAt(CInt(removeIdx))
                                        Catch ex As Exception
                                        End Try
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
                ' The remark is appended only when it differs from appendRemark, so the same text
                ' is not added twice.
                If appendRemark.Trim() <> remark.Trim() Then
                    appendRemark = appendRemark & If(appendRemark <> "", vbNewLine, "") & remark
                End If
            End If

        End If

        rdr_ce.Close()
        sql_ce.Connection.Close()

        Dim serviceByUuid As String = ""
        ' Footer service charge: the existing service-charge line, found by the item code "Service
        ' Charges", is removed before the new item goes in. It is re-added at the end, once the
        ' new item is in.
        If WELSALIXAdmin3x.varFooterServiceCharge = True Then
            If serviceChargesAdded = False Then
                'check service charges item inside
                serviceByUuid = inventory3x_cls.getItemUUIDviaItemCode("Service Charges")
                If serviceByUuid = "" Then
                    clsTopMostMessageBox.Show("", "No service charges item found, please create one.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    Dim check = pos_cls.removeItemFromPOSByitemuuid(serviceByUuid)

                End If
            End If
        End If


        '16 may 2025
        Dim addedRow = frmPOS25x.additemtopos_tbl(dt, frmPOS25x.leContacts.EditValue, itemuuid, price, itemName, createdbyuuid_item, unituuid, priceuuid, item_dr, serialNoSel, serialNouuidSel, Val(item_qty), CDbl(discount), CDbl(percentage), appendRemark, isSet, isComposite, forceNoGroup, False, mfgflag, isSetMain, categoryuuid, itemimgpath, itemdesc, itemnickname, updateColumn)

        '16 may 2025
        If addedRow > -1 And updateColumn = False Then
            ' addedRow indexes whichever table dt names, so the row is read from POStblSet for set
            ' items and from POStbl otherwise.
            Dim r As DataRow

            If dt.TableName = "POStblSet" Then
                r = frmPOS25x.POStblSet.Rows(addedRow)
            Else
                r = frmPOS25x.POStbl.Rows(addedRow)
            End If
            ' For items with option groups, default options are applied automatically. Without
            ' defaults, the option picker opens on the new row.
            If item_dr.isGroupOption > 0 And WELSALIXAdmin3x.varItemOptionsManual = False Then
                Dim teststr As String = ""
                Dim gstr As String = ""
                getDefaultOption(itemuuid, teststr, gstr)

                ' teststr holds the default option uuids joined by |~|, and gstr holds the
                ' matching names. An empty teststr means there are no defaults.
                If teststr = "" Then
                    If dt.TableName = "POStblSet" Then
                        frmOption3x.currentCellcol = frmPOS25x.POStblSet.Columns("Option").Ordinal
                        frmOption3x.optionuuid_Cellcol = frmPOS25x.POStblSet.Columns("optionuuid").Ordinal
                        frmOption3x.isSet = True
                    Else

                        frmOption3x.currentCellcol = frmPOS25x.POStbl.Columns("Option").Ordinal
                        frmOption3x.optionuuid_Cellcol = frmPOS25x.POStbl.Columns("optionuuid").Ordinal

                        frmOption3x.isSet = False
                    End If

                    frmOption3x.currentCellrow = addedRow
                    frmOption3x.optionuuid_Cellrow = addedRow

                    frmOption3x.selectMode = True
                    frmOption3x.optionsLimit = item_dr.options_limit
                    frmOption3x.currentDatarow = r

                    Dim itemuuid_Option As String = r("itemuuid")

                    frmOption3x.lblItemName.Text = r("item")

                    frmOption3x.currentOptionUUID = r("optionuuid")

                    frmOption3x.Location = New Point(frmPOS25x.Location.X, 200)

                    Dim itemgroupuuids As String = r("optionuuid")

                    ' The joined uuids become a quoted list for loadOption, so a|~|b becomes
                    ' 'a','b'.
                    itemgroupuuids = "'" & itemgroupuuids & "'"
                    itemgroupuuids = Replace(itemgroupuuids, "|~|", "','")
                    frmOption3x.loadOption(itemuuid_Option, itemgroupuuids, "")
                    frmOption3x.loadSelectedOption(r("optionuuid"))
                    Try
                        ' Errors from the picker or the second display update are caught and
                        ' ignored, so the item stays added.
                        frmOption3x.ShowDialog()
                        If WELSALIXAdmin3x.varDualScreen = True Then
                            frm2ndDisplay3x.updateSetRow(r)
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    ' Default options are applied without the picker. Option prices are first
                    ' taken off, then each "name Add: price" entry in gstr becomes a POStblOption
                    ' row linked to the detail row. Each entry is paired by position with the uuid
                    ' at the same place in teststr.
                    subtractOptionPrice_tbl()
                    Dim teststrChk As String() = Split(gstr, ", ")
                    Dim optionuuidChk As String() = Split(teststr, "|~|")
                    Dim optIdx As Integer
                    Dim optionName As String = ""
                    Dim optionPrice As String = ""
                    Dim itemgroupuuid As String = ""
                    optIdx = 0
                    For Each st In teststrChk
                        Dim arr() As String = Split(st, " Add: ")
                        Dim rowAdd As DataRow = getPOSfrm.POStblOption.NewRow()
                        optionName = arr(0)
                        ' Val on the text after " Add: " gives the option price, so "Ice Add: 0.5"
                        ' gives 0.50.
                        optionPrice = Val(arr(1)).ToString("0.00")
                        itemgroupuuid = optionuuidChk(optIdx)
                        rowAdd("doc_op_uuid") = Guid.NewGuid.ToString
                        rowAdd("docuuid") = r("posdetailuuid")
                        rowAdd("itemgroupuuid") = itemgroupuuid
                        rowAdd("option_name") = optionName
                        rowAdd("option_price") = optionPrice
                        rowAdd("qty") = 1
                        getPOSfrm.POStblOption.Rows.Add(rowAdd)
                        optIdx += 1
                    Next

                    ' Every master row is collapsed and then re-expanded, except rows whose setid
                    ' is "3", so the new option rows show. The last row is then scrolled into
                    ' view.
                    Dim rowHandle As Integer = 0
                    While (frmPOS25x.gvPOS.IsValidRowHandle(rowHandle))
                        frmPOS25x.gvPOS.CollapseMasterRow(rowHandle)
                        If frmPOS25x.POStbl(rowHandle)("setid") <> "3" Then
                            frmPOS25x.gvPOS.ExpandMasterRow(rowHandle)
                        End If
                        rowHandle += 1
                    End While
                    frmPOS25x.gvPOS.MakeRowVisible(rowHandle - 1)
                    frmPOS25x.gvPOS.Invalidate()

                    ' The row takes the option uuids and names, option prices are added back, and
                    ' totals are recalculated.
                    r("optionuuid") = teststr
                    r("option") = gstr
                    addOptionPrice_tbl(-1)
                    calcAll()
                End If
            End If

            ' Items that must have a service-by open the picker for the new row's serv column.
            If item_dr.must_service_by = 1 Then
                frmServiceBy3x.Location = New Point(getPOSfrm.Location.X, 200)
                frmServiceBy3x.currentSrvcUNrow = addedRow
                frmServiceBy3x.currentSrvcUNcol = frmPOS25x.POStbl.Columns("serv").Ordinal
                frmServiceBy3x.currentSrvcIDrow = addedRow
                frmServiceBy3x.sel_itemuuid = itemuuid
                frmServiceBy3x.source = frmServiceBy3x.fromFrom.pos
                frmServiceBy3x.ShowDialog()
            End If
            ' Automatic service-by uses the current user. The opened-by setting below runs after
            ' it and wins when both apply.
            If item_dr.auto_add_serv_by = 1 Then
                r("serv") = WELSALIX3x.getAdminUserCodeFromAdminID(WELSALIX3x.currentAdminID)
                r("servByid") = WELSALIX3x.currentAdminUUID
            End If
            If WELSALIXAdmin3x.varPosCompulServiceByUsingOpenedBy = True Then
                r("serv") = frmPOS25x.cboServiceBy.Text
                r("servByid") = employee3x_cls.getAdminUUID(WELSALIX3x.getAdminIDFromAdminUsercode(frmPOS25x.cboServiceBy.Text))
            End If
            ' A remark that must be changed is opened by simulating a left click on the focused
            ' row's remark cell.
            If item_dr.must_change_remark = 1 Then
                frmPOS25x.gvPOS.FocusedColumn = frmPOS25x.gvPOS.Columns("remark")
                frmPOS25x.gvPOS_RowCellClick(frmPOS25x.gvPOS, New RowCellClickEventArgs(New DXMouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, 0, 0), frmPOS25x.gvPOS.FocusedRowHandle, frmPOS25x.gvPOS.FocusedColumn))
            End If
        End If

        ' The code box is cleared after a code was used, as on the early exits.
        If mfgcode <> "" Then
            cleartxtmfg()
        End If

        ' Recurring price items show the item info panel, and the item tab is then selected.
        If item_dr.isRecurrItem_for_this_priceuuid Then
            frmPOS25x.pos_btnItemInfoClick()
        End If

        If Not frmPOS25x.tabLeft.SelectedPage Is frmPOS25x.tItem Then
            frmPOS25x.tabLeft.SelectedPage = frmPOS25x.tItem
        End If

        ' The service charge is re-added only when the receipt total is positive and the receipt
        ' status does not exclude it. Passing serviceChargesAdded as True in the recursive call
        ' keeps that call from repeating this step.
        If WELSALIXAdmin3x.varFooterServiceCharge = True Then
            If serviceChargesAdded = False Then
                If Not serviceByUuid = "" Then
                    If frmPOS25x.posReceipt.grandTotal > 0 Then
                        If Not ((frmPOS25x.btnPosStatus.Tag = "Take_Away" And Not WELSALIXAdmin3x.varReceiptStatusSrvcTakeAway) Or (frmPOS25x.btnPosStatus.Tag = "Dine_In" And Not WELSALIXAdmin3x.varReceiptStatusSrvcDineIn) Or (frmPOS25x.btnPosStatus.Tag = "Delivery" And Not WELSALIXAdmin3x.varReceiptStatusSrvcDelivery)) Then
                            addItemByMfgCode_tbl(frmPOS25x.POStbl, "", serviceByUuid, "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, True, 0)
                        End If
                    End If
                End If
            End If
        End If

        ' Totals and displays are refreshed once the row, its options and the service charge are
        ' all in place.
        calcAll()
        Call frmPOS25x.refreshDisplay()
        Return addedRow
    End Function

#End Region

End Class
