' Handles a scanned manufacturer code at the till and flattens the till's item table into
' delimited records. A scan is first checked as a set code, then added directly by code. If that
' fails, each barcode setting row is tried to cut an item code, embedded price and quantity out of
' the scan. Failing all that, it opens a preset new-item form or shows a "not exists" overlay.
' Both methods work on frmPOS25x's POS table and the WELSALIXAdmin3x settings. The scan path also
' shares the outOfStock flag, which is cleared after every scan.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors
Imports System.Drawing.Printing
Imports System.Net.Sockets
Imports System.Math
Imports System.Net.Mail
Imports System.Net.Mime
Imports System.IO.Compression
Imports System.Data.SQLite
Imports ixlavel

Partial Public Class clsPOS
    '====================================================
    'PART 1: MfgCode
    '====================================================
    Sub pos_btnMfgEnterClick(ByVal mfgcode As String, ByVal scanPriceCode As Boolean)
        ' -1 means nothing has been added yet; every later branch tests result against -1, and the
        ' settings loop stops once it is above -1.
        Dim result As Integer = -1
        ' A set code takes priority: the whole set is added, the scan box is cleared and no item
        ' lookup runs.
        Dim setuuid As String = isSet(mfgcode)
        If setuuid <> "" Then
            frmPOS25x.addSetBySetuuid(setuuid)
            frmPOS25x.txtMfgCode2.Text = ""
            Exit Sub
        End If

        ' The user's flag is saved, forced to True for the direct lookup only, and put back right
        ' after it, so a plain miss shows no message before the barcode settings are tried.
        Dim varNeverShowMsgNoPriceAnonymous As Boolean
        varNeverShowMsgNoPriceAnonymous = WELSALIXAdmin3x.varNeverShowMsgNoPriceAnonymous
        WELSALIXAdmin3x.varNeverShowMsgNoPriceAnonymous = True

        Dim weightMachineValue As Double = 0
        ' With auto weighing on, the item is resolved from the code so the form can read the
        ' scale; Val turns the text reading into a number, and an empty reading gives 0.
        If WELSALIXAdmin3x.varWeightAutoGetWeight Then
            Dim itemuuid As String = inventory3x_cls.getItemUUIDviaMfgCode(mfgcode)
            frmPOS25x.GetWeightFromWeightMachine(itemuuid)
            weightMachineValue = Val(frmPOS25x.weightMachineValue)
        End If
        ' Cleared so a reading cannot carry over into the next scan.
        frmPOS25x.weightMachineValue = ""
        result = pos_cls.addItemByMfgCode_tbl(frmPOS25x.POStbl, mfgcode, "", "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, False, weightMachineValue)
        WELSALIXAdmin3x.varNeverShowMsgNoPriceAnonymous = varNeverShowMsgNoPriceAnonymous

        ' Barcode-setting parsing runs only when the full code matched nothing.
        If result = -1 Then
            Dim dr As DataRow
            Dim dt As New DataTable '//: Creates a new System.Data.DataTable class.
            Dim sql As String = ""

            ' Settings rows for the current company, skipping those whose offline value is '3',
            ' are tried in barcode_set_name order until one of them adds an item.
            sql = "SELECT barcodeuuid, mfgcode_start, mfgcode_end, price_start, price_end, [decimal], qty_start, qty_end, qty_decimal FROM a_barcode_setting WHERE companyid=" & WELSALIX3x.companyid & " and (offline <> '3' or offline is null) ORDER BY barcode_set_name"
            sql = tsql_mysql.t_my_select(sql)
            Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
            ' A failed fill only shows the error, and the loop then runs over whatever rows the
            ' table holds.
            Try
                adp.Fill(dt)
            Catch e As Exception
                MsgBox(e.Message)
            End Try
            For Each dr In dt.Rows
                Dim price As String = ""
                Dim mfgcode_price As String = ""
                Dim qty As String = ""
                ' Any failure on a row, such as a Substring past the end of a short scan, is
                ' swallowed so the next setting is tried.
                Try
                    ' Positions are zero-based and inclusive: start 1, end 6 on "2123456001509"
                    ' gives length 6-1+1 = 6, so the item code is "123456".
                    mfgcode_price = mfgcode.Substring(dr("mfgcode_start"), dr("mfgcode_end") - dr("mfgcode_start") + 1).ToString
                    ' A start or end of -1 in the setting marks that the barcode carries no price
                    ' field.
                    If Val(dr("price_start") <> -1 And Val(dr("price_end")) <> -1) Then
                        price = mfgcode.Substring(dr("price_start"), dr("price_end") - dr("price_start") + 1).ToString
                    End If
                    If Val(dr("qty_start") <> -1 And Val(dr("qty_end")) <> -1) Then
                        qty = mfgcode.Substring(dr("qty_start"), dr("qty_end") - dr("qty_start") + 1).ToString
                    End If
                    ' The decimal column moves the decimal point: a price field "01509" with
                    ' decimal 2 becomes 1509 / 100 = 15.09; other decimal values leave the digits
                    ' unscaled.
                    If Val(dr("price_start") <> -1 And Val(dr("price_end")) <> -1) Then
                        If Val(dr("decimal")) = Val("1") Then
                            price = (Val(price) / 10).ToString
                        ElseIf Val(dr("decimal")) = Val("2") Then
                            price = (Val(price) / 100).ToString
                        ElseIf Val(dr("decimal")) = Val("3") Then
                            price = (Val(price) / 1000).ToString
                        ElseIf Val(dr("decimal")) = Val("4") Then
                            price = (Val(price) / 10000).ToString
                        ElseIf Val(dr("decimal")) = Val("5") Then
                            price = (Val(price) / 100000).ToString
                        End If
                    End If
                    ' Quantity is scaled the same way by qty_decimal; with no quantity field it
                    ' defaults to 1.
                    If Val(dr("qty_start") <> -1 And Val(dr("qty_end")) <> -1) Then
                        If Val(dr("qty_decimal")) = Val("1") Then
                            qty = (Val(qty) / 10).ToString
                        ElseIf Val(dr("qty_decimal")) = Val("2") Then
                            qty = (Val(qty) / 100).ToString
                        ElseIf Val(dr("qty_decimal")) = Val("3") Then
                            qty = (Val(qty) / 1000).ToString
                        ElseIf Val(dr("qty_decimal")) = Val("4") Then
                            qty = (Val(qty) / 10000).ToString
                        ElseIf Val(dr("qty_decimal")) = Val("5") Then
                            qty = (Val(qty) / 100000).ToString
                        End If
                    Else
                        qty = 1
                    End If
                    Dim newprice As String = ""
                    If Val(dr("price_start") <> -1 And Val(dr("price_end")) <> -1) Then
                        ' The embedded figure is treated as a line total and turned into a unit
                        ' price: 15.09 with qty 0.5 gives 30.18, and with qty 1 it stays 15.09.
                        newprice = price / qty
                    End If
                    Dim barcodeuuid_Temp As String = ""
                    ' dic_mfgcode_a_barcode_set maps an item code to the setting it belongs to. An
                    ' unmapped code is tried directly, then as a price code if scanPriceCode is
                    ' on. A code mapped to this row's setting is added directly. A code mapped to
                    ' another setting can only resolve as a price code.
                    If dic_mfgcode_a_barcode_set.TryGetValue(mfgcode_price, barcodeuuid_Temp) = False Then
                        result = pos_cls.addItemByMfgCode_tbl(frmPOS25x.POStbl, mfgcode_price, "", "", qty, newprice, "", False, False, False, True, False, False, "", "", True, "", False, False, 0)
                        If result < 0 And scanPriceCode = True Then
                            Dim itemuuidAndunituuid As String = pos_cls.getItemuuidFromPriceCode(mfgcode_price)
                            ' The lookup returns "itemuuid~unituuid"; an empty first part means no
                            ' match, and the unit part is read only after a match.
                            Dim itemuuidAndunituuid_Arr() As String = itemuuidAndunituuid.Split("~")
                            Dim itemuuid As String = itemuuidAndunituuid_Arr(0)
                            If itemuuid <> "" Then
                                Dim unituuid As String = itemuuidAndunituuid_Arr(1)
                                ' Added by item and unit uuid with an empty code, passing the
                                ' parsed quantity and unit price.
                                result = pos_cls.addItemByMfgCode_tbl(frmPOS25x.POStbl, "", itemuuid, "", qty, newprice, "", False, False, False, True, False, False, "", "", True, unituuid, False, False, 0)
                            End If
                        End If
                    ElseIf barcodeuuid_Temp = dr("barcodeuuid") Then
                        result = pos_cls.addItemByMfgCode_tbl(frmPOS25x.POStbl, mfgcode_price, "", "", qty, newprice, "", False, False, False, True, False, False, "", "", True, "", False, False, 0)
                    Else
                        If scanPriceCode = True Then
                            Dim itemuuidAndunituuid As String = pos_cls.getItemuuidFromPriceCode(mfgcode_price)
                            Dim itemuuidAndunituuid_Arr() As String = itemuuidAndunituuid.Split("~")
                            Dim itemuuid As String = itemuuidAndunituuid_Arr(0)
                            If itemuuid <> "" Then
                                Dim unituuid As String = itemuuidAndunituuid_Arr(1)
                                result = pos_cls.addItemByMfgCode_tbl(frmPOS25x.POStbl, "", itemuuid, "", qty, newprice, "", False, False, False, True, False, False, "", "", True, unituuid, False, False, 0)
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
                ' The first setting that yields an item ends the search.
                If result > -1 Then
                    Exit For
                End If

            Next
        End If

        Dim mfgcodeToShowInSearcbBox As String = ""
        ' Still unmatched with pop-up enabled: the item form is reset for a new item with the
        ' scanned code and the default tax settings, and the code is kept to refill the scan box.
        If result = -1 And WELSALIXAdmin3x.varScanPopNewItemNotExist Then
            frmItem4x.clearTextBox()
            frmItem4x.txtItemName.Enabled = True
            frmItem4x.txtItemName.ReadOnly = False
            frmItem4x.cbocosttype.Enabled = True
            frmItem4x.txtcost.Text = ""
            frmItem4x.mfgcode = mfgcode
            mfgcodeToShowInSearcbBox = mfgcode
            frmItem4x.txtMfgCode.Text = ""
            frmItem4x.txtonHand.Text = "0"
            frmItem4x.cboProp.Enabled = True
            frmItem4x.removeAllProp()
            frmItem4x.tsBtnSave.Enabled = False
            frmItem4x.txtonHand.ReadOnly = True
            frmItem4x.cboTaxType.SelectedValue = WELSALIXAdmin3x.varTaxType
            frmItem4x.txtTaxAmount.Text = WELSALIXAdmin3x.varTaxAmount.ToString
            frmItem4x.chkTaxEnabled.Checked = WELSALIXAdmin3x.varTaxEnabled
            frmItem4x.cboColour.SelectedIndex = -1
            frmItem4x.Show()
            frmItem4x.loaditem("", "", Nothing)

        ElseIf result = -1 And outOfStock = False Then
            ' A miss is only announced when outOfStock is not set; the overlay shows the scanned
            ' code, then the message.
            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Exclamation)
            frmPOS25x.showOverlayMessage(mfgcode, True, True)
            frmPOS25x.showOverlayMessage("Item Not Exists", False, True)
        End If
        ' Reset on every scan so the flag only affects the scan that set it.
        outOfStock = False
        frmPOS25x.txtMfgCode2.Text = ""
        ' The scan box is always cleared and then refilled only on the new-item path.
        If mfgcodeToShowInSearcbBox <> "" Then
            frmPOS25x.txtMfgCode2.Text = mfgcodeToShowInSearcbBox
        End If
    End Sub
    '====================================================
    'PART 2: Items on Table (dataset)
    '====================================================
    Function createItemArr(ByRef itemArr() As String, ByRef POSds As DataSet) As Double
        '>> 1.8.5.8
        Dim POStbl As DataTable = POSds.Tables("POStbl")
        ' Running net total: each row's price * qty minus its original discount, then minus the
        ' receipt's extra discount.
        Dim discountval As Double = 0
        ' itemArr is filled by row index, so the caller must size it to at least the row count.
        For i = 0 To POStbl.Rows.Count - 1
            Dim POSrow As DataRow = POStbl.Rows(i)

            Dim item As Object = POSrow.Item("item")
            Dim qty As Object = POSrow.Item("qty")
            '1.8.7.2
            Dim itemuuid As Object = POSrow.Item("itemuuid")
            ' Price is kept as text formatted with setDecimal and converted back implicitly
            ' wherever it is used in arithmetic.
            Dim price As String = Format(POSrow.Item("price"), WELSALIXAdmin3x.setDecimal).ToString
            Dim disc As Double = Val(POSrow.Item("disc_ori_value"))
            Dim disc_ori_amount As String = disc.ToString
            Dim parent_itemuuid As String = POSrow.Item("parent_itemuuid").ToString
            Dim unituuid As Object = POSrow.Item("unituuid")
            Dim Remark As Object = POSrow.Item("Remark")
            Dim rcvOption As String = ""
            Dim rcvOptionGroup As String = ""
            '> 1.8.4.9
            For Each optionRow As DataRow In POSds.Tables("POStblOption").Rows
                If POSrow("posdetailuuid") = optionRow("docuuid") Then
                    Dim option_name As String = optionRow("option_name")
                    Dim option_price As String = optionRow("option_price")
                    Dim itemgroupuuid As String = optionRow("itemgroupuuid")
                    If rcvOption = "" Then '1.8.6.6 
                        ' Example: option "Large" priced "1.5" gives "Large Add: 1.50".
                        rcvOption = option_name & " Add: " & Val(option_price).ToString("0.00")
                    Else
                        rcvOption = rcvOption & ", " & option_name & " Add: " & Val(option_price).ToString("0.00")
                    End If
                    If rcvOptionGroup = "" Then
                        rcvOptionGroup = itemgroupuuid
                    Else
                        rcvOptionGroup = rcvOptionGroup & "|~|" & itemgroupuuid
                    End If
                End If
            Next
            Dim optionname As String = rcvOption
            Dim itemGroupUuid_a_string_append_with_pipe As String = rcvOptionGroup

            Dim serial As Object = POSrow.Item("serial")
            Dim serialuuid As Object = POSrow.Item("serialuuid")
            Dim item_tag As ixlavel.item_tag = POSrow.Item("item_tag")
            Dim chk As String
            ' Boolean columns are written as "1" or "0" in the record.
            If POSrow.Item("chk") = True Then
                chk = "1"
            Else
                chk = "0"
            End If
            Dim serv As String = POSrow.Item("serv").ToString()
            Dim servByid As String = POSrow.Item("servByid").ToString()
            Dim setid As String = POSrow.Item("setid").ToString()
            Dim priceuuid As String = POSrow.Item("priceuuid").ToString()
            ' These six fields are always empty here; they only hold their positions in the
            ' record.
            Dim receipt_mfgcode As String = ""
            Dim receipt_itemcode As String = ""
            Dim if_oreder_mark_non_sale_unituuid_and_intvl_days As String = ""
            Dim qrcode As String = ""
            Dim receipt_extra As String = ""
            Dim if_oreder_mark_non_sale_item_uuid As String = ""
            Dim datecreation As String = POSrow.Item("datecreation").ToString() '1.9.9.7
            Dim tax_type As String = POSrow.Item("tax_type").ToString()
            ' The tax column may carry a percent sign: "6%" becomes 6.
            Dim tax As Double = Val(POSrow.Item("tax").replace("%", "").ToString)
            Dim taxcodeuuid As String = POSrow.Item("taxcodeuuid").ToString()
            Dim complete_date As String = POSrow.Item("complete_date").ToString() 'tNOW 1.8.9.7
            Dim physicalcheck As String = item_tag.physicalcheck.ToString() 'tNOW 1.8.9.2.8
            Dim serial_ctrl As String = item_tag.serial_ctrl.ToString() 'tNOW 1.8.9.2.9
            Dim itemCost As String = item_tag.itemCost.ToString()
            ' Percent Cost takes a percentage of the price. Before discount: price 20, cost 30
            ' gives 6. After discount: price 20, discount 4, qty 2 gives (20 - 2) * 30% = 5.4.
            ' With neither setting it uses the tag price. Fix Profit gives price minus cost: 20 -
            ' 5 = 15.
            If item_tag.cost_type = "Percent Cost" Then
                Dim costPercentPrice As Double
                If WELSALIXAdmin3x.varPercentCostSalePriceBefDisc Then
                    costPercentPrice = Val(price) * Val(item_tag.itemCost) / 100
                    itemCost = costPercentPrice.ToString
                ElseIf WELSALIXAdmin3x.varPercentCostSalePriceAfterDisc Then
                    costPercentPrice = (Val(price) - (Val(disc_ori_amount) / Val(qty))) * Val(item_tag.itemCost) / 100
                    itemCost = costPercentPrice.ToString
                Else
                    costPercentPrice = Val(item_tag.price) * Val(item_tag.itemCost) / 100
                    itemCost = costPercentPrice.ToString
                End If
            ElseIf item_tag.cost_type = "Fix Profit" Then
                Dim costFixPerfit As Double = Val(price) - Val(item_tag.itemCost)
                itemCost = costFixPerfit.ToString
            End If
            Dim isRecurrItem_for_this_priceuuid As String = item_tag.isRecurrItem_for_this_priceuuid.ToString()
            Dim unitCodeAndPriceUuid As String = item_tag.priceuuid
            Dim isGroupOption As Integer = item_tag.isGroupOption
            Dim reorderlevel As Integer = item_tag.reorderlevel
            'tNOW 1.8.4.9
            Dim hide_from_receipt As String
            ' Converted to "1"/"0" like chk above.
            If POSrow.Item("hide_from_receipt") = True Then
                hide_from_receipt = "1"
            Else
                hide_from_receipt = "0"
            End If
            Dim add_to_locker As Integer = item_tag.add_to_locker

            Dim goodsexchangeuuid As String = POSrow.Item("goodsexchangeuuid")
            Dim posdetailuuid As String = POSrow.Item("posdetailuuid")

            ' A record of 39 fields joined by "~~" in a fixed order; readers split on "~~" and
            ' rely on each field's position.
            itemArr(i) = itemuuid.ToString + "~~" + price.ToString + "~~" + qty.ToString + "~~" + item + "~~" + disc_ori_amount + "~~" + parent_itemuuid + "~~" + unituuid + "~~" + receipt_mfgcode + "~~" + receipt_itemcode + "~~" + if_oreder_mark_non_sale_unituuid_and_intvl_days + "~~" + qrcode + "~~" + receipt_extra + "~~" + Remark + "~~" + optionname + "~~" + itemGroupUuid_a_string_append_with_pipe + "~~" + serial + "~~" + serialuuid + "~~" + chk + "~~" + serv + "~~" + servByid + "~~" + setid + "~~" + priceuuid + "~~" + if_oreder_mark_non_sale_item_uuid + "~~" + datecreation + "~~" + tax_type + "~~" + tax.ToString + "~~" + taxcodeuuid + "~~" + complete_date + "~~" + physicalcheck + "~~" + serial_ctrl + "~~" + itemCost + "~~" + isRecurrItem_for_this_priceuuid + "~~" + unitCodeAndPriceUuid + "~~" + isGroupOption.ToString + "~~" + reorderlevel.ToString + "~~" + hide_from_receipt + "~~" + add_to_locker.ToString + "~~" + goodsexchangeuuid + "~~" + posdetailuuid  '>> 1.8.4.9 'tNOW 1.8.8.7
            ' Example: price 20, qty 2, discount 4 adds 36 to the total.
            discountval = discountval + price * qty - disc_ori_amount

        Next
        '1.8.9.9
        If frmPOS25x.posReceipt.extraDisc > 0 Then
            ' The receipt-level extra discount is taken off once, after all rows, and only when it
            ' is positive.
            discountval = discountval - frmPOS25x.posReceipt.extraDisc
        End If

        ' An empty table returns 0 less any extra discount.
        createItemArr = discountval

    End Function

End Class
