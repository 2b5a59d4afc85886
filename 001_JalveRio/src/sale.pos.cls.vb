' Adds an item to the point-of-sale grid table of frmPOS25x and returns the row index it touched.
' It either raises the quantity of a matching line or builds a new row. On the way it moves the
' pickup, warranty and service date pickers forward. It also applies the first qualifying
' auto-discount level from pos_cls.getAutoDiscountData, which can rewrite discounts or prices on
' lines already in POStbl. When no such level applies, it falls back to a member fixed price or
' category discount read from the database. Both the merge path and the new-row path end with
' pos_cls.calcAll and push the line to the second screen and the pole displays, so totals and
' displays follow POStbl.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports ixlavel
Imports DevExpress.XtraSplashScreen
Imports System.Data.SqlClient
Imports System.IO
Imports System.ComponentModel
Imports DevExpress.Utils
Imports System.Management
Imports dllImageLib
Imports System.Environment
Imports WELSALIX.QRCode
Imports JalveRio.SSOClient
Imports System.Web.Script.Serialization
Imports DevExpress.Office.Services.Implementation
Imports LazopSdk
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports DevExpress.XtraPrinting.Native
Imports DevExpress.XtraBars.Docking2010.Views.WindowsUI
Imports DevExpress.Skins
Imports DevExpress.XtraPrinting.Drawing
Imports Tamir.SharpSsh.jsch
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraRichEdit.API.Native
Imports System.Security.AccessControl

Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler
    Public Function additemtopos_tbl(ByVal dt_pop As DataTable, ByVal custuuid As String, ByVal itemuuid As String, ByVal localprice As String, ByVal itemcode As String, ByVal locuuid As String, ByVal unituuid As String, ByVal priceuuid As String, ByVal itag As item_tag, Optional ByVal serial As String = "", Optional ByVal serialuuid As String = "", Optional ByVal qty As Double = 1, Optional ByVal discount_amt As Double = 0, Optional ByVal discount_percent As Double = 0, Optional ByVal appendremark As String = "", Optional ByVal isSetItem As Boolean = False, Optional ByVal isCompositeItem As Boolean = False, Optional ByVal forceNoGroup As Boolean = False, Optional ByVal forceNoAutoMemberPrice As Boolean = False, Optional ByVal forceNoMemberPrice As Boolean = False, Optional ByVal isSetMain As Boolean = False, Optional ByVal categoryuuid As String = "", Optional ByVal imgCol As String = "", Optional ByVal itemdesc As String = "", Optional ByVal nickname As String = "", Optional ByVal updateColumn As Boolean = False) As Integer

        ' A zero quantity is treated as one, so the price division below and the row quantity
        ' never see zero.
        If qty = 0 Then
            qty = 1
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim rowhandler As Integer = -1
        Dim serialtotal As String = serial
        Dim serialuuidtotal As String = serialuuid
        Dim tmp_remark As String = ""
        Dim alltax As String
        ' The incoming price is treated as a line total when qty is not one and divides into a
        ' unit price: price 30 with qty 3 becomes 10. Negative or near-zero quantities skip the
        ' division and keep the price as given.
        If Not qty = 1 And qty > 0.00099 Then
            localprice = (localprice / qty).ToString
        End If

        Dim tmpPickDt As Date
        Date.TryParse(txtPickupDate.Text, tmpPickDt)
        ' Each of the three date blocks only moves its picker later, never earlier. If the date
        ' from inventory3x_cls is after the current picker value, the picker takes it; an
        ' unparsable text leaves the compared value at Date.MinValue, so any valid date wins.
        Select Case itag.pickupdt_enable
            Case 1
                Dim dbpickdt As Date
                Date.TryParse(inventory3x_cls.getNextPickupDate(itemuuid, Date.Now).ToString, dbpickdt)
                If dbpickdt > tmpPickDt Then
                    txtPickupDate.Value = dbpickdt.ToString
                End If
        End Select
        Dim tmpSerDt As Date
        Dim tmpWarDt As Date
        Date.TryParse(txtWarrantyDt.Text, tmpWarDt)
        Select Case itag.warranty_enable
            Case 1
                Dim dbWarDt As Date
                Date.TryParse(inventory3x_cls.getNextWarrantyDate(itemuuid, Date.Now).ToString, dbWarDt)
                If dbWarDt > tmpWarDt Then
                    txtWarrantyDt.Value = dbWarDt.ToString
                End If
        End Select
        Date.TryParse(txtServiceDt.Text, tmpSerDt)
        Select Case itag.service_enable
            Case 1
                Dim dbServiceDt As Date
                Date.TryParse(inventory3x_cls.getNextServiceDate(itemuuid, Date.Now).ToString, dbServiceDt)
                If dbServiceDt > tmpSerDt Then
                    txtServiceDt.Value = dbServiceDt.ToString
                End If
        End Select
        Dim oriprice As Decimal = localprice
        Dim newprice As Decimal = localprice
        Dim itemDisc As Decimal = 0
        Dim priceMemberDisc As String = ""
        Dim disc As Decimal = discount_amt
        Dim discpercent As Decimal = discount_percent
        Dim custTypeUUID As String = ""
        ' The selected contact's EditValue is used as the key for the auto-discount lookup; with
        ' no contact it stays empty.
        If Not IsNothing(leContacts.EditValue) Then
            custTypeUUID = leContacts.EditValue
        End If
        ' Default level record, replaced by each parsed level below. Fields used: 1 value, 2 kind,
        ' 3 quantity step, 5 remark suffix, 6 alternative threshold, 7 remark, 9 category list.
        Dim memberlevelinfo As String() = {"0", "", "", "0", "0", "", "0", "", "0", ""}
        Dim strAutoDiscount As String
        strAutoDiscount = pos_cls.getAutoDiscountData(custTypeUUID, categoryuuid, "")
        ' When the customer-type lookup finds nothing and the member setting is on, the lookup is
        ' retried with a blank customer type for the same category.
        If WELSALIXAdmin3x.varAutoDiscountMember And strAutoDiscount = "" Then
            strAutoDiscount = pos_cls.getAutoDiscountData("", categoryuuid, "")
        End If
        Dim setMinimiDiscount As Boolean = False
        Dim isUsingMinimiDiscount As Boolean = False
        ' Prepaid and redemption items never take auto discounts.
        If Not strAutoDiscount = "" And Not itemuuid = pos_cls.dic_prepaid_item And Not itemuuid = pos_cls.dic_redemption_item Then
            ' Levels are separated by "|" and fields inside a level by "~"; the loop stops at the
            ' first level that qualifies.
            Dim strMemberDiscount As String() = strAutoDiscount.Split("|")
            For Each strLevel As String In strMemberDiscount
                memberlevelinfo = strLevel.Split("~")
                Dim discount As Double = 0
                Dim disc_qty As String = 0
                Dim disc_value As String = memberlevelinfo(1)
                Dim disc_disc As String = memberlevelinfo(2)
                Dim MinimiQty As Double = 0
                ' When field 6 is positive the level works on calcSales, which also takes the
                ' receipt grand total, and the unit price is passed in place of a quantity.
                ' Otherwise calcSalesCategory is used with the line quantity, and field 3 is the
                ' quantity step.
                If Val(memberlevelinfo(6)) > 0 Then
                    MinimiQty = localprice
                    discount = pos_cls.calcSales(custTypeUUID, memberlevelinfo, posReceipt.grandTotal, categoryuuid, MinimiQty)
                    disc_qty = memberlevelinfo(6)
                Else
                    MinimiQty = qty
                    discount = pos_cls.calcSalesCategory(custTypeUUID, memberlevelinfo, categoryuuid, memberlevelinfo(9), MinimiQty)
                    disc_qty = memberlevelinfo(3)
                End If
                ' Levels with no positive value are skipped entirely.
                If Val(disc_qty) >= 0 And Val(disc_value) > 0 Then
                    Dim minimiReached As Integer = 0
                    ' No wrap-around is removed in threshold mode or when the minimum-quantity
                    ' setting is on. Otherwise the count is reduced to its position inside the
                    ' current cycle of disc_qty+1 items.
                    If Val(disc_qty) > 0 And Val(memberlevelinfo(6)) > 0 Or WELSALIXAdmin3x.varMinimumQtyCond Then
                        minimiReached = 0
                    ElseIf Val(disc_qty) > 0 Then
                        minimiReached = Math.Floor(discount / (Val(disc_qty) + 1)) * (Val(disc_qty) + 1)
                    End If
                    ' Worked example with disc_qty 2, a returned count of 5 and qty 1:
                    ' minimiReached is floor(5/3)*3 = 3, so discount becomes 5-3+1 = 3. Since 3
                    ' mod 3 = 0, the level applies on every third item.
                    discount = discount - minimiReached + MinimiQty

                    ' And and AndAlso share precedence, so the left pair is tested first. The
                    ' bracket then accepts any of these: the minimum-quantity setting with a
                    ' positive step, an exact multiple of step+1, a zero step, or threshold mode
                    ' with the total at or over field 6. In threshold mode a figure of 80 plus a
                    ' price of 25 reaches a threshold of 100.
                    If discount >= Val(disc_qty) And Not forceNoMemberPrice AndAlso (WELSALIXAdmin3x.varMinimumQtyCond And Val(disc_qty) > 0 Or Val(disc_qty) > 0 And discount Mod (Val(disc_qty) + 1) = 0 Or Val(disc_qty) = 0 Or Val(memberlevelinfo(6)) > 0 And discount >= Val(disc_qty)) Then
                        ' Per item uuid, this holds the tag's disc_qty_limit and the quantity
                        ' already carrying an original discount percent. Rows whose limit is above
                        ' -1 and already used up are left out of the group updates below; -1 means
                        ' unlimited.
                        Dim dic_exclCausedByMinimi As New Hashtable
                        'find out total exclusive item which already reach minimi discount
                        For i As Integer = 0 To POStbl.Rows.Count - 1
                            Dim dr As DataRow = POStbl.Rows(i)
                            If Not dic_exclCausedByMinimi.ContainsKey(dr("itemuuid")) Then
                                Dim item_t As item_tag = dr("item_tag")
                                Dim ht As New Hashtable
                                ht.Add("disc_qty_limit", item_t.disc_qty_limit)
                                ht.Add("disc_qty", 0)
                                dic_exclCausedByMinimi.Add(item_t.itemuuid, ht)
                            End If
                            If dr("disc_ori_percent") > 0 Then
                                dic_exclCausedByMinimi(dr("itemuuid"))("disc_qty") += dr("qty")
                            End If
                        Next

                        tmp_remark = memberlevelinfo(7)
                        Dim arrCategoryuuid As String = memberlevelinfo(9)
                        ' Four kinds are recognised. Percent and Amount set a discount on this
                        ' line. Fix Single and Fix Distribute instead replace the unit price and
                        ' zero the discount.
                        If disc_disc = "Percent" Then
                            If tmp_remark = "" Then tmp_remark = "Minimum Reached Over A " & memberlevelinfo(5)
                            ' Percent example: value 10 on a unit price of 40 gives disc 4 and
                            ' discpercent 10.
                            disc = (CDbl(disc_value) / 100) * localprice
                            discpercent = disc_value


                            ' With the minimum-quantity setting on, the same percent is copied to
                            ' existing lines of the same category. It also goes to lines whose top
                            ' parent category matches and is listed in field 9.
                            If WELSALIXAdmin3x.varMinimumQtyCond Then
                                For i As Integer = 0 To POStbl.Rows.Count - 1
                                    Dim dr As DataRow = POStbl.Rows(i)
                                    ' 0606 update category group sharing amount
                                    If (dr("categoryuuid") = categoryuuid Or (returnMainParentuuid(dr("categoryuuid")) = returnMainParentuuid(categoryuuid) And arrCategoryuuid.Contains(returnMainParentuuid(dr("categoryuuid"))))) And Not (dic_exclCausedByMinimi(dr("itemuuid"))("disc_qty_limit") <= dic_exclCausedByMinimi(dr("itemuuid"))("disc_qty") And dic_exclCausedByMinimi(dr("itemuuid"))("disc_qty_limit") > -1) Then
                                        dr("Remark") = pos_cls.appendSystemRemark(dr("Remark"), tmp_remark)
                                        dr("disc_ori_percent") = discpercent
                                        dr("percentage") = discpercent
                                        dr("disc_ori_value") = disc
                                    End If
                                Next
                            End If
                        ElseIf disc_disc = "Amount" Then
                            If tmp_remark = "" Then tmp_remark = "Minimum Reached Over A " & memberlevelinfo(5)
                            ' subtractOptionPrice_tbl here and addOptionPrice_tbl(-1) at the end
                            ' of this branch are called as a pair around the Amount handling; keep
                            ' them together.
                            pos_cls.subtractOptionPrice_tbl()
                            disc = disc_value
                            ' Amount example: value 5 on a unit price of 20 gives disc 5 and
                            ' discpercent 25. A zero price here would divide by zero.
                            discpercent = disc_value / localprice * 100

                            If WELSALIXAdmin3x.varMinimumQtyCond Then
                                For i As Integer = 0 To POStbl.Rows.Count - 1
                                    Dim dr As DataRow = POStbl.Rows(i)
                                    ' 0606 update category group sharing amount
                                    If (dr("categoryuuid") = categoryuuid Or (returnMainParentuuid(dr("categoryuuid")) = returnMainParentuuid(categoryuuid) And arrCategoryuuid.Contains(returnMainParentuuid(dr("categoryuuid"))))) And Not (dic_exclCausedByMinimi(dr("itemuuid"))("disc_qty_limit") <= dic_exclCausedByMinimi(dr("itemuuid"))("disc_qty") And dic_exclCausedByMinimi(dr("itemuuid"))("disc_qty_limit") > -1) Then
                                        Dim amtW8Disc As Double = 0
                                        ' For existing lines the percent is recomputed from each
                                        ' row's own price, so value 5 on a row priced 50 becomes
                                        ' 10 percent.
                                        amtW8Disc = (disc_value / dr("price")) * 100
                                        dr("Remark") = pos_cls.appendSystemRemark(dr("Remark"), tmp_remark)
                                        dr("disc_ori_percent") = amtW8Disc
                                        dr("percentage") = amtW8Disc
                                        dr("disc_ori_value") = disc
                                    End If
                                Next
                            End If
                            pos_cls.addOptionPrice_tbl(-1)
                        ElseIf disc_disc = "Fix Single" Then
                            If tmp_remark = "" Then tmp_remark = "Minimum Reached Over A " & memberlevelinfo(5)
                            disc = 0
                            discpercent = 0
                            If Not forceNoMemberPrice Then
                                ' Fix Single replaces the unit price with the level value, leaving
                                ' no separate discount.
                                localprice = disc_value
                            End If
                        ElseIf disc_disc = "Fix Distribute" Then
                            If tmp_remark = "" Then tmp_remark = "Minimum Reached Over A " & memberlevelinfo(5)
                            disc = 0
                            discpercent = 0
                            ' Fix Distribute spreads the level value over disc_qty+1 items. A
                            ' value of 10 with step 2 gives 10/3 per item, then formatted with
                            ' setDecimal.
                            Dim tmp As Double = (Val(disc_value) / (Val(disc_qty) + 1))
                            Dim distributeTotal As Double = tmp.ToString(WELSALIXAdmin3x.setDecimal)

                            If Not forceNoMemberPrice Then
                                localprice = distributeTotal
                            End If
                            ' Unlike Percent and Amount, this copies the distributed price to
                            ' matching existing lines whenever a category is given, independent of
                            ' the minimum-quantity setting. addOptionPrice_tbl is run for each
                            ' changed row index.
                            If Not categoryuuid = "" Then
                                For i As Integer = 0 To POStbl.Rows.Count - 1
                                    Dim dr As DataRow = POStbl.Rows(i)
                                    ' 0606 update category group sharing amount
                                    If (dr("categoryuuid") = categoryuuid Or (returnMainParentuuid(dr("categoryuuid")) = returnMainParentuuid(categoryuuid) And arrCategoryuuid.Contains(returnMainParentuuid(dr("categoryuuid"))))) And Not (dic_exclCausedByMinimi(dr("itemuuid"))("disc_qty_limit") <= dic_exclCausedByMinimi(dr("itemuuid"))("disc_qty") And dic_exclCausedByMinimi(dr("itemuuid"))("disc_qty_limit") > -1) Then
                                        dr("price") = distributeTotal
                                        dr("Remark") = pos_cls.appendSystemRemark(dr("Remark"), tmp_remark)
                                        pos_cls.addOptionPrice_tbl(i)
                                    End If
                                Next
                            End If
                        End If
                        If forceNoMemberPrice Then
                            tmp_remark = ""
                            disc = 0
                            discpercent = 0
                        End If
                        ' setMinimiDiscount later blocks the member and category discount lookup.
                        ' isUsingMinimiDiscount makes grouping also require a matching remark.
                        setMinimiDiscount = True
                        isUsingMinimiDiscount = True
                        Exit For
                    End If
                End If
            Next
        End If

        ' setid codes: 0 normal, 2 composite, 1 set element with price forced to zero, 3 set main.
        ' Later assignments win, so isSetMain overrides the other two.
        Dim setid As String = "0"
        If isCompositeItem Then setid = "2"
        If isSetItem Then
            setid = "1"
            localprice = 0
        End If
        If isSetMain Then setid = "3"
        Dim pos1 As Object = getPOSfrm()

        ' Merging into an existing line only happens when detail grouping is off, the caller did
        ' not force a new line and the item is not a group option.
        If WELSALIXAdmin3x.varDtlGroup = 0 And Not forceNoGroup AndAlso itag.isGroupOption = 0 Then

            For i As Integer = 0 To POStbl.Rows.Count - 1
                Dim dr As DataRow = POStbl.Rows(i)

                ' Only top-level lines are candidates; child lines carry a parent_itemuuid.
                If dr("parent_itemuuid").ToString = "" Then
                    ' A line matches on item, unit price, original discount percent and setid,
                    ' plus the remark when an auto discount is in use. When previous orders are
                    ' marked, lines loaded with a "*" marker are never merged into.
                    If dr("itemuuid") = itemuuid And Val(dr("price")) = Val(localprice) And Val(dr("disc_ori_percent")) = discpercent And Val(dr("setid")) = setid And (Not isUsingMinimiDiscount Or (isUsingMinimiDiscount And dr("Remark") = tmp_remark)) _
                        And (WELSALIXAdmin3x.varPosDisplayMarkPreviousOrder And dr("loadedrow").ToString.Contains("*") = False Or Not WELSALIXAdmin3x.varPosDisplayMarkPreviousOrder) Then

                        ' The stored quantity is rounded to three decimals before the new quantity
                        ' is added; VB turns the string-plus-number into numeric addition.
                        dr("qty") = Val(dr("qty")).ToString("0.000") + qty
                        rowhandler = i
                        ' Serial numbers accumulate comma-separated, while serial uuids use "|~|"
                        ' as the separator.
                        serialtotal = dr("serial")
                        If serialtotal = "" Then
                            serialtotal = serial
                        Else
                            serialtotal = serialtotal & "," & serial
                        End If
                        serialuuidtotal = dr("serialuuid")
                        ' A serial uuid already on the line cancels the add. The quantity is
                        ' rolled back, an error box is shown and 0 is returned without
                        ' recalculating totals.
                        If serialuuidtotal.Contains(serialuuid) And Not serialuuid = "" Then
                            WelsalixOnline.clsTopMostMessageBox.Show("", "Serial already scanned.", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                            dr("qty") = Val(dr("qty")).ToString("0.000") - qty
                            Return 0
                        Else
                            If serialuuidtotal = "" Then
                                serialuuidtotal = serialuuidtotal
                            Else
                                serialuuidtotal = serialuuidtotal & "|~|" & serialuuid
                            End If

                        End If

                        ' The shared command's connection is opened only if closed, and closed
                        ' again once the component reader is done.
                        If cmd.Connection.State = ConnectionState.Closed Then
                            cmd.Connection.Open()
                        End If
                        cmd.Parameters.Clear()
                        ' Lists the components defined for this item in the current company. Their
                        ' quantities are then added to the grid rows that follow the matched line.
                        cmd.CommandText = "Select 0, i.itemcode, i.itemdesc, c.elementqty, u.unituuid, c.itemuuid,c.elementuuid" & _
                                " From inventoryitem_component c " & _
                                 "Inner Join inventoryitem i On c.elementuuid = i.itemuuid" & _
                                " Inner Join unit u On c.element_unituuid = u.unituuid" & _
                                " where c.itemuuid=@itemuuid and c.companyid=@companyid"
                        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                        Dim dr2 As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        While dr2.Read
                            Dim dr3 As DataRow
                            ' Assumes component rows sit directly after the main line in the same
                            ' order the query returns them. The loop index is advanced so the
                            ' outer loop would skip them, although the method returns below.
                            dr3 = POStbl.Rows(i + 1)
                            dr3("qty") = Val(dr3("qty")) + dr2("elementqty")
                            i += 1
                        End While

                        ' When serials are tracked, the line quantity is the number of serial
                        ' uuids, overriding the added quantity.
                        If serialuuidtotal <> "" Then dr("qty") = Split(serialuuidtotal, "|~|").Length
                        dr2.Close()
                        cmd.Connection.Close()
                        ' Line amount is recomputed as price times quantity. The discount is
                        ' recomputed from the row's percentage, so a percent discount scales with
                        ' the new quantity.
                        dr("amount") = (Val(dr("price") * dr("qty"))).ToString("0.00")
                        frm2ndDisplay3x.update2nddisplayPOS(-1)
                        dr("disc") = Val(((dr("price") * Val(dr("qty"))) * Val(dr("percentage"))) / 100).ToString("0.00")
                        ' A zero discount is stored as "0" rather than "0.00"; DataRow column
                        ' names are not case sensitive, so "Disc" is the same column.
                        If dr("disc") = "0.00" Then
                            dr("Disc") = "0"
                        End If
                        dr("serial") = serialtotal
                        dr("serialuuid") = serialuuidtotal
                        ' Focus moves to the merged line before totals are recalculated, so the
                        ' grid shows the line that changed.
                        gvPOS.FocusedRowHandle = rowhandler
                        pos_cls.calcAll()
                        ' Pole display 1 gets the line amount, or unit price minus discount when
                        ' that option is on. The second value is the rounded receipt total in
                        ' "roundup" mode, otherwise the item code comes first.
                        If WELSALIXAdmin3x.varEnableStandDisplay Then
                            Dim sendAmount As String
                            sendAmount = dr("amount")
                            If WELSALIXAdmin3x.varSt1ShowDiscPrice And Val(disc) > 0 Then
                                sendAmount = (Val(localprice) - Val(disc)).ToString("0.00")
                            End If
                            If WELSALIXAdmin3x.varStandDisplay1Display = "roundup" Then
                                pos_cls.sendToDisplay1(WELSALIXAdmin3x.varCurrency & " " & sendAmount, WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00"))
                            Else
                                pos_cls.sendToDisplay1(itemcode, WELSALIXAdmin3x.varCurrency & " " & sendAmount)
                            End If
                        End If
                        ' Pole display 2 on the serial port is cleared, then written as two
                        ' strings in the same arrangement as display 1, but starting from the unit
                        ' price.
                        If pos1.SerialPortDisplay2.IsOpen Then
                            Dim sendAmount As String
                            sendAmount = localprice
                            If WELSALIXAdmin3x.varSt2ShowDiscPrice And Val(disc) > 0 Then
                                sendAmount = (Val(localprice) - Val(disc)).ToString("0.00")
                            End If
                            If WELSALIXAdmin3x.varStandDisplay1Display = "roundup" Then
                                pos_cls.clearStandDisplay2(pos1.SerialPortDisplay2)
                                pos1.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & sendAmount))
                                pos1.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00")))
                            Else
                                pos_cls.clearStandDisplay2(pos1.SerialPortDisplay2)
                                pos1.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(itemcode))
                                pos1.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & sendAmount))
                            End If
                        End If
                        ' A merge returns 0 rather than the row index, the same value as the
                        ' duplicate-serial case.
                        Return 0
                    End If
                End If


            Next
        End If


        Dim newqty As Double
        newqty = qty

        ' A new line with serials also counts its quantity from the serial uuid list.
        If serialuuidtotal <> "" Then newqty = Split(serialuuidtotal, "|~|").Length

        Dim taxtype As String = itag.tax_type
        Dim taxamt As Decimal = itag.tax_amount

        ' A tag tax amount of -1 means the item has none of its own and the global tax rate is
        ' used.
        If taxamt = -1 Then taxamt = WELSALIXAdmin3x.varTaxAmount
        alltax = "0"
        Dim taxenable As Boolean = itag.tax_enabled
        ' The tax label is built from type and amount. A rate of 6 gives "6 %", "6 % incl", "6
        ' incl" or "6". "Inclusive Percent" is normalised to "Inclusive Percentage". With tax
        ' disabled the label is "0".
        If taxenable Then
            If taxtype = "Percentage" Then
                alltax = taxamt & " " & "%"
            ElseIf taxtype = "Inclusive Percentage" Then
                alltax = taxamt & " % incl"
            ElseIf taxtype = "Inclusive Percent" Then
                taxtype = "Inclusive Percentage"

                alltax = taxamt & " % incl"
            ElseIf taxtype = "Inclusive Amount" Then
                alltax = taxamt & " incl"
            Else
                alltax = taxamt.ToString
            End If
        End If
        ' A caller's remark is appended to any auto-discount remark with a comma.
        If appendremark <> "" Then
            If tmp_remark <> "" Then
                tmp_remark = tmp_remark & "," & appendremark
            Else
                tmp_remark = appendremark
            End If
        End If
        Dim unitname As String = ""
        ' An unknown unit uuid leaves the unit name empty instead of failing.
        If Not unituuid = "" AndAlso Not pos_cls.dic_unituuid_unitname.TryGetValue(unituuid, unitname) Then
            unitname = ""
        End If
        ' A zero-priced line, such as a set element, never keeps a discount.
        If localprice = 0 Then
            disc = 0
            discpercent = 0
        End If

        Dim isDiscountCate As Integer = 0

        ' The category's discount flag comes from the cached dic_catuuid_btn table in sysDS; a
        ' category not found there counts as not discounted.
        Dim drz() As DataRow = sysDS.Tables("dic_catuuid_btn").Select("categoryuuid='" & categoryuuid & "'")
        If drz.Count > 0 Then
            Dim drz2 As DataRow = drz(0)
            isDiscountCate = drz2("discount_enabled")
        End If
        ' The database price lookup is skipped for set elements and when an auto-discount level
        ' already applied.
        If Not isSetItem And Not setMinimiDiscount And (isDiscountCate = 1 Or itag.membership_fixprice_enable = 1) Then
            Dim dt_itemPrice As New DataTable
            ' Returns a row only when the category discount is enabled and either untimed or its
            ' time range contains now, or when the item has a member fixed price enabled. Both
            ' time parameters are the current time, so the range test is from <= now <= to.
            Dim sqlAdp3 As SqlDataAdapter = getAdp("select ip.price as oriprice, coalesce(ip.discount, 0) as itemdiscount, coalesce(ic.discount, 0) as categorydiscount, coalesce(ic.discount_type, '') as discount_type, membership_fixprice, membership_fixprice_enable from inventoryitem i left join itemcategory ic on i.categoryuuid = ic.categoryuuid left join itemprice ip on ip.itemuuid = i.itemuuid where i.itemuuid = @itemuuid and priceuuid = @priceuuid and ((ic.discount_enabled = '1' and ((ic.discount_time_type_cat = '' or ic.discount_time_type_cat is null) or (ic.discount_time_type_cat = 'Time Range' and ic.discount_time_from_cat <= @timefrom and ic.discount_time_to_cat >= @timeto))) or membership_fixprice_enable = '1');")
            sqlAdp3.SelectCommand.Parameters.AddWithValue("@itemuuid", itemuuid)
            sqlAdp3.SelectCommand.Parameters.AddWithValue("@priceuuid", priceuuid)
            sqlAdp3.SelectCommand.Parameters.AddWithValue("@timefrom", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            sqlAdp3.SelectCommand.Parameters.AddWithValue("@timeto", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))

            sqlAdp3.Fill(dt_itemPrice)
            If dt_itemPrice.Rows.Count > 0 Then
                ' A member fixed price replaces the unit price and clears any discount.
                If Val(dt_itemPrice(0)("membership_fixprice_enable")) = 1 Then
                    localprice = Val(dt_itemPrice(0)("membership_fixprice")).ToString("0.00")
                    If tmp_remark = "" Then
                        tmp_remark = "Member Price"
                    Else
                        tmp_remark += " Member Price"
                    End If
                    disc = 0
                    discpercent = 0
                Else
                    ' A category discount applies only when the item has no discount of its own.
                    ' As Amount, 5 on a price of 50 gives disc 5 and 10 percent. Otherwise a rate
                    ' of 10 on 50 gives disc 5 and 10 percent.
                    If Val(dt_itemPrice(0)("itemdiscount")) = 0 Then
                        If tmp_remark = "" Then
                            tmp_remark = "Category Discount"
                        Else
                            tmp_remark += " Category Discount"
                        End If
                        If dt_itemPrice(0)("discount_type") = "Amount" Then
                            disc = dt_itemPrice(0)("categorydiscount")
                            discpercent = dt_itemPrice(0)("categorydiscount") / localprice * 100
                        Else
                            disc = dt_itemPrice(0)("categorydiscount") / 100 * localprice
                            discpercent = dt_itemPrice(0)("categorydiscount")
                        End If

                    ElseIf Val(dt_itemPrice(0)("itemdiscount")) > 0 And tmp_remark = "" Then
                        If tmp_remark = "" Then
                            tmp_remark = "Item Discount"
                        Else
                            tmp_remark += " Item Discount"
                        End If
                    End If
                End If
            End If

        End If

        Dim oriDiscAmt As Double = 0
        ' The cost column is filled from the tag's item cost.
        oriDiscAmt = itag.itemCost

        Dim colImg_q As Image
        If WELSALIXAdmin3x.varPosDisplayImage Then
            ' The image is read into memory before decoding, so the picture does not hold the file
            ' open. Any load error falls back to the stock no-photo image.
            If File.Exists(imgCol) Then
                Try
                    colImg_q = Image.FromStream(New MemoryStream(File.ReadAllBytes(imgCol)))
                Catch ex As Exception
                    colImg_q = My.Resources.noPhoto
                End Try
            Else
                colImg_q = My.Resources.noPhoto
            End If
        Else
            colImg_q = My.Resources.noPhoto
        End If

        ' Images wider than 100 pixels are scaled down with resizePhoto when images are shown.
        If colImg_q.Width > 100 And WELSALIXAdmin3x.varPosDisplayImage Then
            colImg_q = resizePhoto(colImg_q, 100)
        End If
        ' Prepaid and redemption lines follow their own tax rule. When the matching ChargeTax
        ' setting is off, the type comes from getItemTax and the rate text from rcpPayment.taxAmt.
        ' When it is on, the line is labelled "0 %" as Percentage.
        If itemuuid = pos_cls.dic_prepaid_item Or itemuuid = pos_cls.dic_redemption_item Then
            If itemuuid = pos_cls.dic_prepaid_item And Not WELSALIXAdmin3x.varPrepaidChargeTax Or itemuuid = pos_cls.dic_redemption_item And Not WELSALIXAdmin3x.varRedeemChargeTax Then
                taxamt = inventory3x_cls.getItemTax(itemuuid, taxtype, taxenable)
                alltax = Val(rcpPayment.taxAmt.Replace("%", ""))
                itag.tax_enabled = If(taxenable, "1", "0")
                If taxtype = "Percentage" Then
                    alltax &= " " & "%"
                ElseIf taxtype = "Inclusive Percentage" Then
                    alltax &= " % incl"
                ElseIf taxtype = "Inclusive Percent" Then
                    taxtype = "Inclusive Percentage"
                    alltax &= " % incl"
                ElseIf taxtype = "Inclusive Amount" Then
                    alltax &= " incl"
                Else
                    alltax = alltax.ToString
                End If
            Else
                alltax = "0" & " %"
                taxtype = "Percentage"
            End If
        End If
        Dim taxcode As String = itag.pos_tax_code
        Dim tax_uuid As String = itag.pos_taxcodeuuid

        ' updateColumn rewrites the focused row of POStbl instead of adding to dt_pop. rowhandler
        ' stays -1 in this branch, and that is what the method returns.
        If updateColumn = True Then
            Dim changeRow As DataRow
            changeRow = POStbl.Rows(gvPOS.FocusedRowHandle)
            changeRow.Item("price") = localprice
            changeRow.Item("qty") = newqty
            ' Amount is set to the unit price here; the line total is left to the later
            ' recalculation and display refresh.
            changeRow.Item("amount") = localprice
            changeRow.Item("disc") = disc.ToString
            changeRow.Item("percentage") = discpercent.ToString
            changeRow.Item("remark") = pos_cls.appendSystemRemark(changeRow.Item("Remark"), tmp_remark)
            changeRow.Item("priceuuid") = priceuuid
            changeRow.Item("item_tag") = itag
        Else

            ' New rows are created from dt_pop, so the caller chooses between POStbl and
            ' POStblSet.
            Dim masterRow As DataRow = dt_pop.NewRow
            masterRow.Item("ColImg") = colImg_q
            masterRow.Item("item") = itemcode
            masterRow.Item("nickname") = nickname
            masterRow.Item("itemDesc") = itemdesc
            masterRow.Item("price") = localprice
            masterRow.Item("qty") = newqty
            masterRow.Item("amount") = localprice

            masterRow.Item("itemuuid") = itemuuid
            masterRow.Item("disc") = disc.ToString(WELSALIXAdmin3x.setDecimal)
            masterRow.Item("percentage") = discpercent.ToString(WELSALIXAdmin3x.setDecimal)
            masterRow.Item("parent_itemuuid") = itag.pos_parent_itemuuid
            masterRow.Item("parent_dtluuid") = itag.pos_parentdtluuid

            masterRow.Item("unituuid") = unituuid
            masterRow.Item("remark") = tmp_remark
            masterRow.Item("option") = ""
            masterRow.Item("optionuuid") = ""

            masterRow.Item("serial") = serialtotal
            masterRow.Item("serialuuid") = serialuuidtotal

            masterRow.Item("goodsexchange") = ""
            masterRow.Item("goodsexchangeuuid") = ""
            masterRow.Item("tax") = alltax

            'insert pattern 20 it.img column to chk
            masterRow.Item("chk") = False
            masterRow.Item("serv") = ""
            masterRow.Item("servByid") = 0
            masterRow.Item("setid") = setid
            masterRow.Item("priceuuid") = priceuuid
            masterRow.Item("unit") = unitname
            ' "1900-01-01 00:00:00" fills the creation and completion dates of a line not yet
            ' saved.
            masterRow.Item("dateCreation") = "1900-01-01 00:00:00"


            masterRow.Item("cost") = oriDiscAmt
            masterRow.Item("tax_type") = taxtype
            masterRow.Item("tax_enabled") = taxenable
            masterRow.Item("categoryuuid") = categoryuuid
            ' Each new line gets a fresh uuid as its detail key.
            masterRow.Item("posdetailuuid") = Guid.NewGuid.ToString
            masterRow.Item("taxcodeuuid") = tax_uuid

            masterRow.Item("complete_date") = "1900-01-01 00:00:00"
            ' The setid is also stored on the tag before the tag is attached to the row.
            itag.pos_setid = setid
            masterRow.Item("item_tag") = itag
            masterRow.Item("hide_from_receipt") = CBool(If(itag.auto_hide = 1, 1, 0))
            ' The original discount and price columns keep the values computed at entry.
            ' disc_ori_percent is what the grouping match and the per-item discount limit count
            ' read on later adds.
            masterRow.Item("disc_ori_value") = disc.ToString
            masterRow.Item("disc_ori_percent") = discpercent.ToString
            masterRow.Item("price_ori_value") = localprice

            ' The new row is appended last, so its index is the row count minus one; that index is
            ' focused and returned.
            dt_pop.Rows.Add(masterRow)
            rowhandler = dt_pop.Rows.Count - 1
            gvPOS.FocusedRowHandle = rowhandler

        End If
        Dim pmv(14) As Object
        pmv(0) = 1
        pmv(1) = newqty
        pmv(2) = unitname '"UOM"
        pmv(3) = colImg_q '"Image"
        pmv(4) = itemcode '"Code"
        pmv(5) = itemdesc '"Description"
        pmv(6) = localprice 'Price"
        pmv(7) = localprice 'Amount"
        pmv(8) = disc 'Disc"
        pmv(9) = discpercent 'Disc%"
        pmv(10) = tmp_remark 'Remark"
        pmv(11) = ""
        pmv(12) = serialtotal
        pmv(13) = alltax

        pmv(14) = ""


        ' The second screen is updated in full after an edit, or gets the new row from POStblSet
        ' or POStbl by table name. Any error there is swallowed so the sale continues.
        If WELSALIXAdmin3x.varDualScreen Then
            Try
                If updateColumn Then
                    frm2ndDisplay3x.update2nddisplayPOS(-1)
                ElseIf dt_pop.TableName = "POStblSet" Then
                    Dim row As DataRow
                    row = POStblSet.Rows(rowhandler)
                    frm2ndDisplay3x.addSetRow(row)
                Else
                    Dim row As DataRow
                    row = POStbl.Rows(rowhandler)
                    frm2ndDisplay3x.addRow(row)
                End If

            Catch ex As Exception

            End Try
        End If
        ' Closes the shared command connection on the new-row path as well.
        cmd.Connection.Close()

        ' Entry fields are reset before totals are recalculated for the new state of the table.
        pos_cls.resettxtfield(False)
        pos_cls.calcAll()
        If WELSALIXAdmin3x.varEnableStandDisplay Then
            Dim amountel As String
            ' Display 1 shows price times quantity, or unit price minus discount when discounted
            ' prices are shown. Price 10 with qty 3 shows 30.00.
            amountel = (Val(localprice) * newqty).ToString("0.00")
            If WELSALIXAdmin3x.varSt1ShowDiscPrice And Val(disc) > 0 Then
                amountel = (Val(localprice) - Val(disc)).ToString("0.00")
            End If
            If WELSALIXAdmin3x.varStandDisplay1Display = "roundup" Then
                pos_cls.sendToDisplay1(WELSALIXAdmin3x.varCurrency & " " & amountel, WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00"))
            Else
                pos_cls.sendToDisplay1(itemcode, WELSALIXAdmin3x.varCurrency & " " & amountel)
            End If
        End If

        If pos1.SerialPortDisplay2.IsOpen Then
            Dim sendAmount As String
            ' Display 2 always starts from the unit price, not the line total.
            sendAmount = localprice
            If WELSALIXAdmin3x.varSt2ShowDiscPrice And Val(disc) > 0 Then
                sendAmount = (Val(localprice) - Val(disc)).ToString("0.00")
            End If
            If WELSALIXAdmin3x.varStandDisplay1Display = "roundup" Then
                pos_cls.clearStandDisplay2(pos1.SerialPortDisplay2)
                pos1.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & sendAmount))
                pos1.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00")))

            Else
                pos_cls.clearStandDisplay2(pos1.SerialPortDisplay2)
                pos1.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(itemcode))
                pos1.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & sendAmount))
            End If
        End If
        frm2ndDisplay3x.refresh2nddisplay()
        refreshDisplay()
        ' Returns the new row index, or -1 after an updateColumn edit.
        Return rowhandler
    End Function
End Class
