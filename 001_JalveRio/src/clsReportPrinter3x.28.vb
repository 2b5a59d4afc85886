' Builds the receipt text for one sold item as pipe-separated rows: a main row of columns followed
' by optional extra rows for the inventory note, options, goods exchange, PIN, remark and serial
' numbers. Both functions follow the same path. They read display flags from WELSALIXAdmin3x, work
' out an at-rate price and a line total, and gather serial numbers from the caller's barcode
' table, asking the online lookups only when none are found locally. They can also fetch a
' manufacturer code and the staff who serviced the line. The first variant adds tax columns and
' computes a tax amount; the second drops them and can force the pre-discount price through isNet.
' Each call opens its own command connection and closes it before returning the text.
Partial Public Class clsReportPrinter3x

#Region "prepareReceiptString_itemDtl"

    ''' <summary>
    ''' Returns a ten-column main row: no, then code/nickname/description/MFG/serviced-by in one
    ''' cell, then qty, unit, unit price, total, discount, tax label with amount, at-rate price, and
    ''' tax code. Every extra row starts with "|" so its text falls in the second column, and ends
    ''' with eight more pipes so it has the same nine separators as the main row. Multi-line content
    ''' inside a cell is joined with the ~~newline~~ marker rather than real line breaks, because
    ''' vbNewLine ends a row.
    ''' </summary>
    Private Function prepareReceiptString_itemDtl(ByVal no As String, ByVal posuuid As String, ByVal itemuuid As String, ByVal itemprice As String, ByVal unitprice As String, ByVal itemqty As String, ByVal itemcode As String, ByVal itemdesc As String, ByVal remark As String, ByVal serialno As String, ByVal discount_str As String, ByVal unitname As String, ByVal options As String, ByVal instruction As String, ByVal voucher As String, ByVal posdetailuuid As String, ByVal adminuuid As String, ByVal setid As String, ByVal tax As String, ByVal tax_code As String, ByVal dt_inventory_barcode As DataTable, ByVal serial_ctrl_online As Integer, ByVal nickname As String, ByVal goods_exchange As String) As String

        Dim OneLineString As String = ""
        ' The connection opened here serves the inventory-note query below and is closed just
        ' before the function returns.
        Dim cmdTmp As SqlClient.SqlCommand = getCmd()
        cmdTmp.Connection.Open()

        Dim itemnote As String
        Dim itemdesc2 As String
        Dim mfgcode As String
        Dim itemDt As String
        Dim itemDtDt As String
        Dim atratePrice As String
        Dim srvcbystr As String
        Dim tax_amt As Double

        Dim PINstr As String = "" 'vouchercode(s) OR named code as PIN
        Dim VouchStr As String = "" 'Consecutive numbers printed on voucher

        ' Any serialno passed in is printed later as a "PIN:" row, separate from the serial
        ' numbers found in the barcode table.
        PINstr = serialno
        ' Val reads only the leading number, so an empty or non-numeric discount becomes 0 and
        ' prints as a zero discount.
        Dim dsc As Decimal = Val(discount_str)
        Dim amt2 As String
        Dim amt As Double
        Dim totalprice As String = ""
        Dim res As Double
        Dim serial As String
        voucher = voucher
        '2022-06-03: Input PIn No 1=voucher 2=serial
        atratePrice = ""
        totalprice = ""

        Dim i As Integer
        Dim xx As Integer

        Dim usercode As String
        Dim srvc_by As DataTable
        Dim sql As String
        Dim da As SqlClient.SqlDataAdapter
        Dim row_srvc As DataRow

        ' Picks the at-rate price. The after-discount flag wins when both flags are set, and when
        ' neither is set the discount is still subtracted, so only the before-discount flag on its
        ' own keeps the full price. Example: itemprice "100" with discount "10" gives "90", or
        ' "100" under the before-discount flag, formatted with setDecimal.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc = True Then

            amt = Val(itemprice) - dsc
            atratePrice = amt.ToString(WELSALIXAdmin3x.setDecimal)

        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc = True Then

            amt = Val(itemprice)
            atratePrice = amt.ToString(WELSALIXAdmin3x.setDecimal)

        Else

            amt = Val(itemprice) - dsc
            atratePrice = amt.ToString(WELSALIXAdmin3x.setDecimal)

        End If

        ' The total comes from the unit price times the quantity, with no discount taken off. The
        ' quantity string is converted for the product: unitprice "12.5" and qty "3" give 37.5.
        amt = Val(unitprice) * itemqty
        totalprice = amt.ToString(WELSALIXAdmin3x.setDecimal)

        itemnote = ""
        ' COALESCE turns a null note into an empty string. If no row matches, ExecuteScalar
        ' returns Nothing, which VB compares equal to "", so no note row is printed.
        If WELSALIXAdmin3x.varDtlInvRemark = True Then
            cmdTmp.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=@companyid"
            cmdTmp.Parameters.Clear()
            cmdTmp.Parameters.AddWithValue("@itemuuid", itemuuid)
            cmdTmp.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            itemnote = cmdTmp.ExecuteScalar
        End If

        Dim serialStr As String = "" 'SERIAL No
        Dim serialuuid As String = "" 'serialuuid


        ' Voucher items match barcode rows on the document id (posuuid) with voucher = 1, while
        ' other items match on the detail id (posdetailuuid). Matching serials are joined with ","
        ' for printing, and their ids with "|~|". Example: rows with serials A1 and A2 give
        ' "A1,A2".
        If voucher = "1" Then
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i).Item("dtluuid") = posuuid And dt_inventory_barcode.Rows(i).Item("itemuuid") = itemuuid And dt_inventory_barcode.Rows(i).Item("voucher") = 1 Then
                    If serialStr = "" Then
                        serialStr = dt_inventory_barcode.Rows(i).Item("serial").ToString
                    Else
                        serialStr = serialStr & "," & dt_inventory_barcode.Rows(i).Item("serial").ToString
                    End If
                    If serialuuid = "" Then
                        serialuuid = dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    Else
                        serialuuid = serialuuid & "|~|" & dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    End If
                End If
            Next
        Else
            For xx = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(xx).Item("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(xx).Item("itemuuid") = itemuuid Then
                    If serialStr = "" Then
                        serialStr = dt_inventory_barcode.Rows(xx).Item("serial").ToString
                    Else
                        serialStr = serialStr & "," & dt_inventory_barcode.Rows(xx).Item("serial").ToString
                    End If
                    If serialuuid = "" Then
                        serialuuid = dt_inventory_barcode.Rows(xx).Item("serialuuid").ToString
                    Else
                        serialuuid = serialuuid & "|~|" & dt_inventory_barcode.Rows(xx).Item("serialuuid").ToString
                    End If
                End If
            Next
        End If


        ' The online lookup runs only when no local serial matched, and it needs both the
        ' online-voucher permission and the internet flag. For non-voucher items it also needs
        ' serial_ctrl_online = 1; otherwise the serial row is left out.
        If serialStr = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet = True Then
                If voucher = "1" Then
                    serialStr = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, serialuuid)

                Else
                    ''--- serial number onl searching ----'
                    If serial_ctrl_online = 1 Then
                        serialStr = inventory3x_cls.getSerialOnline(posdetailuuid, serialuuid)
                    End If
                    ''--- serial number onl searching ----'
                End If
            End If
        End If

        '----- MFG Code ------
        mfgcode = ""
        ' The trimmed MFG code is placed behind a marker so it starts a new line inside the
        ' description cell. A blank code adds nothing.
        If WELSALIXAdmin3x.varDtlMfgCode = True Then
            mfgcode = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If mfgcode <> "" Then
                mfgcode = "~~newline~~" & mfgcode
            End If
        End If

        '----- Serviced by -------
        srvcbystr = ""
        ' Collects the usercodes of every admin linked to this detail line and joins them with
        ' ",". Example: U1 and U2 give "<varSrvcByText> : U1,U2". A row whose admin is missing
        ' yields an empty code; when that row comes first, the next code simply replaces it.
        If WELSALIXAdmin3x.varSrvcBy = True Then

            srvc_by = New DataTable
            usercode = ""
            sql = "select a.adminuuid, a.usercode from doc_service_by doc " & _
                    "left join admin a on a.adminuuid = doc.adminuuid " & _
                    "where posdtluuid = @posdtluuid;"

            da = getAdp(sql)
            da.SelectCommand.Parameters.AddWithValue("@posdtluuid", posdetailuuid)
            da.Fill(srvc_by)

            If srvc_by.Rows.Count > 0 Then

                For Each row_srvc In srvc_by.Rows

                    If usercode.ToString = "" Then
                        usercode = row_srvc("usercode").ToString
                    Else
                        usercode = usercode.ToString & "," & row_srvc("usercode").ToString
                    End If

                Next
            End If

            If usercode <> "" Then
                srvcbystr = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & usercode
            End If
        End If


        itemDt = ""
        ' When the item code is also shown, the description starts on a new line under it. Line
        ' breaks in the description become markers, and the bracketed options are appended under
        ' the same conditions as in the item-code cell.
        If WELSALIXAdmin3x.varDtlItemDesc = True And itemdesc <> "" Then
            itemDt = If(WELSALIXAdmin3x.varDtlItemCode = True, "~~newline~~", "") & itemdesc.Replace(vbNewLine, "~~newline~~") _
                & If(WELSALIXAdmin3x.varDtlItemCode = True, If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", ""), "")
        End If

        itemDtDt = ""

        tax_amt = 0
        ' The branch order matters because "% incl" also contains "incl" and "%". For "6% incl"
        ' the tax is taken out of the price: 106 / 1.06 = 100, so the tax is 6. For "2 incl" with
        ' qty 3 it is a fixed 2 per unit, so 6. For "10%" on 90 it is 9. Any other text is a
        ' per-unit amount, and non-numeric text gives 0. The percentage cases use the at-rate
        ' price without multiplying by quantity. Only an amount above 0 is printed, under the tax
        ' label in the same cell.
        If WELSALIXAdmin3x.varDtlTaxAmt Then

            If tax.Contains("% incl") Then

                Dim percentageRate As Double = Val(tax.Replace("% incl", ""))
                Dim percentageValue As Double = (CDbl(atratePrice) / (1 + (percentageRate / 100)))
                tax_amt = CDbl(atratePrice) - percentageValue

            ElseIf tax.Contains("incl") Then


                tax_amt = Val(tax.Replace("incl", "")) * itemqty

            ElseIf tax.Contains("%") Then

                Dim percentageRate As Double = Val(tax.Replace("%", ""))
                Dim taxValue As Double = CDbl(atratePrice) * (percentageRate / 100)
                tax_amt = taxValue
            Else

                tax_amt = Val(tax) * itemqty

            End If

        End If

        ' With the flag on, a non-empty nickname goes on its own line in the description cell.
        ' With the flag off it is cleared, so it adds nothing to the row.
        If WELSALIXAdmin3x.varDtlNickname = True Then
            If nickname <> "" Then
                nickname = "~~newline~~" & nickname
            End If
        Else
            nickname = ""
        End If


        'Line row: no. | item code | item description | ... | ... | ... _
        OneLineString = OneLineString _
        & no & "|" _
        & If(WELSALIXAdmin3x.varDtlItemCode = True,
                itemcode & If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", "") _
            , Nothing) _
      & nickname _
      & itemDt _
      & itemDtDt _
      & mfgcode _
      & srvcbystr _
      & "|" _
      & itemqty & "|" _
      & If(WELSALIXAdmin3x.varDtlUnit = True, unitname, "") & "|" _
        & FormatNumber(Val(Val(unitprice).ToString(WELSALIXAdmin3x.setDecimal)), , , , ).ToString & "|" _
      & FormatNumber(Val(totalprice), , , , ).ToString & "|" _
      & FormatNumber(Val(dsc.ToString(WELSALIXAdmin3x.setDecimal)), , , , ).ToString & "|" _
      & tax & If(tax_amt > 0, "~~newline~~" & FormatNumber(Val(CDbl(tax_amt).ToString(WELSALIXAdmin3x.setDecimal)), , , , ).ToString, "") & "|" _
      & FormatNumber(Val(atratePrice), , , , ).ToString & "|" _
      & If(WELSALIXAdmin3x.varPrintTaxCode = True, tax_code, "") _
      & vbNewLine

        ' Extra rows use the same shape: an empty first column, the text, then pipes so the column
        ' count matches the main row.
        If itemnote <> "" And WELSALIXAdmin3x.varDtlInvRemark = True Then
            OneLineString = OneLineString & "|INV Remark : " & itemnote & "||||||||" & vbNewLine
        End If

        ' Options printed here on their own row do not appear in brackets beside the code, because
        ' the inline bracket needs varItemOptionAtNewLine to be False.
        If options <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine = True Then
            OneLineString = OneLineString & "|" & options & "||||||||" & vbNewLine
        End If

        ' Each comma-separated entry goes on its own "-" line inside the cell. Example: "A,B"
        ' prints "Goods Exchange:", "-A", "-B".
        If goods_exchange <> "" Then
            OneLineString = OneLineString & "|Goods Exchange: ~~newline~~-" & goods_exchange.Replace(",", "~~newline~~-") & "||||||||" & vbNewLine
        End If

        'print PIN
        If PINstr <> "" Then

            ' The PIN row is printed whenever serialno was non-empty; no flag controls it.
            OneLineString = OneLineString & "|PIN: " & PINstr & "||||||||" & vbNewLine

        End If

        'print remark
        If remark <> "" And WELSALIXAdmin3x.varDtlRemark = True Then
            ' CRLF is first turned into LF so that both Windows and bare-LF line breaks become a
            ' single marker. Replacing only LF would leave stray carriage returns in the text.
            remark = remark.Replace(vbNewLine, vbLf)
            OneLineString = OneLineString & "|" & remark.Replace(vbLf, "~~newline~~") & "||||||||" & vbNewLine
        End If


        'printSerialNo
        If serialStr <> "" Then
            ' The serial row holds the joined local serials or the online result found above.
            OneLineString = OneLineString & "|Serial : " & serialStr & "||||||||" & vbNewLine
        End If

        ' Closes the connection opened at the start; the caller receives the main row plus any
        ' extra rows, each ending with vbNewLine.
        cmdTmp.Connection.Close()
        Return OneLineString
    End Function

    ''' <summary>
    '''  ' no item-desc price-without-discount dis total price
    ''' </summary>
    Private Function prepareReceiptString_itemDtl_noTax(ByVal no As String, ByVal posuuid As String, ByVal itemuuid As String, ByVal itemprice As String, ByVal unitprice As String, ByVal itemqty As String, ByVal itemcode As String, ByVal itemdesc As String, ByVal remark As String, ByVal serialno As String, ByVal discount_str As String, ByVal unitname As String, ByVal options As String, ByVal instruction As String, ByVal voucher As String, ByVal posdetailuuid As String, ByVal adminuuid As String, ByVal setid As String, ByVal tax As String, ByVal tax_code As String, ByVal dt_inventory_barcode As DataTable, ByVal serial_ctrl_online As Integer, ByVal nickname As String, ByVal goods_exchange As String, Optional ByVal isNet As Boolean = False) As String

        ' Works like the taxed variant, but the main row has eight columns (no, description, qty,
        ' unit, unit price, total, discount, at-rate price), with no tax or tax-code columns. The
        ' inventory note goes inline in the description cell instead of on its own row. Extra rows
        ' end with six pipes so they carry the same seven separators as this main row.
        Dim OneLineString As String = ""
        Dim cmdTmp As SqlClient.SqlCommand = getCmd()
        ' As in the taxed variant, this connection serves only the inventory-note query and is
        ' closed before the return.
        cmdTmp.Connection.Open()

        Dim itemnote As String
        Dim itemdesc2 As String
        Dim mfgcode As String
        Dim itemDt As String
        Dim itemDtDt As String
        Dim atratePrice As String
        Dim srvcbystr As String

        Dim PINstr As String = "" 'vouchercode(s) OR named code as PIN
        Dim VouchStr As String = "" 'Consecutive numbers printed on voucher

        PINstr = serialno
        Dim dsc As Decimal = Val(discount_str)
        Dim amt2 As String
        Dim amt As Double
        Dim totalprice As String = ""
        Dim res As Double
        Dim serial As String
        voucher = voucher
        '2022-06-03: Input PIn No 1=voucher 2=serial
        atratePrice = ""
        totalprice = ""

        Dim i As Integer
        Dim xx As Integer

        Dim usercode As String
        Dim srvc_by As DataTable
        Dim sql As String
        Dim da As SqlClient.SqlDataAdapter
        Dim row_srvc As DataRow

        ' isNet = True skips the first branch and takes the second whatever the flags are, so the
        ' full price is shown. Example: itemprice 100, discount 10, isNet → 100. Otherwise the
        ' choice matches the taxed variant.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc = True And isNet = False Then

            amt = Val(itemprice) - dsc
            atratePrice = amt.ToString(WELSALIXAdmin3x.setDecimal)

        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc = True Or isNet = True Then

            amt = Val(itemprice)
            atratePrice = amt.ToString(WELSALIXAdmin3x.setDecimal)

        Else

            amt = Val(itemprice) - dsc
            atratePrice = amt.ToString(WELSALIXAdmin3x.setDecimal)

        End If

        ' The total is unitprice × qty with no discount, as in the taxed variant.
        amt = Val(unitprice) * itemqty
        totalprice = amt.ToString(WELSALIXAdmin3x.setDecimal)

        itemnote = ""
        ' The note fetched here is printed as " (INV Remark : ...)" at the end of the description
        ' cell, not as a separate row.
        If WELSALIXAdmin3x.varDtlInvRemark = True Then
            cmdTmp.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=@companyid"
            cmdTmp.Parameters.Clear()
            cmdTmp.Parameters.AddWithValue("@itemuuid", itemuuid)
            cmdTmp.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            itemnote = cmdTmp.ExecuteScalar
        End If

        Dim serialStr As String = "" 'SERIAL No
        Dim serialuuid As String = "" 'serialuuid


        ' The same matching rules apply: document id for vouchers, detail id otherwise, with
        ' serials joined by "," and ids by "|~|".
        If voucher = "1" Then
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i).Item("dtluuid") = posuuid And dt_inventory_barcode.Rows(i).Item("itemuuid") = itemuuid And dt_inventory_barcode.Rows(i).Item("voucher") = 1 Then
                    If serialStr = "" Then
                        serialStr = dt_inventory_barcode.Rows(i).Item("serial").ToString
                    Else
                        serialStr = serialStr & "," & dt_inventory_barcode.Rows(i).Item("serial").ToString
                    End If
                    If serialuuid = "" Then
                        serialuuid = dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    Else
                        serialuuid = serialuuid & "|~|" & dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    End If
                End If
            Next
        Else
            For xx = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(xx).Item("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(xx).Item("itemuuid") = itemuuid Then
                    If serialStr = "" Then
                        serialStr = dt_inventory_barcode.Rows(xx).Item("serial").ToString
                    Else
                        serialStr = serialStr & "," & dt_inventory_barcode.Rows(xx).Item("serial").ToString
                    End If
                    If serialuuid = "" Then
                        serialuuid = dt_inventory_barcode.Rows(xx).Item("serialuuid").ToString
                    Else
                        serialuuid = serialuuid & "|~|" & dt_inventory_barcode.Rows(xx).Item("serialuuid").ToString
                    End If
                End If
            Next
        End If


        ' The online fallback runs only when no local serial matched, under the same permission,
        ' internet and serial_ctrl_online conditions.
        If serialStr = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet = True Then
                If voucher = "1" Then
                    serialStr = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, serialuuid)

                Else
                    ''--- serial number onl searching ----'
                    If serial_ctrl_online = 1 Then
                        serialStr = inventory3x_cls.getSerialOnline(posdetailuuid, serialuuid)
                    End If
                    ''--- serial number onl searching ----'
                End If
            End If
        End If

        '----- MFG Code ------
        mfgcode = ""
        ' A non-blank MFG code starts its own line in the description cell.
        If WELSALIXAdmin3x.varDtlMfgCode = True Then
            mfgcode = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If mfgcode <> "" Then
                mfgcode = "~~newline~~" & mfgcode
            End If
        End If

        '----- Serviced by -------
        srvcbystr = ""
        ' The serviced-by usercodes are joined with "," and shown after the label taken from
        ' varSrvcByText.
        If WELSALIXAdmin3x.varSrvcBy = True Then

            srvc_by = New DataTable
            usercode = ""
            sql = "select a.adminuuid, a.usercode from doc_service_by doc " & _
                    "left join admin a on a.adminuuid = doc.adminuuid " & _
                    "where posdtluuid = @posdtluuid;"

            da = getAdp(sql)
            da.SelectCommand.Parameters.AddWithValue("@posdtluuid", posdetailuuid)
            da.Fill(srvc_by)

            If srvc_by.Rows.Count > 0 Then

                For Each row_srvc In srvc_by.Rows

                    If usercode.ToString = "" Then
                        usercode = row_srvc("usercode").ToString
                    Else
                        usercode = usercode.ToString & "," & row_srvc("usercode").ToString
                    End If

                Next
            End If

            If usercode <> "" Then
                srvcbystr = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & usercode
            End If
        End If


        itemDt = ""
        ' The description goes below the code when the code is shown, and options may be appended
        ' under the same inline conditions.
        If WELSALIXAdmin3x.varDtlItemDesc = True And itemdesc <> "" Then
            itemDt = If(WELSALIXAdmin3x.varDtlItemCode = True, "~~newline~~", "") & itemdesc.Replace(vbNewLine, "~~newline~~") _
                & If(WELSALIXAdmin3x.varDtlItemCode = True, If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", ""), "")
        End If

        itemDtDt = ""

        ' The nickname prints only when the flag is on; otherwise it is cleared.
        If WELSALIXAdmin3x.varDtlNickname = True Then
            If nickname <> "" Then
                nickname = "~~newline~~" & nickname
            End If
        Else
            nickname = ""
        End If


        'Line row: no. | item code | item description | ... | ... | ... _
        OneLineString = OneLineString _
        & no & "|" _
        & If(WELSALIXAdmin3x.varDtlItemCode = True,
         itemcode & If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", "") _
         , Nothing) _
      & nickname _
      & itemDt _
      & itemDtDt _
      & mfgcode _
      & srvcbystr _
        & If(itemnote <> "" And WELSALIXAdmin3x.varDtlInvRemark = True, " (INV Remark : " & itemnote & ")", "") _
        & "|" _
      & itemqty & "|" _
      & If(WELSALIXAdmin3x.varDtlUnit = True, unitname, "") & "|" _
        & FormatNumber(Val(Val(unitprice).ToString(WELSALIXAdmin3x.setDecimal)), , , , ).ToString & "|" _
      & FormatNumber(Val(totalprice), , , , ).ToString & "|" _
      & FormatNumber(Val(dsc.ToString(WELSALIXAdmin3x.setDecimal)), , , , ).ToString & "|" _
      & FormatNumber(Val(atratePrice), , , , ).ToString _
      & vbNewLine

        ' Six trailing pipes keep this options row aligned with the eight-column main row.
        If options <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine = True Then
            OneLineString = OneLineString & "|" & options & "||||||" & vbNewLine
        End If


        ' Each goods-exchange entry is split on commas onto its own "-" line, as in the taxed
        ' variant.
        If goods_exchange <> "" Then
            OneLineString = OneLineString & "|Goods Exchange: ~~newline~~-" & goods_exchange.Replace(",", "~~newline~~-") & "||||||" & vbNewLine
        End If

        'print PIN
        If PINstr <> "" Then

            ' The PIN row appears whenever serialno was non-empty.
            OneLineString = OneLineString & "|PIN: " & PINstr & "||||||" & vbNewLine

        End If

        'print remark
        If remark <> "" And WELSALIXAdmin3x.varDtlRemark = True Then
            ' CRLF is normalised to LF before the marker replacement so that no carriage returns
            ' are left behind.
            remark = remark.Replace(vbNewLine, vbLf)
            OneLineString = OneLineString & "|" & remark.Replace(vbLf, "~~newline~~") & "||||||" & vbNewLine
        End If


        'printSerialNo
        If serialStr <> "" Then
            ' Serial numbers are printed last, after the remark row.
            OneLineString = OneLineString & "|Serial : " & serialStr & "||||||" & vbNewLine
        End If

        ' Closes this call's connection before returning the assembled rows.
        cmdTmp.Connection.Close()
        Return OneLineString
    End Function

#End Region

End Class
