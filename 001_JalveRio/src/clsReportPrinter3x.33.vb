' Builds the text rows that describe one sale line on a printed receipt. Fields are separated by
' "|", and "~~newline~~" markers break lines inside a field. Both functions turn the line's string
' inputs into prices using the admin display flags. They gather serial numbers from a passed table
' or the database, falling back to an online lookup when none are found locally. They then add
' manufacturer code, service staff and description text. The net-sales variant also adds tax and
' follow-up rows for remarks, options, exchanges, PIN and serials, all shaped to the same column
' count.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Partial Public Class clsReportPrinter3x
    ''' <summary>
    ''' Returns a main row of ten pipe-separated columns: number, item text, quantity, unit, unit
    ''' price, line total, discount, tax, amount and tax code. Follow-up rows put their text in the
    ''' second column. The ByRef nickname is rewritten here, so the caller sees it prefixed with a
    ''' line-break marker or cleared.
    ''' </summary>
    Private Function prepareReceiptString_itemDtl_netSales(no As String, posuuid As String, itemuuid As String, itemprice As String, unitprice As String, itemqty As String, itemcode As String, itemdesc As String, remark As String, serialno As String,
                                                      discount_str As String, unitname As String, options As String, instruction As String, voucher As String, posdetailuuid As String, adminuuid As String,
                                                      setid As String, tax As String, tax_code As String, dt_inventory_barcode As DataTable, serial_ctrl_online As Integer, ByRef nickname As String, goods_exchange As String) As String
        '-----------Discount Amt & Disc Before/After-----------
        Dim itemamt_str, mfgcode, service_by, itemdesc_str, tax_str, tax_incl_amt, discamt As String
        Dim receiptstring As String = ""
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim cmd_reader As SqlClient.SqlDataReader
        Dim cmd_output, cmd_outserial, cmd_outserialuuid As String
        Dim receipt_string As String = ""
        Dim pin As String = serialno
        Dim _discountamt As Decimal = Val(discount_str)
        Dim itemtotal_str As String
        Dim voucherControl As String = voucher
        itemamt_str = ""
        itemtotal_str = ""
        ' Spreads the line discount over each unit, so a unit price of 10 with discount 4 on
        ' quantity 2 becomes 8.
        unitprice = CDbl(unitprice) - (_discountamt / Val(itemqty))
        ' Only the price-before-discount flag keeps the gross amount. The other two branches
        ' subtract the discount, so itemprice 20 with discount 4 gives 16 in the setDecimal
        ' format.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc = True Then '---Price after Discount---
            itemamt_str = (Val(itemprice) - _discountamt).ToString(WELSALIXAdmin3x.setDecimal())
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc = True Then '---Price before Discount---
            itemamt_str = (Val(itemprice)).ToString(WELSALIXAdmin3x.setDecimal())
        Else
            itemamt_str = (Val(itemprice) - _discountamt).ToString(WELSALIXAdmin3x.setDecimal())
        End If
        discamt = ""
        ' Fetches the inventory item's type note into discamt. COALESCE turns a null note into an
        ' empty string, and the text is printed later as an "INV Remark" row.
        If WELSALIXAdmin3x.varDtlInvRemark = True Then
            cmd.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=@companyid"
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            discamt = CStr(cmd.ExecuteScalar())
        End If

        Dim outputString, outputStringserial As String
        outputString = ""
        outputStringserial = ""
        ' Voucher lines match table rows on posuuid and require the voucher column to equal 1,
        ' while other lines match on posdetailuuid. Matching serials are joined with commas for
        ' printing, and their serialuuids are joined with "|~|".
        If voucherControl = "1" Then
            Dim i As Integer
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i)("dtluuid") = posuuid And dt_inventory_barcode.Rows(i)("itemuuid") = itemuuid And dt_inventory_barcode.Rows(i)("voucher") = 1 Then
                    If outputString = "" Then
                        outputString = dt_inventory_barcode.Rows(i)("serial").ToString
                    Else
                        outputString = outputString & "," & dt_inventory_barcode.Rows(i)("serial").ToString
                    End If
                    If outputStringserial = "" Then
                        outputStringserial = dt_inventory_barcode.Rows(i)("serialuuid").ToString
                    Else
                        outputStringserial = outputStringserial & "|~|" & dt_inventory_barcode.Rows(i)("serialuuid").ToString
                    End If
                End If
            Next
        Else
            Dim i As Integer
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i)("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(i)("itemuuid") = itemuuid Then
                    If outputString = "" Then
                        outputString = dt_inventory_barcode.Rows(i)("serial").ToString
                    Else
                        outputString = outputString & "," & dt_inventory_barcode.Rows(i)("serial").ToString
                    End If
                    If outputStringserial = "" Then
                        outputStringserial = dt_inventory_barcode.Rows(i)("serialuuid").ToString
                    Else
                        outputStringserial = outputStringserial & "|~|" & dt_inventory_barcode.Rows(i)("serialuuid").ToString
                    End If
                End If
            Next
        End If

        cmd_output = outputString
        cmd_outserial = outputStringserial
        ' The online lookup runs only when no local serial matched and both the online voucher
        ' permission and the internet flag are true. Vouchers use the sale id, and
        ' serial-controlled items use the detail id.
        If CStr(cmd_output) = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet Then
                If voucherControl = "1" Then
                    cmd_output = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, cmd_outserial)
                ElseIf serial_ctrl_online = 1 Then
                    cmd_output = inventory3x_cls.getSerialOnline(posdetailuuid, cmd_outserial)
                End If
            End If
        End If

        ' The marker in front puts the manufacturer code on its own line under the item text.
        mfgcode = ""
        If WELSALIXAdmin3x.varDtlMfgCode = True Then
            mfgcode = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If mfgcode <> "" Then
                mfgcode = "~~newline~~" & mfgcode
            End If
        End If

        service_by = ""
        ' Staff linked to this detail line are listed by usercode. For example, two staff A1 and
        ' B2 yield the marker, the configured label, " : A1,B2".
        If WELSALIXAdmin3x.varSrvcBy = True Then
            Dim dt As DataTable = New DataTable
            Dim userstring As String = ""
            Dim sql As String = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
            Dim da As SqlClient.SqlDataAdapter = getAdp(sql)
            da.SelectCommand.Parameters.AddWithValue("@posdtluuid", posdetailuuid)
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                For Each dr As DataRow In dt.Rows
                    If userstring.ToString = "" Then
                        userstring = dr("usercode").ToString()
                    Else
                        userstring = userstring.ToString() & "," & dr("usercode").ToString()
                    End If
                Next
            End If

            If userstring <> "" Then
                service_by = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & userstring
            End If
        End If

        itemdesc_str = ""
        ' When the item code is shown, the description starts on a new line and the bracketed
        ' options follow it. When the code is hidden, the description opens the column. Embedded
        ' CRLFs become line-break markers.
        If WELSALIXAdmin3x.varDtlItemDesc = True And itemdesc <> "" Then
            itemdesc_str = If(WELSALIXAdmin3x.varDtlItemCode = True, "~~newline~~", "") & itemdesc.Replace(vbCrLf, "~~newline~~") & If(WELSALIXAdmin3x.varDtlItemCode = True, If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", ""), "")
        End If

        tax_str = ""
        Dim tax_itemamt As Double = 0
        ' "% incl" must be tested before "incl" and "%", because it contains both. An inclusive
        ' rate backs the tax out of the amount: 16 at "7% incl" gives 16 - 16/1.07 ≈ 1.05. The
        ' inclusive branches also lower the unit price by the tax per unit. Exclusive tax adds
        ' nothing to the unit price. Val reads only the leading number of the text.
        If WELSALIXAdmin3x.varDtlTaxAmt Then
            If tax.Contains("% incl") Then
                Dim tax_percent As Double = Val(tax.Replace("% incl", ""))
                tax_itemamt = CDbl(itemamt_str) - (CDbl(itemamt_str) / (1 + (tax_percent / 100)))
                unitprice = CDbl(unitprice) - (tax_itemamt / Val(itemqty))
            ElseIf tax.Contains("incl") Then
                tax_itemamt = Val(tax.Replace("incl", ""))
                unitprice = CDbl(unitprice) - (tax_itemamt / Val(itemqty))
            ElseIf tax.Contains("%") Then
                Dim tax_percent As Double = Val(tax.Replace("%", ""))
                tax_itemamt = CDbl(itemamt_str) * (tax_percent / 100)
            Else
                tax_itemamt = Val(tax)
            End If
        End If

        ' The total uses the adjusted unit price. With a unit price of 10, discount 4, quantity 2
        ' and 7% included tax, the unit price falls to 8 - 0.52 ≈ 7.48, giving a total near 14.95,
        ' the amount net of tax.
        itemtotal_str = (Val(unitprice) * CDbl(itemqty)).ToString(WELSALIXAdmin3x.setDecimal())

        ' With the nickname flag off, the nickname is blanked so it neither prints nor returns to
        ' the caller.
        If WELSALIXAdmin3x.varDtlNickname = True Then
            If nickname <> "" Then
                nickname = "~~newline~~" & nickname
            End If
        Else
            nickname = ""
        End If

        ' Each money value is first rounded with setDecimal, then passed to FormatNumber with
        ' default arguments, which applies the machine's regional number settings. The tax column
        ' shows the tax text and, when a tax amount was computed, that amount on a second line.
        receiptstring = receiptstring & no & "|" & _
            If(WELSALIXAdmin3x.varDtlItemCode = True, itemcode & If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", ""), Nothing) & nickname & itemdesc_str & tax_str & mfgcode & service_by & "|" & itemqty & "|" & If(WELSALIXAdmin3x.varDtlUnit = True, unitname, "") & "|" & _
            FormatNumber(Val((Val(unitprice)).ToString(WELSALIXAdmin3x.setDecimal())), , , , ).ToString & "|" & FormatNumber(Val(itemtotal_str), , , , ).ToString & "|" & _
            FormatNumber(Val(_discountamt.ToString(WELSALIXAdmin3x.setDecimal())), , , , ).ToString & "|" & tax & If(tax_itemamt > 0, "~~newline~~" & FormatNumber(Val((tax_itemamt).ToString(WELSALIXAdmin3x.setDecimal())), , , , ).ToString, "") & "|" & _
            FormatNumber(Val(itemamt_str), , , , ).ToString & "|" & If(WELSALIXAdmin3x.varPrintTaxCode = True, tax_code, "") & vbCrLf

        ' Follow-up rows start with an empty first column and end with eight pipes, keeping the
        ' same ten-column shape as the main row.
        If CStr(discamt) <> "" And WELSALIXAdmin3x.varDtlInvRemark = True Then
            receiptstring = receiptstring & "|INV Remark : " & discamt & "||||||||" & vbCrLf
        End If
        ' Options go on their own row only in the new-line options mode. Otherwise they were
        ' already bracketed beside the item code.
        If CStr(options) <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine = True Then
            receiptstring = receiptstring & "|" & options & "||||||||" & vbCrLf
        End If


        If goods_exchange <> "" Then
            ' A comma list becomes dashed lines, so "A,B" prints as "Goods Exchange:", then "-A",
            ' then "-B".
            receiptstring = receiptstring & "|" & "Goods Exchange: " & "~~newline~~-" & goods_exchange.Replace(",", "~~newline~~-") & "||||||||" & vbCrLf
        End If

        ' The PIN is the serialno argument and prints whenever it is non-empty, with no display
        ' flag.
        If CStr(pin) <> "" Then
            receiptstring = receiptstring & "|" & "PIN: " & pin & "||||||||" & vbCrLf
        End If

        If CStr(remark) <> "" And WELSALIXAdmin3x.varDtlRemark = True Then
            ' CRLF is first reduced to LF so that both line-ending styles end up as one marker
            ' each.
            remark = remark.Replace(vbCrLf, Chr(10))
            receiptstring = receiptstring & "|" & remark.Replace(Chr(10), "~~newline~~") & "||||||||" & vbCrLf
        End If

        ' The serial row comes last, using local serials or the online result.
        If CStr(cmd_output) <> "" Then
            receiptstring = receiptstring & "|" & "Serial : " & cmd_output & "||||||||" & vbCrLf
        End If
        Return receiptstring

    End Function

    ''' <summary>
    ''' Invoice variant that returns a six-column row: code, description, quantity with unit, unit
    ''' price, amount times quantity, and tax code. It reads serials straight from the database
    ''' instead of a passed table and does not adjust the unit price for discount or tax.
    ''' </summary>
    Private Function prepareReceiptStringInvoiceCustom1_itemDtl(no As String, posuuid As String, itemuuid As String, itemprice As String, unitprice As String, itemqty As String, itemcode As String, itemdesc As String, remark As String, serialno As String, discount_str As String, unitname As String, options As String, instruction As String, voucher As String, posdetailuuid As String, adminuuid As String, setid As String, tax As String, tax_code As String, serial_ctrl_online As Integer) As String
        '-----------Discount Amt & Disc Before/After-----------
        Dim itemamt_str, mfgcode, service_by, itemdesc_str, tax_str, tax_incl_amt, discamt As String
        Dim receiptstring As String = ""
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim cmd_reader As SqlClient.SqlDataReader
        Dim cmd_output, cmd_outserial, cmd_outserialuuid As String
        Dim receipt_string As String = ""
        Dim pin As String = serialno
        Dim _discountamt As Decimal = Val(discount_str)
        Dim voucherControl As String = voucher
        itemamt_str = ""
        tax_incl_amt = ""
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc = True Then '---Price after Discount---
            ' The price is rounded to two decimals as text before the discount is subtracted.
            ' Option Strict Off lets that text convert back for the arithmetic, so 19.999 with
            ' discount 4 gives "16.00".
            itemamt_str = (Val(itemprice).ToString("0.00") - _discountamt).ToString("0.00")
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc = True Then '---Price before Discount---
            itemamt_str = CDbl(Val(itemprice).ToString("0.00")).ToString("0.00")
        Else
            itemamt_str = (Val(itemprice).ToString("0.00") - _discountamt).ToString("0.00")
        End If

        ' The amount is multiplied by quantity for the fifth column, so 16 on quantity 2 gives
        ' "32.00".
        tax_incl_amt = ((Val(itemamt_str) * Val(itemqty))).ToString("0.00")
        discamt = ""
        ' Same type-note lookup as the net-sales variant. It leaves its parameters on the command,
        ' which the next step clears.
        If WELSALIXAdmin3x.varDtlInvRemark = True Then
            cmd.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=@companyid"
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            discamt = CStr(cmd.ExecuteScalar())
        End If

        Dim outputString, outputStringserial As String
        outputString = ""
        outputStringserial = ""
        ' Clearing first avoids adding @itemuuid and @companyid a second time to the command that
        ' the remark lookup may already have used.
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        ' Voucher lines filter on the category's voucher flag and match on posuuid, while other
        ' lines match on posdetailuuid. This mirrors the in-memory matching of the net-sales
        ' variant.
        If voucherControl = "1" Then
            cmd.CommandText = "Select b.serial, b.serialuuid From inventory_barcode b Inner Join inventoryitem i On b.itemuuid = i.itemuuid Inner Join itemcategory c On i.categoryuuid = c.categoryuuid where i.itemuuid=@itemuuid and b.companyid=@companyid and c.voucher=1 and b.dtluuid=@dtluuid"
            cmd.Parameters.AddWithValue("@dtluuid", posuuid)
        Else
            cmd.CommandText = "Select b.serial, b.serialuuid From inventory_barcode b Inner Join inventoryitem i On b.itemuuid = i.itemuuid Inner Join itemcategory c On i.categoryuuid = c.categoryuuid where i.itemuuid=@itemuuid and b.companyid=@companyid and b.dtluuid=@dtluuid"
            cmd.Parameters.AddWithValue("@dtluuid", posdetailuuid)
        End If
        cmd_reader = cmd.ExecuteReader

        ' Serials are joined with commas and serialuuids with "|~|", the same joining used in the
        ' net-sales variant.
        While cmd_reader.Read
            If outputString.ToString = "" Then
                outputString = cmd_reader("serial").ToString
            Else
                outputString = outputString.ToString & "," & cmd_reader("serial").ToString
            End If
            If outputStringserial.ToString = "" Then
                outputStringserial = cmd_reader("serialuuid").ToString
            Else
                outputStringserial = outputStringserial.ToString & "|~|" & cmd_reader("serialuuid").ToString
            End If
        End While
        ' The reader is closed once all rows are read, before the online and staff lookups that
        ' follow.
        cmd_reader.Close()

        cmd_output = outputString
        cmd_outserial = outputStringserial
        ' Same online fallback as the net-sales variant, gated by permission and the internet
        ' flag.
        If CStr(cmd_output) = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet Then
                If voucherControl = "1" Then
                    cmd_output = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, cmd_outserial)
                ElseIf serial_ctrl_online = 1 Then
                    cmd_output = inventory3x_cls.getSerialOnline(posdetailuuid, cmd_outserial)
                End If
            End If
        End If

        mfgcode = ""
        If WELSALIXAdmin3x.varDtlMfgCode = True Then
            mfgcode = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If mfgcode <> "" Then
                mfgcode = "~~newline~~" & mfgcode
            End If
        End If

        service_by = ""
        If WELSALIXAdmin3x.varSrvcBy = True Then
            Dim dt As DataTable = New DataTable
            Dim userstring As String = ""
            Dim sql As String = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
            Dim da As SqlClient.SqlDataAdapter = getAdp(sql)
            da.SelectCommand.Parameters.AddWithValue("@posdtluuid", posdetailuuid)
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                For Each dr As DataRow In dt.Rows
                    If userstring.ToString = "" Then
                        userstring = dr("usercode").ToString()
                    Else
                        userstring = userstring.ToString() & "," & dr("usercode").ToString()
                    End If
                Next
            End If

            ' The staff line is added only when at least one usercode was found.
            If userstring <> "" Then
                service_by = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & userstring
            End If
        End If

        itemdesc_str = ""
        ' Here the description is never prefixed with a marker and carries no options.
        If WELSALIXAdmin3x.varDtlItemDesc = True And itemdesc <> "" Then
            itemdesc_str = itemdesc.Replace(vbCrLf, "~~newline~~")
        End If

        ' Unit and quantity share one column separated by a space. The unit price is printed as
        ' given, formatted to two decimals.
        receiptstring = receiptstring & itemcode & "|" & _
            itemdesc_str & "|" & itemqty & " " & If(WELSALIXAdmin3x.varDtlUnit = True, unitname, "") & "|" & Val(unitprice).ToString("0.00") & "|" & tax_incl_amt & "|" & If(WELSALIXAdmin3x.varPrintTaxCode = True, tax_code, "") & vbCrLf
        Return receiptstring
    End Function

End Class
