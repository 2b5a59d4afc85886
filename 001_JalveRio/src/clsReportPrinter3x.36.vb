' Builds the item-detail block of a receipt as a text stream of "~~...~~" layout directives and
' pipe-separated cell rows, in two layouts. Each function works out the displayed line price from
' the price/discount settings and, when varDtlInvRemark is on, reads the inventory remark through
' an opened SqlCommand. It collects serial numbers for the line from the passed barcode table and
' falls back to an online lookup when none match. It then assembles the rows, but only when item
' details are requested, the line is not hidden, and it is not a "Delivery Charges" line that
' belongs in the footer. Otherwise it returns an empty string.
Imports System.Data.SqlClient

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Emits a three-column header row holding the number and item code. The main data row and the
    ''' single-cell extra lines are each preceded by a caller-supplied layout string, so
    ''' oriColumnLayout must have entries at index 0 and 1. Those strings are appended verbatim,
    ''' with no newline of their own.
    ''' </summary>
    Private Function prepareReceiptString80_itemDtl_5(ByVal no As String, ByVal posuuid As String, ByVal itemuuid As String, ByVal itemprice As String, ByVal unitprice As String, ByVal itemqty As String, ByVal itemcode As String, ByVal itemdesc As String, _
                                      ByVal remark As String, ByVal serialno As String, ByVal discount_str As String, ByVal unitname As String, ByVal options As String, ByVal instruction As String, _
                                      ByVal voucher As String, ByVal posdetailuuid As String, ByVal type As receiptContent, ByVal adminuuid As String, ByVal setid As String, ByVal tax_type As String, ByVal tax_amount As Double, ByVal hideFromReceipt As Integer, ByVal taxcode As String, ByVal dt_inventory_barcode As DataTable, ByVal serial_ctrl_online As Integer, ByVal nickname As String, ByVal goods_exchange As String, ByVal itemnameori As String, ByVal oriColumnLayout() As String, Optional ByVal dummy As Boolean = False) As String
        Dim dummyTxt As String = ""
        If dummy = True Then
            dummyTxt = "_dummy"
        End If
        Dim receiptString As String = ""
        ' The command from getCmd is opened here because the inventory remark query below runs
        ' through it with ExecuteScalar.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dtlItemRemark As String
        Dim dtlItemDesc As String
        Dim itemSNString As String
        Dim serialPrice As String = ""
        Dim dtlItemPrice As String = ""
        Dim dtlItemTotal As String = ""
        Dim voucherstring As String = ""
        Dim serialstring As String = ""
        Dim srvcByString As String = ""
        Dim srvcBy_uuidString As String = ""
        Dim srvcBy_uuid As String = ""
        Dim srvcBy As String = ""

        Dim pricedisc As Decimal
        Dim tmpserialstring As String = ""
        itemSNString = serialno
        ' Val reads only the leading numeric part and gives 0 for text that is not a number. For
        ' example, "1.50" becomes 1.5 and "" becomes 0, so a missing discount prints the full
        ' price.
        pricedisc = Val(discount_str)
        ' Voucher "1" switches the serial lookup to match on posuuid plus the voucher flag. Any
        ' other value matches on posdetailuuid.
        voucherstring = voucher '0 - New Voucher                 1 - Exist Voucher


        '19-6-2013 setting for price before disc/price after disc/price after tax
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc = True Then
            ' With itemprice "10.00" and discount "1.50", this gives 8.5 formatted with
            ' setDecimal. The before-discount price is used only when the after-discount flag is
            ' off and the before-discount flag is on. Otherwise, as in the last branch, the
            ' discount is subtracted.
            dtlItemPrice = (Val(itemprice) - pricedisc).ToString(WELSALIXAdmin3x.setDecimal)
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc = True Then
            dtlItemPrice = (Val(itemprice)).ToString(WELSALIXAdmin3x.setDecimal)
        Else '-----default is after disc
            dtlItemPrice = (Val(itemprice) - pricedisc).ToString(WELSALIXAdmin3x.setDecimal)
        End If

        ' Multiplies by itemqty while it is still a plain number. A few lines below, the unit
        ' suffix is appended to itemqty, so moving this line after that step would make the
        ' conversion fail.
        dtlItemTotal = (Val(unitprice) * itemqty).ToString(WELSALIXAdmin3x.setDecimal)
        dtlItemRemark = ""

        ''18-4-2013 add allow show inv remark in compact
        If WELSALIXAdmin3x.varDtlInvRemark = True Then
            ' COALESCE turns a NULL typenote into "". If no row matches, ExecuteScalar yields
            ' Nothing, which VB string comparison treats as equal to "" in the later check.
            cmd.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=" & WELSALIX3x.companyid
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            dtlItemRemark = cmd.ExecuteScalar
        End If

        If voucherstring = "1" Then
            ' Rows for an existing voucher are keyed by posuuid and must also have voucher = 1.
            ' Serials are joined with "," for printing, and their serialuuids are joined with
            ' "|~|" for the online lookups. For example, two rows A1/u1 and A2/u2 give "A1,A2" and
            ' "u1|~|u2".
            For s As Integer = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(s).Item("dtluuid") = posuuid _
                And dt_inventory_barcode.Rows(s).Item("itemuuid") = itemuuid _
                And dt_inventory_barcode.Rows(s).Item("voucher") = 1 Then
                    If tmpserialstring = "" Then
                        tmpserialstring = dt_inventory_barcode.Rows(s).Item("serial").ToString
                    Else
                        tmpserialstring = tmpserialstring & "," & dt_inventory_barcode.Rows(s).Item("serial").ToString
                    End If

                    If serialPrice = "" Then
                        serialPrice = dt_inventory_barcode.Rows(s).Item("serialuuid").ToString
                    Else
                        serialPrice = serialPrice & "|~|" & dt_inventory_barcode.Rows(s).Item("serialuuid").ToString
                    End If
                End If
            Next
        Else
            ' Ordinary lines match the barcode rows on posdetailuuid and itemuuid only, with no
            ' voucher filter. The same two joined strings are built as in the voucher branch.
            For s As Integer = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(s).Item("dtluuid") = posdetailuuid _
                And dt_inventory_barcode.Rows(s).Item("itemuuid") = itemuuid Then
                    If tmpserialstring = "" Then
                        tmpserialstring = dt_inventory_barcode.Rows(s).Item("serial").ToString
                    Else
                        tmpserialstring = tmpserialstring & "," & dt_inventory_barcode.Rows(s).Item("serial").ToString
                    End If
                    If serialPrice = "" Then
                        serialPrice = dt_inventory_barcode.Rows(s).Item("serialuuid").ToString
                    Else
                        serialPrice = serialPrice & "|~|" & dt_inventory_barcode.Rows(s).Item("serialuuid").ToString
                    End If
                End If
            Next
        End If
        '6-1-2014 add pull serial online
        If tmpserialstring = "" AndAlso (WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet) Then
            If voucherstring = "1" Then
                tmpserialstring = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, serialPrice)
            Else
                If serial_ctrl_online = 1 Then
                    tmpserialstring = inventory3x_cls.getSerialOnline(posdetailuuid, serialPrice)
                End If
            End If
        End If

        ' The trailing newline marker puts the trimmed manufacturer code on its own line above the
        ' rest of the description cell. An empty code adds nothing.
        Dim mfgcode = ""
        If WELSALIXAdmin3x.varDtlMfgCode Then
            mfgcode = Trim(inventory3x_cls.getMfgCode(itemuuid))

            If mfgcode <> "" Then
                mfgcode = mfgcode & "~~newline~~"
            End If
        End If


        srvcByString = ""
        If WELSALIXAdmin3x.varSrvcBy Then
            Dim dt_SrvcByTemp As New DataTable
            Dim admin_usercode As String = ""
            ' Lists the user codes of the staff recorded against this detail line. With codes U01
            ' and U02 the result is "~~newline~~" followed by varSrvcByText, " : U01,U02", and it
            ' stays empty when no rows come back.
            Dim strSQL As String = "select a.adminuuid, a.usercode from doc_service_by doc " & _
                    "left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
            Dim daver As SqlDataAdapter = getAdp(strSQL)
            daver.SelectCommand.Parameters.AddWithValue("@posdtluuid", posdetailuuid)
            daver.Fill(dt_SrvcByTemp)

            If dt_SrvcByTemp.Rows.Count > 0 Then
                For Each dr As DataRow In dt_SrvcByTemp.Rows
                    If admin_usercode.ToString = "" Then
                        admin_usercode = dr.Item("usercode").ToString
                    Else
                        admin_usercode = admin_usercode.ToString & "," & dr.Item("usercode").ToString
                    End If
                Next
            End If

            If admin_usercode <> "" Then
                srvcByString = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & admin_usercode
            End If
        End If


        dtlItemDesc = ""
        ' The description line is printed only when varDtlItemDesc80mm is set and the description
        ' is non-empty.
        If WELSALIXAdmin3x.varDtlItemDesc80mm = True Then
            If itemdesc <> "" Then
                dtlItemDesc = itemdesc
            End If
        End If

        'Qty[Unit]
        If WELSALIXAdmin3x.varDtlUnit = True Then
            If unitname <> "" Then
                ' For example, qty "2" with unit "PCS" prints as "2 [PCS]" in the quantity cell.
                itemqty = itemqty & " [" & unitname & "]"
            End If
        End If

        'Nickname 
        If WELSALIXAdmin3x.varDtlNickname = True Then
            ' Clearing nickname when the setting is off lets the main row concatenate it
            ' unconditionally.
            If nickname <> "" Then
                nickname = "~~newline~~" & nickname
            End If
        Else
            nickname = ""
        End If

        ' Inside the parentheses, And binds tighter than Or. With varFooterDeliveryCharge on, only
        ' lines whose original name is exactly "Delivery Charges" are skipped, and with it off
        ' every line qualifies. Failing any part returns "".
        If type.ItemDetails = True And hideFromReceipt = 0 And (WELSALIXAdmin3x.varFooterDeliveryCharge = True And itemnameori <> "Delivery Charges" Or WELSALIXAdmin3x.varFooterDeliveryCharge = False) Then
            'add control for not print delivery charges in footer when setting ON
            receiptString = receiptString & "~~column size~~3|844|3" & vbNewLine
            receiptString = receiptString & "~~alignDef~~L|L|L" & vbNewLine
            ' The number and item code are joined with no separator between them, in the middle
            ' column.
            receiptString = receiptString & "|" & no & itemcode & "|" & vbNewLine
            receiptString = receiptString & oriColumnLayout(1)
            ' The first cell stacks mfgcode, inline options, nickname and service-by text. Inline
            ' options appear only when varItemOption is on and varItemOptionAtNewLine is off. Unit
            ' price is rounded via setDecimal and re-read with Val before FormatNumber applies
            ' regional grouping. The tax code cell is empty unless varPrintTaxCode is set.
            receiptString = receiptString & mfgcode & If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", "") & nickname & srvcByString & "|" & itemqty & "|" & FormatNumber(Val(Val(unitprice).ToString(WELSALIXAdmin3x.setDecimal)), , , , ).ToString & "|" & FormatNumber(Val(dtlItemPrice), , , , ).ToString & "|" & If(WELSALIXAdmin3x.varPrintTaxCode, taxcode, "") & vbNewLine
            ' Layout 0 applies to the single-cell lines that follow, each of which ends with "|".
            receiptString = receiptString & oriColumnLayout(0)
            If dtlItemDesc <> "" Then
                ' Embedded line breaks become newline markers so the description stays within one
                ' markup line.
                receiptString = receiptString & dtlItemDesc.Replace(vbNewLine, "~~newline~~") & "|" & vbNewLine
            End If

            ' The remark is printed only when the setting is on and the query returned text. A
            ' Nothing result compares equal to "" and is skipped.
            If Not dtlItemRemark = "" And WELSALIXAdmin3x.varDtlInvRemark = True Then
                receiptString = receiptString & "INV Remark : " & dtlItemRemark & "|" & vbNewLine
            End If
            If options <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine = True Then
                ' Comma-separated options are printed one per line. For example, "Large,No Ice"
                ' becomes "Large~~newline~~No Ice".
                receiptString = receiptString & "" & options.Replace(",", "~~newline~~") & "|" & vbNewLine
            End If
            If Not goods_exchange = "" Then
                ' Each exchanged item gets its own "-" line under the heading.
                receiptString = receiptString & "Goods Exchange: ~~newline~~-" & goods_exchange.Replace(",", "~~newline~~-") & "|" & vbNewLine
            End If
            If Not itemSNString = "" Then
                ' The serialno argument is printed under the "PIN:" label, separately from the
                ' serials gathered above.
                receiptString = receiptString & "PIN: " & itemSNString & "|" & vbNewLine
            End If

            If Not remark = "" And WELSALIXAdmin3x.varDtlRemark = True Then
                ' CRLF is folded to LF first so that both CRLF and bare-LF breaks end up as a
                ' single newline marker. For example, "a" CRLF "b" LF "c" gives
                ' "a~~newline~~b~~newline~~c".
                remark = remark.Replace(vbNewLine, Chr(10))
                receiptString = receiptString & remark.Replace(Chr(10), "~~newline~~") & "|" & vbNewLine
            End If

            If Not tmpserialstring = "" Then
                receiptString = receiptString & "Serial : " & tmpserialstring & "|" & vbNewLine
            End If

            If WELSALIXAdmin3x.varIndividualItemtaxvalue = True Then
                Dim taxvalue As String = ""
                ' A tax_amount of 6 prints as "6%" for Percentage, "6% incl" for Inclusive
                ' Percentage and "6 incl" for Inclusive Amount. Any other type prints the bare
                ' number.
                If tax_type = "Percentage" Then
                    taxvalue = tax_amount.ToString & "%"
                ElseIf tax_type = "Inclusive Percentage" Then
                    taxvalue = tax_amount.ToString & "% incl"
                ElseIf tax_type = "Inclusive Amount" Then
                    taxvalue = tax_amount.ToString & " incl"
                Else
                    taxvalue = tax_amount.ToString
                End If
                receiptString = receiptString & "Tax: " & taxvalue & "|" & vbNewLine
            End If
            ' The discount line appears only for a positive discount. In percent mode it is the
            ' discount over the undiscounted price, so 1.5 on 10 gives 15 formatted with
            ' setDecimal plus "%". Otherwise it shows the amount in the same number format as the
            ' prices.
            If WELSALIXAdmin3x.varDtlDiscount80mm = True And Val(pricedisc) > 0 Then
                Dim itemDisc As String = ""
                If WELSALIXAdmin3x.varDiscountInPercent = True Then
                    itemDisc = Val(Val(pricedisc) / Val(itemprice) * 100).ToString(WELSALIXAdmin3x.setDecimal) & "%"
                Else
                    itemDisc = FormatNumber(Val(Val(pricedisc).ToString(WELSALIXAdmin3x.setDecimal)), , , , ).ToString
                End If

                receiptString = receiptString & "(Disc: " & itemDisc & ")" & "|" & vbNewLine
            End If

            ' A small-font empty line separates items, then the default font is restored so the
            ' next block starts at normal size.
            receiptString = receiptString & "~~font size~~3" & vbNewLine
            receiptString = receiptString & "~~emptyline~~" & vbNewLine
            receiptString = receiptString & "~~font size~~default" & vbNewLine
            ' Layout 1 is appended again at the end, leaving the main row layout active after this
            ' item.
            receiptString = receiptString & oriColumnLayout(1)
        End If

        Return receiptString
    End Function
    ''' <summary>
    ''' Gathers the same data as the _5 variant but builds a fixed five-column row followed by a
    ''' two-column description row, with no caller-supplied layout strings. Each column-size
    ''' directive here sums to 850, the same total as the _5 layout.
    ''' </summary>
    Private Function prepareReceiptString80_itemDtl_10(ByVal no As String, ByVal posuuid As String, ByVal itemuuid As String, ByVal itemprice As String, ByVal unitprice As String, ByVal itemqty As String, ByVal itemcode As String, ByVal itemdesc As String, _
                                      ByVal remark As String, ByVal serialno As String, ByVal discount_str As String, ByVal unitname As String, ByVal options As String, ByVal instruction As String, _
                                      ByVal voucher As String, ByVal posdetailuuid As String, ByVal type As receiptContent, ByVal adminuuid As String, ByVal setid As String, ByVal tax_type As String, ByVal tax_amount As Double, ByVal hideFromReceipt As Integer, ByVal taxcode As String, ByVal dt_inventory_barcode As DataTable, ByVal serial_ctrl_online As Integer, ByVal nickname As String, ByVal goods_exchange As String, ByVal itemnameori As String, Optional ByVal dummy As Boolean = False) As String
        Dim dummyTxt As String = ""
        If dummy = True Then
            dummyTxt = "_dummy"
        End If
        Dim receiptString As String = ""
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dtlItemRemark As String
        Dim dtlItemDesc As String
        Dim itemSNString As String
        Dim serialPrice As String = ""
        Dim dtlItemPrice As String = ""
        Dim dtlItemTotal As String = ""
        Dim voucherstring As String = ""
        Dim serialstring As String = ""
        Dim srvcByString As String = ""
        Dim srvcBy_uuidString As String = ""
        Dim srvcBy_uuid As String = ""
        Dim srvcBy As String = ""

        Dim pricedisc As Decimal
        Dim tmpserialstring As String = ""
        itemSNString = serialno
        ' Parsed with Val as in the _5 variant, so non-numeric discount text counts as 0.
        pricedisc = Val(discount_str)
        voucherstring = voucher '0 - New Voucher                 1 - Exist Voucher


        '19-6-2013 setting for price before disc/price after disc/price after tax
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc = True Then
            ' Uses the same price selection as the _5 variant: the discount is subtracted unless
            ' only the before-discount flag is on.
            dtlItemPrice = (Val(itemprice) - pricedisc).ToString(WELSALIXAdmin3x.setDecimal)
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc = True Then
            dtlItemPrice = (Val(itemprice)).ToString(WELSALIXAdmin3x.setDecimal)
        Else '-----default is after disc
            dtlItemPrice = (Val(itemprice) - pricedisc).ToString(WELSALIXAdmin3x.setDecimal)
        End If

        ' itemqty must still be numeric here, because the unit suffix is appended later.
        dtlItemTotal = (Val(unitprice) * itemqty).ToString(WELSALIXAdmin3x.setDecimal)
        dtlItemRemark = ""

        ''18-4-2013 add allow show inv remark in compact
        If WELSALIXAdmin3x.varDtlInvRemark = True Then
            cmd.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=" & WELSALIX3x.companyid
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            ' A missing inventory row leaves Nothing here, which string comparisons treat as "".
            dtlItemRemark = cmd.ExecuteScalar
        End If

        ' Applies the same voucher versus detail-line matching rules as the _5 variant. It fills
        ' tmpserialstring and the "|~|"-joined serialuuids.
        If voucherstring = "1" Then
            For s As Integer = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(s).Item("dtluuid") = posuuid _
                And dt_inventory_barcode.Rows(s).Item("itemuuid") = itemuuid _
                And dt_inventory_barcode.Rows(s).Item("voucher") = 1 Then
                    If tmpserialstring = "" Then
                        tmpserialstring = dt_inventory_barcode.Rows(s).Item("serial").ToString
                    Else
                        tmpserialstring = tmpserialstring & "," & dt_inventory_barcode.Rows(s).Item("serial").ToString
                    End If

                    If serialPrice = "" Then
                        serialPrice = dt_inventory_barcode.Rows(s).Item("serialuuid").ToString
                    Else
                        serialPrice = serialPrice & "|~|" & dt_inventory_barcode.Rows(s).Item("serialuuid").ToString
                    End If
                End If
            Next
        Else
            For s As Integer = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(s).Item("dtluuid") = posdetailuuid _
                And dt_inventory_barcode.Rows(s).Item("itemuuid") = itemuuid Then
                    If tmpserialstring = "" Then
                        tmpserialstring = dt_inventory_barcode.Rows(s).Item("serial").ToString
                    Else
                        tmpserialstring = tmpserialstring & "," & dt_inventory_barcode.Rows(s).Item("serial").ToString
                    End If
                    If serialPrice = "" Then
                        serialPrice = dt_inventory_barcode.Rows(s).Item("serialuuid").ToString
                    Else
                        serialPrice = serialPrice & "|~|" & dt_inventory_barcode.Rows(s).Item("serialuuid").ToString
                    End If
                End If
            Next
        End If
        '6-1-2014 add pull serial online
        If tmpserialstring = "" AndAlso (WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet) Then
            If voucherstring = "1" Then
                tmpserialstring = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, serialPrice)
            Else
                If serial_ctrl_online = 1 Then
                    tmpserialstring = inventory3x_cls.getSerialOnline(posdetailuuid, serialPrice)
                End If
            End If
        End If

        Dim mfgcode = ""
        If WELSALIXAdmin3x.varDtlMfgCode Then
            ' The manufacturer code is printed in the item code column of the first row, on its
            ' own line above the code.
            mfgcode = Trim(inventory3x_cls.getMfgCode(itemuuid))

            If mfgcode <> "" Then
                mfgcode = mfgcode & "~~newline~~"
            End If
        End If


        srvcByString = ""
        If WELSALIXAdmin3x.varSrvcBy Then
            Dim dt_SrvcByTemp As New DataTable
            Dim admin_usercode As String = ""
            Dim strSQL As String = "select a.adminuuid, a.usercode from doc_service_by doc " & _
                    "left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
            Dim daver As SqlDataAdapter = getAdp(strSQL)
            daver.SelectCommand.Parameters.AddWithValue("@posdtluuid", posdetailuuid)
            daver.Fill(dt_SrvcByTemp)

            If dt_SrvcByTemp.Rows.Count > 0 Then
                For Each dr As DataRow In dt_SrvcByTemp.Rows
                    If admin_usercode.ToString = "" Then
                        admin_usercode = dr.Item("usercode").ToString
                    Else
                        admin_usercode = admin_usercode.ToString & "," & dr.Item("usercode").ToString
                    End If
                Next
            End If

            If admin_usercode <> "" Then
                srvcByString = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & admin_usercode
            End If
        End If


        dtlItemDesc = ""
        If WELSALIXAdmin3x.varDtlItemDesc80mm = True Then
            If itemdesc <> "" Then
                dtlItemDesc = itemdesc
            End If
        End If

        'Qty[Unit]
        If WELSALIXAdmin3x.varDtlUnit = True Then
            If unitname <> "" Then
                ' The quantity column receives the "qty [unit]" form when varDtlUnit is set.
                itemqty = itemqty & " [" & unitname & "]"
            End If
        End If

        'Nickname 
        If WELSALIXAdmin3x.varDtlNickname = True Then
            If nickname <> "" Then
                nickname = "~~newline~~" & nickname
            End If
        Else
            nickname = ""
        End If

        ' Applies the same filter as the _5 variant, and a failing check returns "".
        If type.ItemDetails = True And hideFromReceipt = 0 And (WELSALIXAdmin3x.varFooterDeliveryCharge = True And itemnameori <> "Delivery Charges" Or WELSALIXAdmin3x.varFooterDeliveryCharge = False) Then
            ' The five columns hold tax code, quantity, item code, unit price and line price. The
            ' two price columns are right-aligned.
            receiptString = receiptString & "~~column size~~90|110|310|170|170" & vbNewLine
            receiptString = receiptString & "~~alignDef~~L|L|L|R|R" & vbNewLine
            ' The tax code cell is empty when varPrintTaxCode is off. Both prices use FormatNumber
            ' with regional grouping, and the line price follows the discount setting chosen
            ' above.
            receiptString = receiptString & If(WELSALIXAdmin3x.varPrintTaxCode, taxcode, "") & "|" & itemqty & "|" & mfgcode & itemcode & "|" & FormatNumber(Val(Val(unitprice).ToString(WELSALIXAdmin3x.setDecimal)), , , , ).ToString & "|" & FormatNumber(Val(dtlItemPrice), , , , ).ToString & vbNewLine

            ' The second row leaves the narrow first cell empty (the line starts with "|") and
            ' puts the description in the wide cell.
            receiptString = receiptString & "~~column size~~207|643" & vbNewLine
            receiptString = receiptString & "~~alignDef~~L|L" & vbNewLine
            ' Here the description is printed whenever the row is emitted, regardless of
            ' varDtlItemDesc80mm. Its line breaks become newline markers.
            receiptString = receiptString & "|" & itemdesc.Replace(vbNewLine, "~~newline~~") & vbNewLine
            ' The same small-font spacer as the _5 variant separates this item from the next.
            receiptString = receiptString & "~~font size~~3" & vbNewLine
            receiptString = receiptString & "~~emptyline~~" & vbNewLine
            receiptString = receiptString & "~~font size~~default" & vbNewLine

        End If

        ' Returns "" when the item is hidden, filtered out, or item details are off.
        Return receiptString
    End Function
End Class
