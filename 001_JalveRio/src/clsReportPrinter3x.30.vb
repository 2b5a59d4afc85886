' Turns one sale line into receipt detail text in two layouts, a short one and one with price
' columns. Rows are separated by vbCrLf and their fields by "|", and breaks inside a field are
' written as a "~~newline~~" marker. Both functions take the same steps in the same order. They
' format prices, optionally read the item's inventory note, gather serials for the line from the
' supplied barcode table, and fall back to an online lookup when none match. They then add the
' manufacturer code and service-by user codes, write the main row, and append one extra row for
' each remark, option, exchange, PIN or serial that is present. All output switches come from
' shared settings on WELSALIXAdmin3x, and the company filter comes from WELSALIX3x.companyid.
Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Builds the short layout, whose first row has three fields: number, description block, and
    ''' quantity with an optional unit. The price and discount arguments shape only values that this
    ''' layout does not print.
    ''' </summary>
    Private Function prepareReceiptString_itemDtl_DO(ByVal no As String, ByVal posuuid As String, ByVal itemuuid As String, ByVal itemprice As String, ByVal unitprice As String, ByVal itemqty As String, ByVal itemcode As String, ByVal itemdesc As String, ByVal remark As String, ByVal serialno As String, ByVal discount_str As String, ByVal unitname As String, ByVal options As String, ByVal instruction As String, ByVal voucher As String, ByVal posdetailuuid As String, ByVal adminuuid As String, ByVal setid As String, ByVal tax As String, ByVal tax_code As String, ByVal dt_inventory_barcode As DataTable, ByVal serial_ctrl_online As Integer, ByVal goods_exchange As String) As String

        Dim result As String = "", itemdesc_str, itemdesc_price_str, pax_dtl_str, itemcode_str, inv_remark_str, service_by_str, instruction_str As String, serial_no_new, itemserialuuid As String

        ' The command is opened here because the inventory note query below runs on it directly.
        Dim sqlconn As SqlClient.SqlCommand = getCmd() : sqlconn.Connection.Open()

        Dim i, assign_serial, x As Integer, serialList As String = ""

        serial_no_new = serialno
        Dim discount As Decimal = Val(discount_str), i_str, itemprice_str As String, voucher_str As String = voucher, unitprice_str As String

        itemprice_str = "" : unitprice_str = ""

        ' When both price flags are set, the after-discount flag wins. The final Else also
        ' subtracts the discount, so only the before-discount flag keeps the gross price.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc Then
            itemprice_str = (Val(itemprice) - discount).ToString(WELSALIXAdmin3x.setDecimal)
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc Then
            itemprice_str = (Val(itemprice)).ToString(WELSALIXAdmin3x.setDecimal)
        Else
            itemprice_str = (Val(itemprice) - discount).ToString(WELSALIXAdmin3x.setDecimal)
        End If

        unitprice_str = (Val(unitprice) * itemqty).ToString(WELSALIXAdmin3x.setDecimal)

        inv_remark_str = ""
        If WELSALIXAdmin3x.varDtlInvRemark Then
            ' COALESCE turns a null note into an empty string. If no item row exists,
            ' ExecuteScalar gives Nothing, and VB treats Nothing as equal to "" in the check that
            ' writes the remark row.
            sqlconn.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=" & WELSALIX3x.companyid
            sqlconn.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            inv_remark_str = sqlconn.ExecuteScalar
        End If

        Dim serial As String = "", serialuuid As String = ""

        ' Voucher lines match barcode rows on the sale id in posuuid and also need voucher = 1.
        ' Other lines match on posdetailuuid. In both cases the itemuuid must match too.
        If voucher_str = "1" Then
            For x = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(x)("dtluuid") = posuuid And dt_inventory_barcode.Rows(x)("itemuuid") = itemuuid And dt_inventory_barcode.Rows(x)("voucher") = 1 Then
                    If serial = "" Then
                        serial = dt_inventory_barcode.Rows(x)("serial").ToString

                    Else
                        ' Serials are joined with commas for printing. For example, matching rows
                        ' A1 and A2 give "A1,A2".
                        serial = serial & "," & dt_inventory_barcode.Rows(x)("serial").ToString

                    End If


                    If serialuuid = "" Then
                        serialuuid = dt_inventory_barcode.Rows(x)("serialuuid").ToString
                    Else
                        ' Serial ids use the "|~|" separator instead, so the online lookups below
                        ' receive the whole set as one string.
                        serialuuid = serialuuid & "|~|" & dt_inventory_barcode.Rows(x)("serialuuid").ToString
                    End If
                End If
            Next
        Else
            For x = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(x)("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(x)("itemuuid") = itemuuid Then
                    If serial = "" Then
                        serial = dt_inventory_barcode.Rows(x)("serial").ToString
                    Else
                        serial = serial & "," & dt_inventory_barcode.Rows(x)("serial").ToString
                    End If

                    If serialuuid = "" Then
                        serialuuid = dt_inventory_barcode.Rows(x)("serialuuid").ToString

                    Else
                        serialuuid = serialuuid & "|~|" & dt_inventory_barcode.Rows(x)("serialuuid").ToString
                    End If
                End If
            Next
        End If
        ' The online lookup runs only when no local serial was found, the online-voucher
        ' permission is granted and internet is true. The call is picked by the voucher flag
        ' first, then by serial_ctrl_online = 1.
        If serial = "" Then

            'Serial control online
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet Then
                If voucher_str = "1" Then
                    serial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, serialuuid)
                ElseIf serial_ctrl_online = 1 Then
                    serial = inventory3x_cls.getSerialOnline(posdetailuuid, serialuuid)
                End If
            End If

        End If

        itemcode_str = ""

        ' The manufacturer code is trimmed and placed on its own line inside the description
        ' field. A blank code adds nothing.
        If WELSALIXAdmin3x.varDtlMfgCode Then
            itemcode_str = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If itemcode_str <> "" Then
                itemcode_str = "~~newline~~" & itemcode_str
            End If
        End If

        service_by_str = ""

        If WELSALIXAdmin3x.varSrvcBy Then

            Dim dtSb As New DataTable
            Dim adpSb As SqlClient.SqlDataAdapter
            Dim sql_srvc_by As String

            Dim seles As String = ""

            Dim sbr As DataRow

            ' Every staff member recorded for this detail line is listed by user code, joined with
            ' commas after the configured label. For example, codes S01 and S02 give
            ' "~~newline~~<label> : S01,S02".
            sql_srvc_by = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
            adpSb = getAdp(sql_srvc_by)
            adpSb.SelectCommand.Parameters.AddWithValue("@posdtluuid", If(posdetailuuid, ""))
            adpSb.Fill(dtSb)
            If dtSb.Rows.Count > 0 Then
                For Each sbr In dtSb.Rows
                    If seles.ToString = "" Then
                        seles = sbr("usercode").ToString
                    Else
                        seles = seles.ToString & "," & sbr("usercode").ToString
                    End If
                Next
            End If
            If seles <> "" Then
                service_by_str = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & seles
            End If
        End If

        itemdesc_str = ""

        ' When the item code is also shown, the description starts on a new line and the bracketed
        ' options are repeated after it. CRLF is replaced before lone LF so that a CRLF pair
        ' becomes one marker, not a marker plus a stray CR.
        If WELSALIXAdmin3x.varDtlItemDesc And itemdesc <> "" Then
            itemdesc_str = (If(WELSALIXAdmin3x.varDtlItemCode, "~~newline~~", Nothing)) & itemdesc.Replace(vbCrLf, "~~newline~~").Replace(vbLf, "~~newline~~") & (If(WELSALIXAdmin3x.varDtlItemCode, If(options <> "" And WELSALIXAdmin3x.varItemOption And Not WELSALIXAdmin3x.varItemOptionAtNewLine, "  [" & options & "]", ""), Nothing))
        End If

        pax_dtl_str = ""

        ' Options appear in brackets here only when inline options are enabled and the at-new-line
        ' setting is off. For example, no "1", code "A100", qty "2" and unit "PCS" give "1|A100…|2
        ' PCS".
        result &= no & "|" & If(WELSALIXAdmin3x.varDtlItemCode, itemcode & If(options <> "" And WELSALIXAdmin3x.varItemOption And Not WELSALIXAdmin3x.varItemOptionAtNewLine, "  [" & options & "]", ""), Nothing) & itemdesc_str & pax_dtl_str & itemcode_str & service_by_str & "|" & itemqty & If(WELSALIXAdmin3x.varDtlUnit, " " & unitname, "") & vbCrLf

        If inv_remark_str <> "" And WELSALIXAdmin3x.varDtlInvRemark Then
            ' Extra rows leave the first field empty, put their text in the second, and pad with
            ' "||||" to fill the remaining fields.
            result &= "|INV Remark : " & inv_remark_str & "||||" & vbCrLf
        End If

        ' When the at-new-line setting is on, the options get their own row instead of the
        ' brackets.
        If options <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine Then
            result &= "|" & options & "||||" & vbCrLf
        End If

        If goods_exchange <> "" Then
            ' Each comma-separated exchanged item becomes a dash-prefixed line. For example, "X,Y"
            ' becomes "Goods Exchange: ~~newline~~-X~~newline~~-Y".
            result &= "|Goods Exchange: ~~newline~~" & "-" & goods_exchange.Replace(",", "~~newline~~" & "-") & "||||" & vbCrLf
        End If

        ' The PIN row prints the serialno argument unchanged, separately from the serials gathered
        ' from the barcode table.
        If serial_no_new <> "" Then
            result &= "|PIN: " & serial_no_new & "||||" & vbCrLf
        End If

        If remark <> "" And WELSALIXAdmin3x.varDtlRemark Then
            ' CRLF is first reduced to LF so that every line break in the remark maps to exactly
            ' one marker.
            remark = remark.Replace(vbCrLf, vbLf)
            result &= "|" & remark.Replace(vbLf, "~~newline~~") & "||||" & vbCrLf
        End If

        ' This row prints the serials gathered above, which are either the local comma-joined list
        ' or the result of the online lookup.
        If serial <> "" Then
            result &= "|Serial : " & serial & "||||" & vbCrLf
        End If

        Return result

    End Function


    ''' <summary>
    ''' Builds the wide layout. It has the same steps as the short one, but its first row adds unit,
    ''' unit price, discount and line price as separate fields.
    ''' </summary>
    Private Function prepareReceiptString_itemDtl_custom2(ByVal no As String, ByVal posuuid As String, ByVal itemuuid As String, ByVal itemprice As String, ByVal unitprice As String, ByVal itemqty As String, ByVal itemcode As String, ByVal itemdesc As String, ByVal remark As String, ByVal serialno As String, ByVal discount_str As String, ByVal unitname As String, ByVal options As String, ByVal instruction As String, ByVal voucher As String, ByVal posdetailuuid As String, ByVal adminuuid As String, ByVal setid As String, ByVal tax As String, ByVal tax_code As String, ByVal dt_inventory_barcode As DataTable, ByVal serial_ctrl_online As Integer, ByVal goods_exchange As String) As String

        Dim result As String = "", itemdesc_str, itemdesc_price_str, pax_dtl_str, itemcode_str, inv_remark_str, service_by_str, instruction_str As String, serial_no_new, itemserialuuid As String

        Dim sqlconn As SqlClient.SqlCommand = getCmd() : sqlconn.Connection.Open()

        Dim i, assign_serial, x As Integer, serialList As String = ""

        serial_no_new = serialno
        Dim discount As Decimal = Val(discount_str), i_str, itemprice_str As String, voucher_str As String = voucher, unitprice_str As String

        itemprice_str = "" : unitprice_str = ""

        ' For example, itemprice 50 and discount 5 give 45 with the after-discount flag, 50 with
        ' only the before-discount flag, and 45 when neither flag is set. Each result is formatted
        ' with setDecimal.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc Then
            itemprice_str = (Val(itemprice) - discount).ToString(WELSALIXAdmin3x.setDecimal)
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc Then
            itemprice_str = (Val(itemprice)).ToString(WELSALIXAdmin3x.setDecimal)
        Else
            itemprice_str = (Val(itemprice) - discount).ToString(WELSALIXAdmin3x.setDecimal)
        End If

        unitprice_str = (Val(unitprice) * itemqty).ToString(WELSALIXAdmin3x.setDecimal)

        inv_remark_str = ""
        If WELSALIXAdmin3x.varDtlInvRemark Then
            ' The note query uses the command opened just above, and a missing item yields
            ' Nothing, which the later check treats as empty.
            sqlconn.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=" & WELSALIX3x.companyid
            sqlconn.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            inv_remark_str = sqlconn.ExecuteScalar
        End If

        Dim serial As String = "", serialuuid As String = ""

        ' Rows are matched and joined as in the short layout: by sale id and voucher = 1 for
        ' vouchers, otherwise by detail id.
        If voucher_str = "1" Then
            For x = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(x)("dtluuid") = posuuid And dt_inventory_barcode.Rows(x)("itemuuid") = itemuuid And dt_inventory_barcode.Rows(x)("voucher") = 1 Then
                    If serial = "" Then
                        serial = dt_inventory_barcode.Rows(x)("serial").ToString

                    Else
                        serial = serial & "," & dt_inventory_barcode.Rows(x)("serial").ToString

                    End If


                    If serialuuid = "" Then
                        serialuuid = dt_inventory_barcode.Rows(x)("serialuuid").ToString
                    Else
                        serialuuid = serialuuid & "|~|" & dt_inventory_barcode.Rows(x)("serialuuid").ToString
                    End If
                End If
            Next
        Else
            For x = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(x)("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(x)("itemuuid") = itemuuid Then
                    If serial = "" Then
                        serial = dt_inventory_barcode.Rows(x)("serial").ToString
                    Else
                        serial = serial & "," & dt_inventory_barcode.Rows(x)("serial").ToString
                    End If

                    If serialuuid = "" Then
                        serialuuid = dt_inventory_barcode.Rows(x)("serialuuid").ToString

                    Else
                        serialuuid = serialuuid & "|~|" & dt_inventory_barcode.Rows(x)("serialuuid").ToString
                    End If
                End If
            Next
        End If
        ' This is the same online fallback as in the short layout, and it is skipped whenever a
        ' local serial was found.
        If serial = "" Then

            'Serial control online
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet Then
                If voucher_str = "1" Then
                    serial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, serialuuid)
                ElseIf serial_ctrl_online = 1 Then
                    serial = inventory3x_cls.getSerialOnline(posdetailuuid, serialuuid)
                End If
            End If

        End If

        itemcode_str = ""

        If WELSALIXAdmin3x.varDtlMfgCode Then
            itemcode_str = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If itemcode_str <> "" Then
                itemcode_str = "~~newline~~" & itemcode_str
            End If
        End If

        service_by_str = ""

        ' The service-by lookup uses its own adapter rather than the opened command and is keyed
        ' by the detail id.
        If WELSALIXAdmin3x.varSrvcBy Then

            Dim dtSb As New DataTable
            Dim adpSb As SqlClient.SqlDataAdapter
            Dim sql_srvc_by As String

            Dim seles As String = ""

            Dim sbr As DataRow

            sql_srvc_by = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
            adpSb = getAdp(sql_srvc_by)
            adpSb.SelectCommand.Parameters.AddWithValue("@posdtluuid", If(posdetailuuid, ""))
            adpSb.Fill(dtSb)
            If dtSb.Rows.Count > 0 Then
                For Each sbr In dtSb.Rows
                    If seles.ToString = "" Then
                        seles = sbr("usercode").ToString
                    Else
                        seles = seles.ToString & "," & sbr("usercode").ToString
                    End If
                Next
            End If
            If seles <> "" Then
                service_by_str = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & seles
            End If
        End If

        itemdesc_str = ""

        If WELSALIXAdmin3x.varDtlItemDesc And itemdesc <> "" Then
            ' Only CRLF pairs are turned into markers here, so a lone LF inside the description
            ' reaches the output unchanged.
            itemdesc_str = (If(WELSALIXAdmin3x.varDtlItemCode, "~~newline~~", Nothing)) & itemdesc.Replace(vbCrLf, "~~newline~~") & (If(WELSALIXAdmin3x.varDtlItemCode, If(options <> "" And WELSALIXAdmin3x.varItemOption And Not WELSALIXAdmin3x.varItemOptionAtNewLine, "  [" & options & "]", ""), Nothing))
        End If

        pax_dtl_str = ""

        ' The row has seven fields: no|description|qty|unit|unit price|discount|line price. The
        ' unit price is the raw argument formatted, and the discount is printed as given,
        ' whichever price flag is set.
        result &= no & "|" & If(WELSALIXAdmin3x.varDtlItemCode, itemcode & If(options <> "" And WELSALIXAdmin3x.varItemOption And Not WELSALIXAdmin3x.varItemOptionAtNewLine, "  [" & options & "]", ""), Nothing) & itemdesc_str & pax_dtl_str & itemcode_str & service_by_str & "|" & itemqty & "|" & unitname & "|" & Val(unitprice).ToString(WELSALIXAdmin3x.setDecimal) & "|" & discount.ToString(WELSALIXAdmin3x.setDecimal) & "|" & itemprice_str & vbCrLf

        If inv_remark_str <> "" And WELSALIXAdmin3x.varDtlInvRemark Then
            ' Extra rows are appended in the same order and format as in the short layout.
            result &= "|INV Remark : " & inv_remark_str & "||||" & vbCrLf
        End If

        If options <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine Then
            result &= "|" & options & "||||" & vbCrLf
        End If

        If goods_exchange <> "" Then
            result &= "|Goods Exchange: ~~newline~~" & "-" & goods_exchange.Replace(",", "~~newline~~" & "-") & "||||" & vbCrLf
        End If

        If serial_no_new <> "" Then
            result &= "|PIN: " & serial_no_new & "||||" & vbCrLf
        End If

        If remark <> "" And WELSALIXAdmin3x.varDtlRemark Then
            ' The remark is normalised to LF before markers are inserted, so CRLF and LF breaks
            ' both become a single "~~newline~~".
            remark = remark.Replace(vbCrLf, vbLf)
            result &= "|" & remark.Replace(vbLf, "~~newline~~") & "||||" & vbCrLf
        End If

        If serial <> "" Then
            result &= "|Serial : " & serial & "||||" & vbCrLf
        End If

        ' The result always contains the main row, followed only by the extra rows whose
        ' conditions held.
        Return result

    End Function

End Class
