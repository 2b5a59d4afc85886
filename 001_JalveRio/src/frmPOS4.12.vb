' Adds one item to a point-of-sale sale table, pricing and discounting it first. It can also
' overwrite the focused sale row instead of adding one. The item's quantity and price are
' normalised, and the receipt's pickup, warranty and service date pickers are pushed forward.
' Auto-discount rules are then checked; the first rule that passes sets the new item's discount or
' price and can rewrite matching rows already in POStbl. In single-group mode a matching row
' absorbs the item and the method returns 0. Otherwise category or member pricing and tax are
' applied, and a row is built and added. Both paths run calcAll and push the new price to the
' stand displays, the serial pole display and the second screen. The code shares POStbl, gvPOS's
' focused row, btnCustomer.Tag and the WELSALIXAdmin3x settings.
Imports DevExpress.XtraBars.Alerter
Imports DevExpress.XtraBars.Ribbon.ViewInfo
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UserDesigner
Imports System.Web.Script.Serialization
Imports ReportingCloud.Engine
Imports System.Drawing.Drawing2D
Imports System.Resources
Imports System.Management
Imports Winsoft.Ocr
Imports Microsoft.Win32
Imports System.IO
Imports System.Security.Cryptography
Imports ixlavel
Imports ixlavel.WelsalixOnline
Imports System.IO.Ports
Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the index of the row added to dt_pop. It returns 0 when the item is merged into an
    ''' existing row or a duplicate serial is rejected, and -1 when updateColumn overwrites the
    ''' focused row.
    ''' </summary>
    Public Function additemtopos_tbl(ByVal dt_pop As DataTable, ByVal custuuid As String, ByVal itemuuid As String, ByVal localprice As String, ByVal itemcode As String, ByVal locuuid As String, ByVal unituuid As String, ByVal priceuuid As String, ByVal itag As item_tag, Optional ByVal serial As String = "", Optional ByVal serialuuid As String = "", Optional ByVal qty As Double = 1, Optional ByVal discount_amt As Double = 0, Optional ByVal discount_percent As Double = 0, Optional ByVal appendremark As String = "", Optional ByVal isSetItem As Boolean = False, Optional ByVal isCompositeItem As Boolean = False, Optional ByVal forceNoGroup As Boolean = False, Optional ByVal forceNoAutoMemberPrice As Boolean = False, Optional ByVal forceNoMemberPrice As Boolean = False, Optional ByVal isSetMain As Boolean = False, Optional ByVal categoryuuid As String = "", Optional ByVal imgCol As String = "", Optional ByVal itemdesc As String = "", Optional ByVal nickname As String = "", Optional ByVal updateColumn As Boolean = False) As Integer

        ' A zero quantity is treated as one, so callers cannot add an empty line.
        If qty = 0 Then qty = 1


        Dim serialCol As String = serial
        Dim serialColuuid As String = serialuuid

        Dim cmd As SqlClient.SqlCommand = getCmd()

        Dim arr() As DataRow
        Dim catrow As DataRow

        Dim detail As String = ""
        Dim idx As Integer = -1
        ' The text of btnCustomer.Tag is the member key for the discount lookup, so the tag must
        ' already hold a value.
        Dim memberuuid As String = btnCustomer.Tag.ToString

        ' localprice arrives as the total for qty and is turned into a unit price here. For
        ' example, "30" with qty 3 becomes "10". Negative or near-zero quantities leave the price
        ' unchanged.
        If qty <> 1 And qty > 0.00099 Then
            localprice = (CDbl(localprice) / qty).ToString
        End If

        ' Date pickers are adjusted only when the receipt panel holds a pDate control; the five
        ' named pickers are then taken as present and their first match is used.
        Dim pDateCtrls() As Control = panelReceiptProp.Controls.Find("pDate", True)
        If pDateCtrls.Length > 0 Then
            Dim dtpPickup As DateTimePicker = CType(panelReceiptProp.Controls.Find("schd_pickupdate", True)(0), DateTimePicker)
            Dim dtpPickupDone As DateTimePicker = CType(panelReceiptProp.Controls.Find("schd_pickupdate_done", True)(0), DateTimePicker)
            Dim dtpWarranty As DateTimePicker = CType(panelReceiptProp.Controls.Find("schd_warrantydate", True)(0), DateTimePicker)
            Dim dtpService As DateTimePicker = CType(panelReceiptProp.Controls.Find("schd_servicedate", True)(0), DateTimePicker)
            Dim dtpServiceDone As DateTimePicker = CType(panelReceiptProp.Controls.Find("schd_servicedate_done", True)(0), DateTimePicker)

            Dim curPickup As Date
            ' If the picker text does not parse, curPickup stays at Date.MinValue, so any next
            ' pickup date will win the comparison below.
            Date.TryParse(dtpPickup.Text, curPickup)
            If itag.pickupdt_enable = 1 Then
                Dim nextPickup As Date
                Date.TryParse(inventory3x_cls.getNextPickupDate(itemuuid, Date.Now).ToString, nextPickup)
                ' A date only ever moves later, so with several items the picker ends on the
                ' latest date any of them needs.
                If Date.Compare(nextPickup, curPickup) > 0 Then
                    dtpPickup.Value = CDate(nextPickup.ToString)
                End If
            End If

            Dim curWarranty As Date
            Date.TryParse(dtpWarranty.Text, curWarranty)
            If itag.warranty_enable = 1 Then
                Dim nextWarranty As Date
                Date.TryParse(inventory3x_cls.getNextWarrantyDate(itemuuid, Date.Now).ToString, nextWarranty)
                If Date.Compare(nextWarranty, curWarranty) > 0 Then
                    dtpWarranty.Value = CDate(nextWarranty.ToString)
                End If
            End If

            Dim curService As Date
            Date.TryParse(dtpService.Text, curService)
            If itag.service_enable = 1 Then
                Dim nextService As Date
                Date.TryParse(inventory3x_cls.getNextServiceDate(itemuuid, Date.Now).ToString, nextService)
                If Date.Compare(nextService, curService) > 0 Then
                    dtpService.Value = CDate(nextService.ToString)
                End If
            End If
        End If


        Dim price As Decimal = CDec(localprice)
        Dim disc As Decimal = CDec(discount_amt)
        Dim pereturn As Decimal = CDec(discount_percent)

        Dim percent As String = ""


        ' Despite its name, percent carries the member key into the discount lookups, not a
        ' percentage.
        If Not IsNothing(memberuuid) Then percent = memberuuid 'get category discount based on member
        ' These are the rule fields as the code reads them: 1 is the rate, 2 the type, 3 the
        ' minimum quantity, 5 a label, 6 a pre-minimum quantity, 7 the remark and 9 a category
        ' list. Each rule therefore needs at least ten fields.
        Dim resultdiscount() As String = {"0", "", "", "0", "0", "", "0", "", "0", ""}
        Dim discdata As String = pos_cls.getAutoDiscountData(percent, categoryuuid, "")

        ' When member rules are enabled for fallback and no member-specific rule exists, the rules
        ' without a member are tried.
        If WELSALIXAdmin3x.varAutoDiscountMember And discdata = "" Then
            discdata = pos_cls.getAutoDiscountData("", categoryuuid, "")
        End If

        Dim membercond As Boolean = False
        Dim activecond As Boolean = False
        'get auto discount by item
        If discdata <> "" And itemuuid <> pos_cls.dic_prepaid_item And itemuuid <> pos_cls.dic_redemption_item Then

            'start check discount condition
            For Each itemrow As String In discdata.Split("|")
                resultdiscount = itemrow.Split("~")
                Dim NewDiscountAmt As Double = 0
                Dim minimumqty As String = CStr(0)
                Dim strDiscBuyRate As String = resultdiscount(1)


                Dim getcat_strDisAmt As String = resultdiscount(2)
                Dim getcat_strGetAMT As Double = 0
                ' A positive field 6 makes calcSales work from the grand total and the unit price,
                ' with field 6 as the minimum. Otherwise calcSalesCategory works from the
                ' quantity, with field 3 as the minimum.
                If Val(resultdiscount(6)) > 0 Then

                    'set pre-minimum qty
                    getcat_strGetAMT = CType(localprice, Double)
                    NewDiscountAmt = pos_cls.calcSales(percent, resultdiscount, posReceipt.grandTotal, categoryuuid, getcat_strGetAMT)
                    minimumqty = resultdiscount(6)
                Else

                    ' category discount  other item
                    getcat_strGetAMT = qty
                    NewDiscountAmt = pos_cls.calcSalesCategory(percent, resultdiscount, categoryuuid, resultdiscount(9), getcat_strGetAMT)
                    minimumqty = resultdiscount(3)
                End If


                ' A rule is considered only when it has a positive rate and a non-negative
                ' minimum.
                If Val(minimumqty) >= 0 And Val(strDiscBuyRate) > 0 Then 'condition 1 for minimum Qty purchase

                    ' minrqty Condition (for buy n get )
                    Dim minqtyrqty As Integer = 0
                    ' VB's And binds tighter than Or, so this reads as (minimum > 0 And field 6 >
                    ' 0) Or varMinimumQtyCond. In those cases no full groups are removed.
                    If Val(minimumqty) > 0 And Val(resultdiscount(6)) > 0 Or WELSALIXAdmin3x.varMinimumQtyCond Then
                        minqtyrqty = 0
                    Else
                        If Val(minimumqty) > 0 Then
                            ' For buy-n-get rules, complete groups of minimum+1 are removed. For
                            ' example, with a calculated value of 8 and minimum 2, this gives
                            ' Floor(8/3)*3 = 6.
                            minqtyrqty = Math.Floor(NewDiscountAmt / (Val(minimumqty) + 1)) * (Val(minimumqty) + 1)
                        End If
                    End If
                    ' Continuing the example with qty 1, this gives 8 - 6 + 1 = 3. Since 3 Mod 3 =
                    ' 0 below, the new item completes a group and the rule applies.
                    NewDiscountAmt = NewDiscountAmt - minqtyrqty + getcat_strGetAMT

                    'condition 2 for pre-minimum qty
                    If NewDiscountAmt >= Val(minimumqty) And Not forceNoMemberPrice AndAlso _
                            ((WELSALIXAdmin3x.varMinimumQtyCond And Val(minimumqty) > 0) Or _
                            (Val(minimumqty) > 0 And NewDiscountAmt Mod (Val(minimumqty) + 1) = 0) Or _
                            (Val(minimumqty) = 0) Or _
                            (Val(resultdiscount(6)) > 0 And NewDiscountAmt >= Val(minimumqty))) Then

                        ' This builds a per-item table of the discount quantity limit from each
                        ' row's item tag, plus the quantity already discounted. A row counts as
                        ' discounted when its disc_ori_percent is positive.
                        Dim dic_qty_obj As Hashtable = New Hashtable()
                        For i As Integer = 0 To POStbl.Rows.Count - 1
                            Dim r As DataRow = POStbl.Rows(i)
                            If Not dic_qty_obj.ContainsKey(r("itemuuid")) Then
                                Dim ritag As item_tag = r("item_tag")

                                Dim tmp_dic As Hashtable = New Hashtable()
                                tmp_dic.Add("disc_qty_limit", ritag.disc_qty_limit)
                                tmp_dic.Add("disc_qty", 0)
                                dic_qty_obj.Add(ritag.itemuuid, tmp_dic)
                            End If
                            If r("disc_ori_percent") > 0 Then
                                dic_qty_obj(r("itemuuid"))("disc_qty") += r("qty")
                            End If
                        Next


                        'get amount value
                        detail = resultdiscount(7)
                        Dim strCatid As String = resultdiscount(9)


                        ' Percent rule: the discount is the rate share of the unit price. For
                        ' example, rate 10 on price 50 gives disc 5 and pereturn 10.
                        If getcat_strDisAmt = "Percent" Then
                            If detail = "" Then detail = "Minimun Reached Over A " & resultdiscount(5)

                            disc = (CDbl(strDiscBuyRate) / 100) * localprice
                            pereturn = strDiscBuyRate


                            ' With varMinimumQtyCond on, the same percent is written onto existing
                            ' rows whose category matches. It also goes onto rows that share the
                            ' item category's main parent when that parent appears in field 9.
                            If WELSALIXAdmin3x.varMinimumQtyCond Then
                                ' category discount 
                                For i As Integer = 0 To POStbl.Rows.Count - 1
                                    Dim r As DataRow = POStbl.Rows(i)
                                    ' condqty is true once an item's limit is reached, meaning the
                                    ' limit is not -1 and is at most the discounted quantity.
                                    ' Those rows are left untouched; -1 means no limit.
                                    Dim condqty As Boolean = (dic_qty_obj(r.Item("itemuuid"))("disc_qty_limit") <= dic_qty_obj(r.Item("itemuuid"))("disc_qty") And dic_qty_obj(r.Item("itemuuid"))("disc_qty_limit") > -1)
                                    If (r.Item("categoryuuid") = categoryuuid Or (returnMainParentuuid(r.Item("categoryuuid")) = returnMainParentuuid(categoryuuid) And strCatid.Contains(returnMainParentuuid(r.Item("categoryuuid"))))) And Not condqty Then
                                        r.Item("Remark") = detail

                                        r.Item("disc_ori_percent") = pereturn
                                        r.Item("percentage") = pereturn
                                        r.Item("disc_ori_value") = disc
                                    End If
                                Next
                            End If
                        ElseIf getcat_strDisAmt = "Amount" Then

                            If detail = "" Then detail = "Minimun Reached Over A " & resultdiscount(5)

                            ' The Amount branch runs between subtractOptionPrice_tbl and
                            ' addOptionPrice_tbl(-1), so edits to the rows here happen inside that
                            ' pair.
                            subtractOptionPrice_tbl()

                            disc = strDiscBuyRate

                            ' The fixed amount is turned into a percent of the unit price. For
                            ' example, 5 off a price of 50 gives 10.
                            pereturn = (strDiscBuyRate / localprice) * 100

                            If WELSALIXAdmin3x.varMinimumQtyCond Then
                                'maincat discount
                                For i As Integer = 0 To POStbl.Rows.Count - 1
                                    Dim r As DataRow = POStbl.Rows(i)
                                    Dim condqty As Boolean = (dic_qty_obj(r.Item("itemuuid"))("disc_qty_limit") <= dic_qty_obj(r.Item("itemuuid"))("disc_qty") And dic_qty_obj(r.Item("itemuuid"))("disc_qty_limit") > -1)
                                    If (r.Item("categoryuuid") = categoryuuid Or (returnMainParentuuid(r.Item("categoryuuid")) = returnMainParentuuid(categoryuuid) And strCatid.Contains(returnMainParentuuid(r.Item("categoryuuid"))))) And Not condqty Then

                                        ' For other rows the percent is taken against that row's
                                        ' line amount. For example, 5 off price 25 with qty 2
                                        ' gives 10.
                                        Dim perotherdisc As Double = CDbl((strDiscBuyRate / (r.Item("price") * r.Item("qty"))) * 100)

                                        r.Item("Remark") = detail
                                        r.Item("disc_ori_percent") = perotherdisc
                                        r.Item("percentage") = perotherdisc
                                        r.Item("disc_ori_value") = disc

                                    End If
                                Next
                            End If

                            pos_cls.addOptionPrice_tbl(-1)
                        ElseIf getcat_strDisAmt = "Fix Single" Then

                            If detail = "" Then detail = "Minimun Reached Over A " & resultdiscount(5)

                            ' Fix Single replaces the unit price with the rule's rate and leaves
                            ' no separate discount.
                            disc = CDbl(0)
                            pereturn = CDbl(0)

                            If Not forceNoMemberPrice Then
                                localprice = strDiscBuyRate
                            End If
                        ElseIf getcat_strDisAmt = "Fix Distribute" Then
                            If detail = "" Then detail = "Minimun Reached Over A " & resultdiscount(5)

                            disc = CDbl(0)
                            pereturn = CDbl(0)
                            ' Fix Distribute spreads the rate over minimum+1 items. For example,
                            ' rate 30 with minimum 2 gives 10 each, rounded through the setDecimal
                            ' format.
                            Dim oper1 As Double = Val(strDiscBuyRate) / (Val(minimumqty) + 1)
                            Dim discfixdistribute As Double = CDbl(oper1.ToString(WELSALIXAdmin3x.setDecimal()))
                            If Not forceNoMemberPrice Then
                                localprice = discfixdistribute
                            End If
                            'loop through POStbl and add discount based on remark assign to row

                            If categoryuuid <> "" Then
                                For i As Integer = 0 To POStbl.Rows.Count - 1
                                    Dim r As DataRow = POStbl.Rows(i)

                                    Dim condqty As Boolean = (dic_qty_obj(r.Item("itemuuid"))("disc_qty_limit") <= dic_qty_obj(r.Item("itemuuid"))("disc_qty") And dic_qty_obj(r.Item("itemuuid"))("disc_qty_limit") > -1)

                                    If (r.Item("categoryuuid") = categoryuuid Or (returnMainParentuuid(r.Item("categoryuuid")) = returnMainParentuuid(categoryuuid) And strCatid.Contains(returnMainParentuuid(r.Item("categoryuuid"))))) And Not condqty Then
                                        r.Item("price") = discfixdistribute
                                        r.Item("Remark") = detail
                                        pos_cls.addOptionPrice_tbl(i)
                                    End If
                                Next
                            End If
                        End If

                        If forceNoMemberPrice Then
                            detail = ""
                            disc = 0
                            pereturn = 0
                        End If
                        ' membercond stops the category and member price lookup further down.
                        ' activecond makes a merge require the same remark.
                        membercond = True
                        activecond = True
                        Exit For 'end loop once condition true
                    End If
                End If
            Next
        End If
        '----------------------------------------------------------------end check member code-------------------------------------------
        Dim strByid As String = "0"
        If isCompositeItem Then strByid = "2"
        If isSetItem Then
            strByid = "1"
            localprice = 0
        End If
        If isSetMain Then
            strByid = "3"
        End If


        Dim frm As Object = getPOSfrm()

        ' Merging into an existing row happens only in SINGLE grouping mode, when grouping is not
        ' forced off and the item is not a group option.
        If WELSALIXAdmin3x.varDtlGroup = clsAdmin3x.dtlGroup.SINGLE And Not forceNoGroup AndAlso itag.isGroupOption = 0 Then
            'single with unique itemuuid
            For i As Integer = 0 To POStbl.Rows.Count - 1
                Dim r As DataRow = POStbl.Rows(i)
                ' A row matches when it is top-level with no parent, and has the same item, unit
                ' price, discount percent and setid. When a rule fired it must also have the same
                ' remark. When previous orders are marked, a row whose loadedrow contains "*" does
                ' not match.
                If r("parent_itemuuid").ToString = "" AndAlso (r.Item("itemuuid") = itemuuid And Val(r("price")) = Val(localprice) _
                 And Val(r("disc_ori_percent")) = CDbl(pereturn) _
                 And Val(r("setid")) = strByid _
                 And ((Not activecond) Or (activecond And r.Item("Remark") = detail)) And ((WELSALIXAdmin3x.varPosDisplayMarkPreviousOrder And Not r("loadedrow").ToString.Contains("*")) Or Not WELSALIXAdmin3x.varPosDisplayMarkPreviousOrder)) Then

                    ' The quantity is added to the matched row. If the serial check below fails,
                    ' the addition is taken back.
                    r.Item("qty") = Val(r("qty")).ToString("0.000") + qty
                    idx = i

                    ' Serials are joined with "," for display, and serial uuids with "|~|".
                    serialCol = r.Item("serial")
                    If serialCol = "" Then
                        serialCol = serial
                    Else
                        serialCol = serialCol & "," & serial
                    End If
                    serialColuuid = r.Item("serialuuid")

                    ' A serial uuid already on the row rejects the scan: the added quantity is
                    ' removed and 0 is returned.
                    If serialColuuid.Contains(serialuuid) And serialuuid <> "" Then
                        clsTopMostMessageBox.Show("", "Serial already scanned.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        r.Item("qty") = Val(r("qty")).ToString("0.000") - qty
                        Return 0
                    End If

                    If serialColuuid = "" Then
                        serialColuuid = serialColuuid
                    Else
                        serialColuuid = serialColuuid & "|~|" & serialuuid
                    End If


                    '## handle component.
                    If cmd.Connection.State = ConnectionState.Closed Then cmd.Connection.Open()
                    ' Each component of the item is assumed to sit in the rows straight after the
                    ' parent, in the order this query returns them. Each such row gets its
                    ' elementqty added once per merge.
                    cmd.CommandText = "Select 0, i.itemcode, i.itemdesc, c.elementqty, u.unituuid, c.itemuuid,c.elementuuid " & _
                            "From inventoryitem_component c Inner Join inventoryitem i On c.elementuuid = i.itemuuid " & _
                            "Inner Join unit u On c.element_unituuid = u.unituuid where c.itemuuid=@itemuuid and c.companyid=" & WELSALIX3x.companyid
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@itemuuid", itemuuid)

                    Dim iref As SqlClient.SqlDataReader = cmd.ExecuteReader
                    While iref.Read
                        'update the qty to it's qty 
                        Dim ele_r As DataRow = POStbl.Rows(i + 1)
                        ele_r.Item("qty") = Val(ele_r.Item("qty")) + iref("elementqty")
                        i += 1

                    End While

                    ' When serial uuids are tracked, the quantity becomes their count, overriding
                    ' the sum. For example, "a|~|b|~|c" gives 3.
                    If serialColuuid <> "" Then
                        r.Item("qty") = Split(serialColuuid, "|~|").Length
                    End If
                    iref.Close()
                    cmd.Connection.Close()

                    ' The line amount is price × qty to two decimals.
                    r.Item("amount") = Val(r("price") * r("qty")).ToString("0.00")

                    frm2ndDisplay3x.update2nddisplayPOS(-1)

                    ' The discount is recomputed over the whole line from the percentage. For
                    ' example, price 10, qty 3 and 10% gives 3.00; a result of "0.00" is then
                    ' stored as "0".
                    r.Item("disc") = Val(r("price") * Val(r("qty")) * Val(r("percentage")) / 100).ToString("0.00")

                    If r.Item("disc") = "0.00" Then r.Item("Disc") = "0"


                    r.Item("serial") = serialCol
                    r.Item("serialuuid") = serialColuuid


                    ' The merged row is focused before totals are recalculated.
                    gvPOS.FocusedRowHandle = idx
                    calcAll()

                    ' Stand display 1 shows the line amount, or the discounted unit price when
                    ' varSt1ShowDiscPrice is on and a discount exists. Roundup mode pairs it with
                    ' the rounded total; otherwise it is shown with the item code.
                    If WELSALIXAdmin3x.varEnableStandDisplay Then
                        Dim amt As String = r("amount")
                        'Update disc price to stand display
                        If WELSALIXAdmin3x.varSt1ShowDiscPrice And Val(disc) > 0 Then
                            Dim item_price As Double = Val(localprice) - Val(disc)
                            amt = item_price.ToString("0.00")
                        End If
                        If WELSALIXAdmin3x.varStandDisplay1Display = "roundup" Then
                            pos_cls.sendToDisplay1(WELSALIXAdmin3x.varCurrency & " " & amt, WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00"))
                        Else
                            pos_cls.sendToDisplay1(itemcode, WELSALIXAdmin3x.varCurrency & " " & amt)
                        End If
                    End If

                    ' The pole display on the POS form's SerialPortDisplay2 is cleared and then
                    ' sent two lines. Its layout is chosen by the same display-1 setting.
                    If frm.SerialPortDisplay2.IsOpen Then

                        Dim unitprice As String
                        unitprice = localprice

                        'Update disc price to stand display
                        If WELSALIXAdmin3x.varSt2ShowDiscPrice And Val(disc) > 0 Then
                            Dim item_price As Double = Val(localprice) - Val(disc)
                            unitprice = item_price.ToString("0.00")
                        End If

                        If WELSALIXAdmin3x.varStandDisplay1Display = "roundup" Then
                            pos_cls.clearStandDisplay2(frm.SerialPortDisplay2)
                            frm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & unitprice))
                            frm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00")))
                        Else
                            pos_cls.clearStandDisplay2(frm.SerialPortDisplay2)
                            frm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(itemcode))
                            frm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & unitprice))
                        End If

                    End If
                    ' A merge returns 0, not the row index.
                    Return 0
                End If
            Next 'end loop
        End If

        ' For a new row, a given serial makes the quantity the count of serial uuids; a single
        ' serial gives 1.
        Dim qtyadd As Double = qty

        If serialColuuid <> "" Then
            qtyadd = Split(serialColuuid, "|~|").Length
        End If


        Dim taxtype As String
        Dim taxamt As Decimal
        Dim taxtype2 As String

        Dim taxinclude As Boolean
        taxtype = itag.tax_type
        taxamt = itag.tax_amount
        ' A tax amount of -1 means the default varTaxAmount applies.
        If taxamt = -1 Then taxamt = WELSALIXAdmin3x.varTaxAmount
        taxtype2 = "0"
        taxinclude = itag.tax_enabled


        ' taxtype2 is the tax label, for example "6 %", "6 % incl" or "6 incl". "Inclusive
        ' Percent" is normalised to "Inclusive Percentage", and untaxed items keep "0".
        If taxinclude = True Then
            If taxtype = "Percentage" Then
                taxtype2 = taxamt & " %"
            ElseIf taxtype = "Inclusive Percentage" Then
                taxtype2 = taxamt & " % incl"
            ElseIf taxtype = "Inclusive Percent" Then
                taxtype = "Inclusive Percentage"
                taxtype2 = taxamt & " % incl"
            ElseIf taxtype = "Inclusive Amount" Then
                taxtype2 = taxamt & " incl"
            Else
                taxtype2 = taxamt.ToString
            End If
        End If

        ' The caller's remark is appended after any discount remark, separated by a comma.
        If appendremark <> "" Then
            If detail <> "" Then
                detail = detail & "," & appendremark
            Else
                detail = appendremark
            End If
        End If


        Dim uname As String = ""
        ' An unknown unit uuid gives an empty unit name.
        If unituuid <> "" Then
            If dic_unituuid_unitname.TryGetValue(unituuid, uname) = False Then
                uname = ""
            End If
        End If

        ' Zero-price lines, set items included, carry no discount.
        If CType(localprice, Double) = 0 Then
            disc = 0
            pereturn = 0
        End If
        Dim setluid As Integer = 0
        ' The category's discount_enabled flag comes from the cached dic_catuuid_btn table; an
        ' unknown category leaves it at 0.
        arr = sysDS.Tables("dic_catuuid_btn").Select("categoryuuid='" & categoryuuid & "'")
        If arr.Count > 0 Then
            catrow = arr(0)
            setluid = catrow("discount_enabled")
        End If

        If Not isSetItem Then

            ' Category and member pricing applies only when no auto-discount rule fired and the
            ' item is not a set item.
            If Not membercond Then
                If setluid = 1 Or itag.membership_fixprice_enable = 1 Then

                    Dim dtdis As New DataTable
                    ' A row comes back for the chosen price when the category discount is enabled
                    ' and has no time type, or when now lies within its time range. A row also
                    ' comes back when the member fixed price is enabled.
                    Dim stgetquery As String = "select ip.price as oriprice, coalesce(ip.discount, 0) as itemdiscount, " &
                        "coalesce(ic.discount, 0) as categorydiscount, " &
                        "coalesce(ic.discount_type, '') as discount_type, membership_fixprice, membership_fixprice_enable " &
                        "from inventoryitem i " &
                        "left join itemcategory ic on i.categoryuuid = ic.categoryuuid " &
                        "left join itemprice ip on ip.itemuuid = i.itemuuid " &
                        "where i.itemuuid = @itemuuid and priceuuid = @priceuuid " &
                        "and ((ic.discount_enabled = '1' and " &
                        "((ic.discount_time_type_cat = '' or ic.discount_time_type_cat is null) or " &
                        "(ic.discount_time_type_cat = 'Time Range' and ic.discount_time_from_cat <= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and " &
                        "ic.discount_time_to_cat >= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'))) or " &
                        "membership_fixprice_enable = '1');"
                    Dim dpd As SqlClient.SqlDataAdapter = getAdp(stgetquery)
                    dpd.SelectCommand.Parameters.AddWithValue("@itemuuid", itemuuid)
                    dpd.SelectCommand.Parameters.AddWithValue("@priceuuid", priceuuid)
                    dpd.Fill(dtdis)

                    If dtdis.Rows.Count > 0 Then
                        ' A member fixed price wins: it replaces the unit price and clears the
                        ' discount.
                        If Val(dtdis.Rows(0)("membership_fixprice_enable")) = 1 Then
                            localprice = Val(dtdis.Rows(0)("membership_fixprice")).ToString("0.00")
                            If detail = "" Then
                                detail = "Member Price"
                            Else
                                detail += " Member Price"
                            End If
                            disc = 0
                            pereturn = 0
                        ElseIf Val(dtdis.Rows(0)("itemdiscount")) = 0 Then

                            If detail = "" Then
                                detail = "Category Discount"
                            Else
                                detail += " Category Discount"
                            End If

                            If dtdis.Rows(0)("discount_type") = "Amount" Then
                                disc = dtdis.Rows(0)("categorydiscount")
                                pereturn = dtdis.Rows(0)("categorydiscount") / localprice * 100
                            Else
                                disc = dtdis.Rows(0)("categorydiscount") / 100 * localprice
                                pereturn = dtdis.Rows(0)("categorydiscount")
                            End If

                        ElseIf Val(dtdis.Rows(0)("itemdiscount")) > 0 And detail = "" Then
                            If detail = "" Then
                                detail = "Item Discount"
                            Else
                                detail += " Item Discount"
                            End If
                        End If
                    End If

                End If
            End If

        End If

        Dim itemBuyPrice As Double = 0
        itemBuyPrice = itag.itemCost

        Dim colImg As System.Drawing.Image
        ' The image is loaded from imgCol only when images are displayed and the file exists. Load
        ' failures and the other cases use noPhoto.
        If WELSALIXAdmin3x.varPosDisplayImage Then
            If File.Exists(imgCol) Then
                Try
                    colImg = System.Drawing.Image.FromFile(imgCol)
                Catch ex As Exception
                    colImg = My.Resources.noPhoto
                End Try
            Else
                colImg = My.Resources.noPhoto
            End If
        Else
            colImg = My.Resources.noPhoto
        End If

        ' Images wider than 100 are passed through resizePhoto with 100.
        If colImg.Width > 100 And WELSALIXAdmin3x.varPosDisplayImage Then colImg = resizePhoto(colImg, 100)

        ' Prepaid and redemption items whose tax charging is off get a tax label from getItemTax
        ' and rcpPayment.taxAmt. When charging is on, they are labelled "0 %" Percentage.
        If itemuuid = dic_prepaid_item Or itemuuid = dic_redemption_item Then

            If ((itemuuid = pos_cls.dic_prepaid_item And Not WELSALIXAdmin3x.varPrepaidChargeTax) Or (itemuuid = pos_cls.dic_redemption_item And Not WELSALIXAdmin3x.varRedeemChargeTax)) Then
                'required to display tax on receipt/details
                taxamt = inventory3x_cls.getItemTax(itemuuid, taxtype, taxinclude)
                taxtype2 = Val(rcpPayment.taxAmt.Replace("%", ""))
                itag.tax_enabled = If(taxinclude = True, "1", "0")

                If taxtype = "Percentage" Then
                    taxtype2 = taxtype2 & " %"
                ElseIf taxtype = "Inclusive Percentage" Then
                    taxtype2 = taxtype2 & " % incl"
                ElseIf taxtype = "Inclusive Percent" Then
                    taxtype = "Inclusive Percentage"
                    taxtype2 = taxtype2 & " % incl"
                ElseIf taxtype = "Inclusive Amount" Then
                    taxtype2 = taxtype2 & " incl"
                Else
                    taxtype2 = taxtype2.ToString
                End If
            Else
                taxtype2 = "0 %"
                taxtype = "Percentage"

            End If
        End If



        Dim taxcode = itag.pos_tax_code
        Dim taxcodeuuid = itag.pos_taxcodeuuid
        '---------------------CREATE ROW HERE---------------
        Dim newRow As DataRow

        ' updateColumn overwrites the focused POStbl row in place. The amount is set to the unit
        ' price, and idx stays -1.
        If updateColumn Then
            newRow = POStbl.Rows(gvPOS.FocusedRowHandle)
            newRow("price") = localprice
            newRow("qty") = qtyadd
            newRow("amount") = localprice
            newRow("disc") = disc.ToString
            newRow("percentage") = pereturn.ToString
            newRow("remark") = detail
            newRow("priceuuid") = priceuuid
            newRow("item_tag") = itag

        Else
            ' A new row starts with its amount equal to the unit price. It gets a fresh
            ' posdetailuuid and placeholder 1900 dates.
            newRow = dt_pop.NewRow
            newRow("ColImg") = colImg
            newRow("item") = itemcode

            newRow("nickname") = nickname
            newRow("itemDesc") = itemdesc
            newRow("price") = localprice
            newRow("qty") = qtyadd
            newRow("amount") = localprice
            newRow("itemuuid") = itemuuid
            newRow("disc") = disc.ToString(WELSALIXAdmin3x.setDecimal())
            newRow("percentage") = pereturn.ToString(WELSALIXAdmin3x.setDecimal())
            newRow("parent_itemuuid") = itag.pos_parent_itemuuid
            newRow("parent_dtluuid") = itag.pos_parentdtluuid
            newRow("unituuid") = unituuid

            newRow("remark") = detail
            newRow("option") = ""
            newRow("optionuuid") = ""
            newRow("serial") = serialCol
            newRow("serialuuid") = serialColuuid
            newRow("goodsexchange") = ""
            newRow("goodsexchangeuuid") = ""
            newRow("tax") = taxtype2

            newRow("chk") = False
            newRow("serv") = ""
            newRow("servByid") = 0
            newRow("setid") = strByid
            newRow("priceuuid") = priceuuid

            newRow("unit") = uname
            newRow("dateCreation") = "1900-01-01 00:00:00"
            newRow("cost") = itemBuyPrice
            newRow("tax_type") = taxtype
            newRow("tax_enabled") = taxinclude
            newRow("categoryuuid") = categoryuuid
            newRow("posdetailuuid") = System.Guid.NewGuid.ToString
            newRow("taxcodeuuid") = taxcodeuuid
            newRow("complete_date") = "1900-01-01 00:00:00"
            ' The setid is stored on the item tag as well as on the row.
            itag.pos_setid = strByid
            newRow("item_tag") = itag
            ' A row is hidden from the receipt only when the item auto-hides and that setting is
            ' on.
            newRow("hide_from_receipt") = CBool(If(itag.auto_hide = 1 And WELSALIXAdmin3x.varPosDisplayHideFromReceipt, 1, 0))
            ' These original values are the ones the auto-discount pass reads; for example, a
            ' positive disc_ori_percent counts toward an item's limit.
            newRow("disc_ori_value") = disc.ToString
            newRow("disc_ori_percent") = pereturn.ToString
            newRow("price_ori_value") = localprice

            dt_pop.Rows.Add(newRow)

            ' The new row becomes the last index, and that row is focused.
            idx = dt_pop.Rows.Count - 1

            gvPOS.FocusedRowHandle = idx
        End If
        '------------------CREATE ROW HERE------------------------------------

        If isSetItem And Not WELSALIXAdmin3x.varPosDisplaySetDtl Then

        End If

        Dim addstand2() As Object = {1, qtyadd, uname, colImg, itemcode, itemdesc, localprice, localprice, disc, pereturn, detail, "", serialCol, taxtype2, ""}

        If WELSALIXAdmin3x.varDualScreen Then

            Try
                If updateColumn Then
                    frm2ndDisplay3x.update2nddisplayPOS(-1)
                Else

                    ' The second screen gets the new row from POStblSet or POStbl according to
                    ' dt_pop's table name. Any error there is ignored.
                    If dt_pop.TableName = "POStblSet" Then
                        Dim amt As DataRow = POStblSet.Rows(idx)
                        frm2ndDisplay3x.addSetRow(amt)
                    Else
                        Dim amt As DataRow = POStbl.Rows(idx)
                        frm2ndDisplay3x.addRow(amt)
                    End If
                End If

            Catch ex As Exception

            End Try

        End If

        cmd.Connection.Close()
        Try

        Catch ex As Exception

        End Try

        ' Input fields are reset before totals are recalculated.
        pos_cls.resettxtfield(False)
        calcAll()

        If WELSALIXAdmin3x.varEnableStandDisplay Then
            ' For a new row, stand display 1 shows unit price × quantity, or the discounted unit
            ' price when the discount-price setting is on.
            Dim amt As String = (Val(localprice) * qtyadd).ToString("0.00")
            'Update disc price to stand display
            If WELSALIXAdmin3x.varSt1ShowDiscPrice And Val(disc) > 0 Then
                Dim item_price As Double = Val(localprice) - Val(disc)
                amt = item_price.ToString("0.00")
            End If
            If WELSALIXAdmin3x.varStandDisplay1Display = "roundup" Then
                pos_cls.sendToDisplay1(WELSALIXAdmin3x.varCurrency & " " & amt, WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00"))
            Else
                pos_cls.sendToDisplay1(itemcode, WELSALIXAdmin3x.varCurrency & " " & amt)
            End If


        End If

        ' The pole display gets the unit price, or the discounted unit price when
        ' varSt2ShowDiscPrice is on.
        If frm.SerialPortDisplay2.IsOpen Then


            Dim unitprice As String
            unitprice = localprice

            'Update disc price to stand display
            If WELSALIXAdmin3x.varSt2ShowDiscPrice And Val(disc) > 0 Then
                Dim item_price As Double = Val(localprice) - Val(disc)
                unitprice = item_price.ToString("0.00")
            End If

            If WELSALIXAdmin3x.varStandDisplay1Display = "roundup" Then
                pos_cls.clearStandDisplay2(frm.SerialPortDisplay2)
                frm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & unitprice))
                frm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00")))
            Else
                pos_cls.clearStandDisplay2(frm.SerialPortDisplay2)
                frm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(itemcode))
                frm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & unitprice))
            End If
        End If


        ' Both screens are refreshed after the row change.
        frm2ndDisplay3x.refresh2nddisplay()
        getPOSfrm.refreshDisplay()


        If itag.pos_parentdtluuid <> "" Then

        End If
        ' The result is the new row's index, or -1 after an in-place update.
        Return idx
    End Function

End Class
