' Builds the text for one item line of a printed receipt, as pipe-separated columns ending in
' CRLF, with two column layouts. Each function reads display switches from WELSALIXAdmin3x and
' works out the price and amount strings. It may look up the inventory remark and the service-by
' staff codes in the database, and it collects serial numbers from the passed barcode table,
' calling the online serial services when none are found locally. Extra rows for remark, options,
' goods exchange, PIN and serial follow the main row, with their text in the item column. The
' marker ~~newline~~ stands for a line break inside a single column.
Imports System.Data.SqlClient
Partial Public Class clsReportPrinter3x
    ''' <summary>
    ''' Layout 5 puts the description inside the item column and adds tax and tax-amount columns.
    ''' The main row has eleven fields: no, item, qty, unit price, amount, discount text, discount,
    ''' tax, tax amount, price and tax code.
    ''' </summary>
    Private Function prepareReceiptString_itemDtl_layout5(ByVal no As String, ByVal posuuid As String, ByVal itemuuid As String, ByVal itemprice As String _
                                                          , ByVal unitprice As String, ByVal itemqty As String, ByVal itemcode As String, ByVal itemdesc As String _
                                                          , ByVal remark As String, ByVal serialno As String, ByVal discount_str As String, ByVal discount_desc As String _
                                                          , unitname As String, ByVal options As String, ByVal instruction As String, ByVal voucher As String _
                                                          , ByVal posdetailuuid As String, ByVal adminuuid As String, ByVal setid As String, ByVal tax As String _
                                                          , ByVal tax_code As String, ByVal dt_inventory_barcode As DataTable, ByVal serial_ctrl_online As Integer, ByVal nickname As String, ByVal goods_exchange As String) As String
        Dim discount As Decimal
        Dim printString, itemcode_str, itemdesc_str, inv_remark_str, mfgcode_str, srvc_by_str,
            price_str, amt_str, pin_str As String
        Dim i As Integer
        Dim row As DataRow
        Dim serial_str, serialuuid_str, query, usercode_str As String
        Dim tax_amount As Double
        Dim da As SqlDataAdapter
        Dim dt As DataTable
        Dim cmd As SqlCommand = getCmd()
        Dim discountRM As Double

        ' The connection is opened here because the inventory-remark query below runs
        ' ExecuteScalar on this command.
        cmd.Connection.Open()

        printString = ""
        serial_str = ""
        ' The serialno argument is printed as the PIN row, separate from the serials gathered
        ' below.
        pin_str = serialno
        ' Val reads only the leading numeric part of the text, so a blank or non-numeric discount
        ' becomes 0.
        discount = Val(discount_str)
        price_str = ""
        amt_str = ""

        ' The after-discount setting and the fallback both print itemprice minus discount, and the
        ' before-discount setting prints itemprice unchanged. For example, itemprice "10" with
        ' discount "2" gives 8, formatted with setDecimal.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc Then
            discountRM = Val(itemprice) - discount
            price_str = discountRM.ToString(WELSALIXAdmin3x.setDecimal)
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc Then
            discountRM = Val(itemprice)
            price_str = discountRM.ToString(WELSALIXAdmin3x.setDecimal)
        Else
            discountRM = Val(itemprice) - discount
            price_str = discountRM.ToString(WELSALIXAdmin3x.setDecimal)
        End If


        ' The amount is unit price times quantity, with the quantity string converted implicitly.
        ' Unit price "2.5" and qty "4" give 10.
        discountRM = Val(unitprice) * itemqty
        amt_str = discountRM.ToString(WELSALIXAdmin3x.setDecimal)

        inv_remark_str = ""
        ' COALESCE turns a null note into an empty string. If no inventory row matches,
        ' ExecuteScalar returns Nothing, which VB string comparison treats as "", so no remark row
        ' is added.
        If WELSALIXAdmin3x.varDtlInvRemark = True Then
            cmd.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=@companyid"
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            inv_remark_str = cmd.ExecuteScalar
        End If
        serial_str = ""
        serialuuid_str = ""
        ' Voucher rows are matched on posuuid and need voucher = 1. Other items are matched on
        ' posdetailuuid, with itemuuid required in both cases.
        If voucher = "1" Then
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i).Item("dtluuid") = posuuid And _
                    dt_inventory_barcode.Rows(i).Item("itemuuid") = itemuuid And _
                    dt_inventory_barcode.Rows(i).Item("voucher") = 1 Then
                    If serial_str = "" Then
                        serial_str = dt_inventory_barcode.Rows(i).Item("serial").ToString
                    Else
                        ' Serials are joined with commas for printing. The serial uuids below are
                        ' joined with "|~|" so they can be passed to the online lookup.
                        serial_str = serial_str & "," & dt_inventory_barcode.Rows(i).Item("serial").ToString
                    End If

                    If serialuuid_str = "" Then
                        serialuuid_str = dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    Else
                        serialuuid_str = serialuuid_str & "|~|" & dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    End If
                End If
            Next
        Else
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i).Item("dtluuid") = posdetailuuid And _
                    dt_inventory_barcode.Rows(i).Item("itemuuid") = itemuuid Then
                    If serial_str = "" Then
                        serial_str = dt_inventory_barcode.Rows(i).Item("serial").ToString
                    Else
                        serial_str = serial_str & "," & dt_inventory_barcode.Rows(i).Item("serial").ToString
                    End If

                    If serialuuid_str = "" Then
                        serialuuid_str = dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    Else
                        serialuuid_str = serialuuid_str & "|~|" & dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    End If
                End If
            Next
        End If

        ' The online services are asked only when the local table gave no serial, the
        ' online-voucher permission is held and internet is True. Non-voucher items also need
        ' serial_ctrl_online = 1.
        If serial_str = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) = True And internet = True Then
                If voucher = "1" Then
                    serial_str = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, serialuuid_str)
                Else
                    If serial_ctrl_online = 1 Then
                        serial_str = inventory3x_cls.getSerialOnline(posdetailuuid, serialuuid_str)
                    End If
                End If
            End If

        End If


        mfgcode_str = ""
        If WELSALIXAdmin3x.varDtlMfgCode Then
            ' The manufacturer code is trimmed and, when present, placed on its own line inside
            ' the item column.
            mfgcode_str = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If mfgcode_str <> "" Then
                mfgcode_str = "~~newline~~" & mfgcode_str
            End If
        End If

        srvc_by_str = ""
        'Modify to use staff code like V3
        If WELSALIXAdmin3x.varSrvcBy Then

            ' The left join keeps service rows that have no matching admin. For those rows
            ' usercode is DBNull, which ToString turns into "".
            dt = New DataTable
            usercode_str = ""
            query = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
            da = getAdp(query)
            da.SelectCommand.Parameters.AddWithValue("@posdtluuid", posdetailuuid)
            da.Fill(dt)

            If dt.Rows.Count > 0 Then
                For Each row In dt.Rows

                    ' Staff codes are joined with commas. Codes "S01" and "S02" give
                    ' "~~newline~~<varSrvcByText> : S01,S02".
                    If usercode_str.ToString = "" Then

                        usercode_str = row.Item("usercode").ToString

                    Else

                        usercode_str = usercode_str.ToString & "," & row.Item("usercode").ToString

                    End If

                Next

            End If

            If usercode_str <> "" Then
                srvc_by_str = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & usercode_str
            End If

        End If

        itemdesc_str = ""
        ' The description starts on a new line only when the item code is shown before it, and
        ' CRLF breaks become markers. When the item code is shown and options are inline, the
        ' bracketed options follow the description as well as the code.
        If WELSALIXAdmin3x.varDtlItemDesc = True And itemdesc <> "" Then
            itemdesc_str = If(WELSALIXAdmin3x.varDtlItemCode = True, "~~newline~~", "") & itemdesc.Replace(vbCrLf, "~~newline~~") & If(WELSALIXAdmin3x.varDtlItemCode, If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", ""), "")
        End If

        itemcode_str = ""
        tax_amount = 0
        If WELSALIXAdmin3x.varDtlTaxAmt = True Then
            ' "% incl" is tested before "incl" and "%" because a value such as "6% incl" contains
            ' both of those shorter substrings.
            If tax.Contains("% incl") Then
                Dim percentage As Double = Val(tax.Replace("% incl", ""))
                ' Tax included in the price is price minus price/(1+rate). For example, "6% incl"
                ' on 10.60 gives 10.60 - 10.00 = 0.60.
                tax_amount = CDbl(price_str) - (CDbl(price_str) / (1 + (percentage / 100)))
            ElseIf tax.Contains("incl") Then
                ' A fixed included tax is taken per unit and multiplied by the quantity, so
                ' "incl0.5" with qty 3 gives 1.5.
                tax_amount = Val(tax.Replace("incl", "")) * itemqty
            ElseIf tax.Contains("%") Then
                Dim percentage As Double = Val(tax.Replace("%", ""))
                ' Exclusive percentage tax is charged on the printed price, so "6%" on 10.00 gives
                ' 0.60.
                tax_amount = CDbl(price_str) * (percentage / 100)
            Else
                ' Any other value is treated as a fixed tax per unit, so "0.5" with qty 3 gives
                ' 1.5.
                tax_amount = Val(tax) * itemqty
            End If
        End If

        ' The nickname parameter is ByVal, so prefixing or clearing it here does not change the
        ' caller's value.
        If WELSALIXAdmin3x.varDtlNickname = True Then
            If nickname <> "" Then
                nickname = "~~newline~~" & nickname
            End If
        Else
            nickname = ""
        End If

        ' The unit price and discount are rounded to setDecimal first, and then FormatNumber
        ' applies its default digits and grouping. The tax-amount column stays blank unless the
        ' computed tax is above zero.
        printString = printString & no & "|" & If(WELSALIXAdmin3x.varDtlItemCode = True, itemcode & If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", ""), "") _
            & nickname & itemdesc_str _
            & itemcode_str & mfgcode_str & srvc_by_str & "|" & itemqty & "|" & _
            FormatNumber(Val(Val(unitprice).ToString(WELSALIXAdmin3x.setDecimal))).ToString & "|" & _
        FormatNumber(Val(amt_str)).ToString & "|" & discount_desc & "|" _
            & FormatNumber(Val(discount.ToString(WELSALIXAdmin3x.setDecimal))).ToString & "|" _
            & tax & "|" & If(tax_amount > 0, FormatNumber(Val(tax_amount.ToString(WELSALIXAdmin3x.setDecimal))).ToString, "") & "|" _
            & FormatNumber(Val(price_str)).ToString & "|" _
            & If(WELSALIXAdmin3x.varPrintTaxCode, tax_code, "") & vbCrLf

        ' The follow-up rows put their text in the second column and leave the rest blank, so they
        ' line up under the item column.
        If inv_remark_str <> "" And WELSALIXAdmin3x.varDtlInvRemark = True Then
            printString = printString & "|INV Remark : " & inv_remark_str & "||||||||" & vbCrLf
        End If

        ' Options go on a row of their own only when the new-line setting is on; otherwise they
        ' were already added inline in brackets.
        If Not options = "" And WELSALIXAdmin3x.varItemOptionAtNewLine = True Then
            printString = printString & "|" & options & "||||||||" & vbCrLf
        End If

        If goods_exchange <> "" Then
            ' Each comma-separated exchanged good becomes a dash item on its own line, so "A,B"
            ' becomes "~~newline~~-A~~newline~~-B".
            printString = printString & "|Goods Exchange: " & "~~newline~~-" & goods_exchange.Replace(",", "~~newline~~-") & "||||||||" & vbCrLf
        End If


        If pin_str <> "" Then
            printString = printString & "|PIN: " & pin_str & "||||||||" & vbCrLf
        End If

        If remark <> "" And WELSALIXAdmin3x.varDtlRemark = True Then
            ' CRLF is first reduced to LF so that both Windows and bare-LF breaks become exactly
            ' one marker each.
            remark = remark.Replace(vbCrLf, vbLf)
            printString = printString & "|" & remark.Replace(vbLf, "~~newline~~") & "||||||||" & vbCrLf
        End If

        ' The serial row lists the local serials or the text returned by the online lookup.
        If serial_str <> "" Then
            printString = printString & "|Serial : " & serial_str & "||||||||" & vbCrLf
        End If

        Return printString
    End Function
    ''' <summary>
    ''' Layout 6 has nine fields: no, tax code, item, description, qty, unit, unit price, discount
    ''' and price. It has no amount or tax-amount columns. Its price, serial, remark and service-by
    ''' steps follow the same rules as layout 5.
    ''' </summary>
    Private Function prepareReceiptString_itemDtl_6(no As String, ByVal posuuid As String, ByVal itemuuid As String, ByVal itemprice As String, ByVal unitprice As String, ByVal itemqty As String, ByVal itemcode As String, ByVal itemdesc As String, ByVal remark As String, ByVal serialno As String, ByVal discount_str As String, unitname As String, ByVal options As String, ByVal instruction As String, ByVal voucher As String, ByVal posdetailuuid As String, ByVal adminuuid As String, ByVal setid As String, ByVal tax As String, ByVal tax_code As String, ByVal dt_inventory_barcode As DataTable, ByVal serial_ctrl_online As Integer, ByVal nickname As String, ByVal goods_exchange As String) As String
        Dim discount As Decimal
        Dim printString, itemcode_str, itemdesc_str, inv_remark_str, mfgcode_str, srvc_by_str,
            price_str, amt_str, pin_str As String

        Dim i As Integer
        Dim row As DataRow
        Dim serial_str, serialuuid_str, query, usercode_str As String
        Dim da As SqlDataAdapter
        Dim dt As DataTable
        Dim cmd As SqlCommand = getCmd()
        Dim discountRM As Double


        cmd.Connection.Open()

        printString = ""
        serial_str = ""
        pin_str = serialno
        discount = Val(discount_str)
        price_str = ""
        amt_str = ""

        ' These price rules are the same as in layout 5, so both layouts print the same price for
        ' the same settings.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc Then
            discountRM = Val(itemprice) - discount
            price_str = discountRM.ToString(WELSALIXAdmin3x.setDecimal)
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc Then
            discountRM = Val(itemprice)
            price_str = discountRM.ToString(WELSALIXAdmin3x.setDecimal)
        Else
            discountRM = Val(itemprice) - discount
            price_str = discountRM.ToString(WELSALIXAdmin3x.setDecimal)
        End If

        discountRM = Val(unitprice) * itemqty
        amt_str = discountRM.ToString(WELSALIXAdmin3x.setDecimal)

        inv_remark_str = ""
        If WELSALIXAdmin3x.varDtlInvRemark = True Then
            cmd.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=@companyid"
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            inv_remark_str = cmd.ExecuteScalar
        End If

        serial_str = ""
        serialuuid_str = ""
        ' The serial matching is the same as in layout 5: posuuid and voucher = 1 for vouchers,
        ' posdetailuuid otherwise.
        If voucher = "1" Then
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i).Item("dtluuid") = posuuid And _
                    dt_inventory_barcode.Rows(i).Item("itemuuid") = itemuuid And _
                    dt_inventory_barcode.Rows(i).Item("voucher") = 1 Then
                    If serial_str = "" Then
                        serial_str = dt_inventory_barcode.Rows(i).Item("serial").ToString
                    Else
                        serial_str = serial_str & "," & dt_inventory_barcode.Rows(i).Item("serial").ToString
                    End If

                    If serialuuid_str = "" Then
                        serialuuid_str = dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    Else
                        serialuuid_str = serialuuid_str & "|~|" & dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    End If
                End If
            Next
        Else
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i).Item("dtluuid") = posdetailuuid And _
                    dt_inventory_barcode.Rows(i).Item("itemuuid") = itemuuid Then
                    If serial_str = "" Then
                        serial_str = dt_inventory_barcode.Rows(i).Item("serial").ToString
                    Else
                        serial_str = serial_str & "," & dt_inventory_barcode.Rows(i).Item("serial").ToString
                    End If

                    If serialuuid_str = "" Then
                        serialuuid_str = dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    Else
                        serialuuid_str = serialuuid_str & "|~|" & dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    End If
                End If
            Next
        End If

        ' Online lookup runs under the same conditions as in layout 5 and only when nothing was
        ' found locally.
        If serial_str = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) = True And internet = True Then
                If voucher = "1" Then
                    serial_str = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, serialuuid_str)
                Else
                    If serial_ctrl_online = 1 Then
                        serial_str = inventory3x_cls.getSerialOnline(posdetailuuid, serialuuid_str)
                    End If
                End If

            End If
        End If

        mfgcode_str = ""
        If WELSALIXAdmin3x.varDtlMfgCode Then
            mfgcode_str = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If mfgcode_str <> "" Then
                mfgcode_str = "~~newline~~" & mfgcode_str
            End If
        End If

        srvc_by_str = ""
        'Modify to use staff code like V3
        If WELSALIXAdmin3x.varSrvcBy Then

            dt = New DataTable
            usercode_str = ""
            query = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
            da = getAdp(query)
            da.SelectCommand.Parameters.AddWithValue("@posdtluuid", posdetailuuid)
            da.Fill(dt)

            If dt.Rows.Count > 0 Then
                For Each row In dt.Rows

                    If usercode_str.ToString = "" Then

                        usercode_str = row.Item("usercode").ToString

                    Else

                        usercode_str = usercode_str.ToString & "," & row.Item("usercode").ToString

                    End If

                Next

            End If

            If usercode_str <> "" Then
                srvc_by_str = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & usercode_str
            End If

        End If

        itemdesc_str = ""
        If WELSALIXAdmin3x.varDtlItemDesc = True And itemdesc <> "" Then
            ' Here line breaks in the description become spaces rather than markers, which keeps
            ' the description on one line in its own column.
            itemdesc_str = If(WELSALIXAdmin3x.varDtlItemCode = True, "~~newline~~", "") & itemdesc.Replace(vbCr, " ").Replace(vbLf, " ") & If(WELSALIXAdmin3x.varDtlItemCode, If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", ""), "")
        End If

        itemcode_str = ""

        If WELSALIXAdmin3x.varDtlNickname = True Then
            If nickname <> "" Then
                nickname = "~~newline~~" & nickname
            End If
        Else
            nickname = ""
        End If
        ' The tax code is always printed in the second column, and the unit name is printed only
        ' when varDtlUnit is set.
        printString = printString & no & "|" & tax_code & "|" _
                    & If(WELSALIXAdmin3x.varDtlItemCode = True, itemcode & If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", ""), "") _
                    & nickname _
                    & itemcode_str & mfgcode_str & srvc_by_str & "|" & itemdesc_str & "|" & itemqty & "|" _
                    & If(WELSALIXAdmin3x.varDtlUnit = True, unitname, "") & "|" _
                    & FormatNumber(Val(Val(unitprice).ToString(WELSALIXAdmin3x.setDecimal))).ToString & "|" _
                    & FormatNumber(Val(discount.ToString(WELSALIXAdmin3x.setDecimal))).ToString & "|" _
                    & FormatNumber(Val(price_str)).ToString & vbCrLf

        ' Follow-up rows start with two pipes so their text falls in the third, item column of
        ' this nine-field layout.
        If inv_remark_str <> "" And WELSALIXAdmin3x.varDtlInvRemark = True Then
            printString = printString & "||INV Remark : " & inv_remark_str & "||||||" & vbCrLf
        End If

        If Not options = "" And WELSALIXAdmin3x.varItemOptionAtNewLine = True Then
            printString = printString & "||" & options & "||||||" & vbCrLf
        End If

        If goods_exchange <> "" Then
            printString = printString & "||Goods Exchange: " & "~~newline~~-" & goods_exchange.Replace(",", "~~newline~~-") & "||||||" & vbCrLf
        End If

        If pin_str <> "" Then
            printString = printString & "||PIN: " & pin_str & "||||||" & vbCrLf
        End If

        If remark <> "" And WELSALIXAdmin3x.varDtlRemark = True Then
            remark = remark.Replace(vbCrLf, vbLf)
            printString = printString & "||" & remark.Replace(vbLf, "~~newline~~") & "||||||" & vbCrLf
        End If

        If serial_str <> "" Then
            printString = printString & "||Serial : " & serial_str & "||||||" & vbCrLf
        End If

        ' The result holds the main row and any follow-up rows, each ending in CRLF.
        Return printString
    End Function
End Class
