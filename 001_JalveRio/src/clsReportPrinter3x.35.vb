' Builds the per-item text blocks that an 80mm POS receipt printer interprets, using "|" as a
' column separator and tokens such as "~~newline~~", "~~font size~~" and "~~emptyline~~" as layout
' markup. prepareReceiptString80_itemDtl_3 produces a text layout: a header row with quantity and
' code, then optional detail rows for description, remarks, serials, tax and discount.
' prepareReceiptString80_itemDtl_4 produces an image-plus-code row. Before formatting, both
' functions run the same lookups in the same order: the inventory remark from the database,
' serials from the passed barcode table with an online fallback, the manufacturer code, and the
' service-by user codes. The WELSALIXAdmin3x flags decide which parts appear.
Partial Public Class clsReportPrinter3x

#Region "POS receipt"


    ''' <summary>
    ''' Returns an empty string when type.ItemDetails is off, when hideFromReceipt is non-zero, or
    ''' when the delivery-charge rule at the row filter excludes the item. Otherwise the block it
    ''' returns starts with the header row, then oriColumnLayout(0), then the detail rows, and ends
    ''' with a spacer and oriColumnLayout(1).
    ''' </summary>
    Private Function prepareReceiptString80_itemDtl_3(no As String, posuuid As String, itemuuid As String, itemprice As String, unitprice As String, itemqty As String, itemcode As String, itemdesc As String, remark As String, serialno As String, discount_str As String, unitname As String, options As String, instruction As String, voucher As String, posdetailuuid As String, type As receiptContent, adminuuid As String, setid As String, tax_type As String, tax_amount As Double, hideFromReceipt As Integer, taxcode As String, dt_inventory_barcode As DataTable, serial_ctrl_online As Integer, nickname As String, goods_exchange As String, itemnameori As String, oriColumnLayout() As String, Optional dummy As Boolean = False) As String

        Dim ks As String = ""
        If dummy Then ks = "_dummy"

        Dim itemdesc2 As String, desc As String, mfg_code As String, amount_after_discount As String
        Dim returnString As String = ""

        ' The command opened here is reused only for the inventory remark query below.
        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()

        Dim serial, serial_temp_str As String
        Dim amount_before_discount As String = ""
        amount_after_discount = ""
        Dim amount_total As String = ""
        serial = ""
        serial_temp_str = ""

        Dim discount As Decimal
        ' Val reads the leading numeric part with a period as the decimal point, so "12.5x" gives
        ' 12.5 and non-numeric text gives 0.
        discount = Val(discount_str)
        Dim voucher_option As String = voucher ''1 is enable; 

        ' Only the before-discount flag alone leaves the gross price; the after-discount flag and
        ' the default both subtract, so itemprice 20 with discount 5 gives 15 in those cases and
        ' 20 otherwise.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc Then
            amount_after_discount = (Val(itemprice) - discount).ToString(WELSALIXAdmin3x.setDecimal)
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc Then
            amount_after_discount = Val(itemprice).ToString(WELSALIXAdmin3x.setDecimal)
        Else
            amount_after_discount = (Val(itemprice) - discount).ToString(WELSALIXAdmin3x.setDecimal)
        End If
        ' itemqty is a String and is converted implicitly for the multiplication.
        amount_total = (Val(unitprice) * itemqty).ToString(WELSALIXAdmin3x.setDecimal)

        itemdesc2 = ""
        If WELSALIXAdmin3x.varDtlInvRemark Then
            ' COALESCE turns a null typenote into an empty string. If no row matches,
            ' ExecuteScalar yields Nothing, which VB treats as equal to "" in the later check, so
            ' no remark row is printed.
            command.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=" & WELSALIX3x.companyid
            command.Parameters.AddWithValue("@itemuuid", itemuuid)
            itemdesc2 = command.ExecuteScalar
        End If

        Dim k As Integer
        ' In voucher mode, rows are matched against the header posuuid and must carry voucher = 1.
        ' Otherwise they are matched against the detail uuid alone.
        If voucher_option = "1" Then
            For k = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(k)("dtluuid") = posuuid And dt_inventory_barcode.Rows(k)("itemuuid") = itemuuid And dt_inventory_barcode.Rows(k)("voucher") = 1 Then
                    If serial = "" Then
                        ' Serials are joined with "," for printing, while serialuuid values are
                        ' joined with "|~|" for the online lookups; two matching rows give "A1,A2"
                        ' and "u1|~|u2".
                        serial = dt_inventory_barcode.Rows(k)("serial").ToString
                    Else
                        serial = serial & "," & dt_inventory_barcode.Rows(k)("serial").ToString
                    End If

                    If serial_temp_str = "" Then
                        serial_temp_str = dt_inventory_barcode.Rows(k)("serialuuid").ToString
                    Else
                        serial_temp_str = serial_temp_str & "|~|" & dt_inventory_barcode.Rows(k)("serialuuid").ToString
                    End If
                End If
            Next
        Else
            For k = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(k)("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(k)("itemuuid") = itemuuid Then
                    If serial = "" Then
                        serial = dt_inventory_barcode.Rows(k)("serial").ToString
                    Else
                        serial = serial & "," & dt_inventory_barcode.Rows(k)("serial").ToString
                    End If

                    If serial_temp_str = "" Then
                        serial_temp_str = dt_inventory_barcode.Rows(k)("serialuuid").ToString
                    Else
                        serial_temp_str = serial_temp_str & "|~|" & dt_inventory_barcode.Rows(k)("serialuuid").ToString
                    End If
                End If
            Next
        End If

        ' At this point serial_temp_str is non-empty only when matching rows existed but all their
        ' serial values were blank.
        If serial = "" Then
            '' if local db still doesn't hv serial, try to get from online webservice if internet is available
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet = True Then

                If voucher_option = "1" Then
                    serial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, serial_temp_str)
                Else
                    If serial_ctrl_online = 1 Then
                        serial = inventory3x_cls.getSerialOnline(posdetailuuid, serial_temp_str)
                    End If
                End If
            End If
        End If

        mfg_code = ""
        If WELSALIXAdmin3x.varDtlMfgCode Then
            ' The code is trimmed and then prefixed with a newline marker, so it prints under the
            ' item code only when non-empty.
            mfg_code = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If mfg_code <> "" Then
                mfg_code = "~~newline~~" & mfg_code
            End If
        End If

        Dim srvBy As String = ""
        If WELSALIXAdmin3x.varSrvcBy Then
            Dim dt As New DataTable
            Dim txt As String = ""
            Dim strSQL As String
            Dim da As SqlClient.SqlDataAdapter

            ' The left join keeps service rows without a matching admin, and a null usercode
            ' becomes "" through ToString.
            strSQL = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
            da = getAdp(strSQL)
            da.SelectCommand.Parameters.AddWithValue("@posdtluuid", posdetailuuid)
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                For Each dr As DataRow In dt.Rows
                    If txt.ToString = "" Then
                        txt = dr("usercode").ToString
                    Else
                        txt = txt.ToString & "," & dr("usercode").ToString
                    End If
                Next
            End If

            If txt <> "" Then
                ' Produces one line such as "<varSrvcByText> : U1,U2" placed after a newline
                ' marker.
                srvBy = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText + " : " + txt
            End If
        End If

        desc = ""
        If WELSALIXAdmin3x.varDtlItemDesc80mm And itemdesc <> "" Then
            desc = itemdesc
        End If

        If WELSALIXAdmin3x.varDtlUnit Then
            If unitname <> "" Then
                ' The unit is prefixed to the code, so unit "BOX" and code "A100" give
                ' "(BOX)A100".
                itemcode = "(" & unitname & ")" & itemcode
            End If
        End If

        If WELSALIXAdmin3x.varDtlNickname Then
            If nickname <> "" Then
                nickname = "~~newline~~" & nickname
            End If
        Else
            ' Clearing nickname when the flag is off lets the header concatenation below include
            ' it unconditionally.
            nickname = ""
        End If

        If type.ItemDetails And hideFromReceipt = 0 Then
            ' And binds tighter than Or, so the only item skipped is the one whose itemnameori is
            ' "Delivery Charges" while varFooterDeliveryCharge is on.
            If WELSALIXAdmin3x.varFooterDeliveryCharge And (itemnameori <> "Delivery Charges") Or WELSALIXAdmin3x.varFooterDeliveryCharge = False Then
                ' With setid "1" the header row ends at "|||" without the tax-code column; other
                ' sets append taxcode when varPrintTaxCode is on.
                If setid = "1" Then
                    ' no and itemqty are written back to back before "x|". Options appear inline
                    ' in brackets only when item options are enabled and not set to print on their
                    ' own line.
                    returnString = returnString & no & itemqty & "x|" & itemcode & If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", "") & nickname & srvBy & mfg_code & "|||" & vbCrLf
                Else
                    returnString = returnString & no & itemqty & "x|" & itemcode & If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", "") & nickname & srvBy & mfg_code & "|||" & If(WELSALIXAdmin3x.varPrintTaxCode, taxcode, "") & vbCrLf
                End If

                ' The caller's layout string goes between the header row and the detail rows, and
                ' element 1 closes the block, so oriColumnLayout needs at least two elements.
                returnString += oriColumnLayout(0)


                If desc <> "" Then
                    ' Embedded CRLFs become newline markers so the description stays one markup
                    ' line wrapped in "|" delimiters.
                    returnString = returnString + "|" + desc.Replace(vbCrLf, "~~newline~~") + "|" & vbCrLf
                End If

                If itemdesc2 <> "" And WELSALIXAdmin3x.varDtlInvRemark Then
                    returnString = returnString + "|INV Remark : " + itemdesc2 + "|" & vbCrLf
                End If

                If options <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine Then
                    ' Each comma-separated option prints on its own line here, the counterpart of
                    ' the inline form in the header.
                    returnString = returnString + "|" + options.Replace(",", "~~newline~~") + "|" & vbCrLf
                End If
                If goods_exchange <> "" Then
                    ' "X,Y" prints as "Goods Exchange:" followed by "-X" and "-Y" on separate
                    ' lines.
                    returnString = returnString + "|Goods Exchange: " + "~~newline~~-" + goods_exchange.Replace(",", "~~newline~~-") + "|" & vbCrLf
                End If

                If serialno <> "" Then
                    returnString += "|PIN: " + serialno + "|" & vbCrLf
                End If
                If remark <> "" And WELSALIXAdmin3x.varDtlRemark Then
                    ' CRLF is first reduced to LF so that both line-ending styles end up as single
                    ' newline markers.
                    remark = remark.Replace(vbCrLf, vbLf)
                    returnString += "|" + remark.Replace(vbLf, "~~newline~~") + "|" & vbCrLf
                End If
                If serial <> "" Then
                    returnString += "|Serial : " + serial + "|" & vbCrLf
                End If

                If WELSALIXAdmin3x.varIndividualItemtaxvalue Then
                    Dim tstring As String = ""
                    ' With tax_amount 6: "Percentage" gives "6%", "Inclusive Percentage" gives "6%
                    ' incl", "Inclusive Amount" gives "6 incl", and any other type prints the bare
                    ' number.
                    If tax_type = "Percentage" Then
                        tstring = tax_amount.ToString() & "%"
                    ElseIf tax_type = "Inclusive Percentage" Then
                        tstring = tax_amount.ToString() & "% incl"
                    ElseIf tax_type = "Inclusive Amount" Then
                        tstring = tax_amount.ToString() & " incl"
                    Else
                        tstring = tax_amount.ToString()
                    End If
                    returnString += "|Tax: " + tstring + "|" & vbCrLf
                End If
                ' Only a positive discount prints a discount row.
                If WELSALIXAdmin3x.varDtlDiscount80mm And Val(discount) > 0 Then
                    Dim discstr As String = ""
                    If WELSALIXAdmin3x.varDiscountInPercent Then
                        ' The percentage is taken against the line price, not the unit price:
                        ' discount 5 on itemprice 50 gives 10 formatted with setDecimal plus "%".
                        discstr = Val(Val(discount) / Val(itemprice) * 100).ToString(WELSALIXAdmin3x.setDecimal) & "%"
                    Else
                        ' The amount is first rounded by the setDecimal format, then reformatted
                        ' by FormatNumber with regional settings.
                        discstr = FormatNumber(Val(Val(discount).ToString(WELSALIXAdmin3x.setDecimal()))).ToString()
                    End If
                    returnString += "|(Disc: " + (discstr) + ")|" & vbCrLf
                End If
                ' A small-font empty line separates items, and the default size is restored before
                ' the closing layout string.
                returnString += "~~font size~~4" & vbCrLf
                returnString += "~~emptyline~~" & vbCrLf
                returnString += "~~font size~~default" & vbCrLf
                returnString += oriColumnLayout(1)
            End If
        End If

        Return returnString
    End Function

    ''' <summary>
    ''' Runs the same lookups as prepareReceiptString80_itemDtl_3, but its output is limited to a
    ''' column-size directive, a bold row holding the item image path and item code, and a spacer.
    ''' The visibility and delivery-charge rules are the same.
    ''' </summary>
    Private Function prepareReceiptString80_itemDtl_4(no As String, posuuid As String, itemuuid As String, itemprice As String, unitprice As String, itemqty As String, itemcode As String, itemdesc As String, remark As String, serialno As String, discount_str As String, unitname As String, options As String, instruction As String, voucher As String, posdetailuuid As String, type As receiptContent, adminuuid As String, setid As String, tax_type As String, tax_amount As Double, hideFromReceipt As Integer, taxcode As String, dt_inventory_barcode As DataTable, inv_imagepath As String, serial_ctrl_online As Integer, itemnameori As String, Optional dummy As Boolean = False) As String

        Dim ks As String = ""
        If dummy Then ks = "_dummy"

        Dim itemdesc2 As String, desc As String, mfg_code As String, amount_after_discount As String
        Dim returnString As String = ""

        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()

        Dim serial, serial_temp_str As String
        Dim amount_before_discount As String = ""
        amount_after_discount = ""
        Dim amount_total As String = ""
        serial = ""
        serial_temp_str = ""

        Dim discount As Decimal
        discount = Val(discount_str)
        Dim voucher_option As String = voucher ''1 is enable; 

        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc Then
            amount_after_discount = (Val(itemprice) - discount).ToString(WELSALIXAdmin3x.setDecimal)
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc Then
            amount_after_discount = Val(itemprice).ToString(WELSALIXAdmin3x.setDecimal)
        Else
            amount_after_discount = (Val(itemprice) - discount).ToString(WELSALIXAdmin3x.setDecimal)
        End If
        amount_total = (Val(unitprice) * itemqty).ToString(WELSALIXAdmin3x.setDecimal)

        itemdesc2 = ""
        If WELSALIXAdmin3x.varDtlInvRemark Then
            command.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=" & WELSALIX3x.companyid
            command.Parameters.AddWithValue("@itemuuid", itemuuid)
            itemdesc2 = command.ExecuteScalar
        End If

        Dim k As Integer
        ' Serial matching and the online fallback follow the same rules as in
        ' prepareReceiptString80_itemDtl_3.
        If voucher_option = "1" Then
            For k = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(k)("dtluuid") = posuuid And dt_inventory_barcode.Rows(k)("itemuuid") = itemuuid And dt_inventory_barcode.Rows(k)("voucher") = 1 Then
                    If serial = "" Then
                        serial = dt_inventory_barcode.Rows(k)("serial").ToString
                    Else
                        serial = serial & "," & dt_inventory_barcode.Rows(k)("serial").ToString
                    End If

                    If serial_temp_str = "" Then
                        serial_temp_str = dt_inventory_barcode.Rows(k)("serialuuid").ToString
                    Else
                        serial_temp_str = serial_temp_str & "|~|" & dt_inventory_barcode.Rows(k)("serialuuid").ToString
                    End If
                End If
            Next
        Else
            For k = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(k)("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(k)("itemuuid") = itemuuid Then
                    If serial = "" Then
                        serial = dt_inventory_barcode.Rows(k)("serial").ToString
                    Else
                        serial = serial & "," & dt_inventory_barcode.Rows(k)("serial").ToString
                    End If

                    If serial_temp_str = "" Then
                        serial_temp_str = dt_inventory_barcode.Rows(k)("serialuuid").ToString
                    Else
                        serial_temp_str = serial_temp_str & "|~|" & dt_inventory_barcode.Rows(k)("serialuuid").ToString
                    End If
                End If
            Next
        End If

        If serial = "" Then
            '' if local db still doesn't hv serial, try to get from online webservice if internet is available
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet = True Then

                If voucher_option = "1" Then
                    serial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, serial_temp_str)
                Else
                    If serial_ctrl_online = 1 Then
                        serial = inventory3x_cls.getSerialOnline(posdetailuuid, serial_temp_str)
                    End If
                End If
            End If
        End If

        mfg_code = ""
        If WELSALIXAdmin3x.varDtlMfgCode Then
            mfg_code = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If mfg_code <> "" Then
                mfg_code = "~~newline~~" & mfg_code
            End If
        End If

        Dim srvBy As String = ""
        If WELSALIXAdmin3x.varSrvcBy Then
            Dim dt As New DataTable
            Dim txt As String = ""
            Dim strSQL As String
            Dim da As SqlClient.SqlDataAdapter

            strSQL = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
            da = getAdp(strSQL)
            da.SelectCommand.Parameters.AddWithValue("@posdtluuid", posdetailuuid)
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                For Each dr As DataRow In dt.Rows
                    If txt.ToString = "" Then
                        txt = dr("usercode").ToString
                    Else
                        txt = txt.ToString & "," & dr("usercode").ToString
                    End If
                Next
            End If

            If txt <> "" Then
                srvBy = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText + " : " + txt
            End If
        End If

        desc = ""
        If WELSALIXAdmin3x.varDtlItemDesc80mm And itemdesc <> "" Then
            desc = itemdesc
        End If

        If type.ItemDetails And hideFromReceipt = 0 Then
            ' Uses the same precedence as the text layout: only "Delivery Charges" is dropped, and
            ' only while varFooterDeliveryCharge is on.
            If WELSALIXAdmin3x.varFooterDeliveryCharge And (itemnameori <> "Delivery Charges") Or WELSALIXAdmin3x.varFooterDeliveryCharge = False Then
                ' The first column width scales var80mmLogoSize by 2.6 and is floored, so a size
                ' of 100 gives 260.
                Dim item_width As Integer = CInt(Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6))
                Dim other_width As Integer = CInt(Math.Floor((315 - WELSALIXAdmin3x.var80mmLogoSize) / 2 * 2.6))
                ' The trailing "|" after the width ends the column-size directive, which the
                ' printer reads before the image row.
                returnString = returnString & "~~column size~~" & item_width & "|" & vbCrLf
                returnString += "~~font style~~bold" & vbCrLf
                ' The image path is wrapped in start and end markers in the first column, and the
                ' item code follows the "|" in the second.
                returnString = returnString & "~~imgpathstart~~" & inv_imagepath & "~~imgpathend~~|" & itemcode & vbCrLf
                returnString += "~~newline~~" & vbCrLf
                ' As in the text layout, a small-font empty line spaces items apart before the
                ' font is reset to default.
                returnString += "~~font size~~3" & vbCrLf
                returnString += "~~emptyline~~" & vbCrLf
                returnString += "~~font size~~default" & vbCrLf
            End If
        End If

        Return returnString
    End Function

#End Region

End Class
