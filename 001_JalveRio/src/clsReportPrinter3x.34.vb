' Builds the item-detail text for an 80mm receipt as pipe-delimited rows with inline markers such
' as ~~newline~~, ~~font size~~ and ~~emptyline~~. Both functions take the same arguments and
' differ mainly in column order: the first leads with the quantity ("2x|code…"), while the second
' puts the manufacturer code and item code first and gives quantity (with unit) its own column.
' Each one reads display switches from WELSALIXAdmin3x and may query the database for an inventory
' remark and the staff who served the line. Each also gathers serial numbers from the caller's
' barcode table or from online lookups, then appends a main row followed by optional sub-lines.
' The sub-lines sit between oriColumnLayout(0) and oriColumnLayout(1), and an empty string comes
' back when the item is not to be shown.
Imports ixlavel
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Management
Imports System.Windows.Forms
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI


Imports System.Linq
Imports DevExpress.XtraPrinting.BarCode
Imports System.Web

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Returns one item's block in the quantity-first layout, or "" when type.ItemDetails is off,
    ''' hideFromReceipt is nonzero, or the line is "Delivery Charges" while delivery charges go to
    ''' the footer. The command connection from getCmd is opened before any of these checks.
    ''' </summary>
    Private Function prepareReceiptString80_itemDtl(no As String, posuuid As String, itemuuid As String, itemprice As String, unitprice As String, itemqty As String, itemcode As String, itemdesc As String,
    remark As String, serialno As String, discount_str As String, unitname As String, options As String, instruction As String, voucher As String, posdetailuuid As String, type As receiptContent,
    adminuuid As String, setid As String, tax_type As String, tax_amount As Double, hideFromReceipt As Integer, taxcode As String, dt_inventory_barcode As DataTable,
    serial_ctrl_online As Integer, nickname As String, goods_exchange As String, itemnameori As String, oriColumnLayout() As String, Optional dummy As Boolean = False) As String
        Dim dummyString As String = ""
        If dummy = True Then
            dummyString = "_dummy"
        End If
        Dim qty_str As String
        Dim price_disc_str As String
        Dim price_final As String
        Dim itemid_str As String
        Dim itemcode_str As String
        Dim heading As String = "" 'empty heading at 2xx version

        Dim response As String = ""
        Dim sqlcm_rpt As SqlCommand = getCmd()
        sqlcm_rpt.Connection.Open()
        Dim varDtlSerial As String
        Dim varDtlVchSerial As String
        Dim varDtlVchSerialFull As String
        Dim varDtlMfgCode As String = ""
        Dim discount_val As Decimal = 0
        price_disc_str = ""
        Dim subtotal As String = ""
        varDtlSerial = ""
        varDtlVchSerial = ""
        varDtlVchSerialFull = ""

        varDtlSerial = serialno
        ' Val reads only the leading numeric part, so an empty or non-numeric discount_str becomes
        ' 0 and the discount sub-line is later skipped.
        discount_val = Val(discount_str)

        Dim varDtlVchSerialVar As String = voucher

        ' The AfterDisc switch and the fallback branch both subtract the discount, so only
        ' BeforeDisc (with AfterDisc off) shows the undiscounted price; e.g. itemprice "10" with
        ' discount "2" gives 8 before setDecimal formatting, or 10 with BeforeDisc.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc = True Then
            price_disc_str = (Val(itemprice) - discount_val).ToString(WELSALIXAdmin3x.setDecimal)
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc = True Then
            price_disc_str = (Val(itemprice)).ToString(WELSALIXAdmin3x.setDecimal)
        Else
            price_disc_str = (Val(itemprice) - discount_val).ToString(WELSALIXAdmin3x.setDecimal)
        End If

        ' CDbl, unlike Val, throws InvalidCastException when itemqty is not numeric, so the
        ' quantity must still be a plain number at this point.
        subtotal = (Val(unitprice) * CDbl(itemqty)).ToString(WELSALIXAdmin3x.setDecimal)
        Dim varDtlRemark As String = ""
        If WELSALIXAdmin3x.varDtlInvRemark = True Then 'to show inv remark
            ' When no inventoryitem row matches, ExecuteScalar yields Nothing; VB string
            ' comparison treats Nothing as equal to "", so no INV Remark sub-line is written.
            sqlcm_rpt.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=@companyid"
            sqlcm_rpt.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            sqlcm_rpt.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            varDtlRemark = sqlcm_rpt.ExecuteScalar
        End If

        Dim i As Integer
        ' A voucher line ("1") matches barcode rows by the document's posuuid plus voucher = 1,
        ' and any other line matches by its own posdetailuuid. Matched serials are joined with ","
        ' for printing (rows A1 and A2 give "A1,A2"), and their serialuuids are joined with "|~|"
        ' for the online lookups.
        If varDtlVchSerialVar = "1" Then 'if is voucher
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i)("dtluuid") = posuuid And dt_inventory_barcode.Rows(i)("itemuuid") = itemuuid And dt_inventory_barcode.Rows(i)("voucher") = 1 Then
                    If varDtlVchSerial = "" Then
                        varDtlVchSerial = dt_inventory_barcode.Rows(i)("serial").ToString
                    Else
                        varDtlVchSerial = varDtlVchSerial & "," & dt_inventory_barcode.Rows(i)("serial").ToString
                    End If
                    If varDtlVchSerialFull = "" Then
                        varDtlVchSerialFull = dt_inventory_barcode.Rows(i)("serialuuid").ToString
                    Else
                        varDtlVchSerialFull = varDtlVchSerialFull & "|~|" & dt_inventory_barcode.Rows(i)("serialuuid").ToString
                    End If
                End If
            Next
        Else
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i)("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(i)("itemuuid") = itemuuid Then
                    If varDtlVchSerial = "" Then
                        varDtlVchSerial = dt_inventory_barcode.Rows(i)("serial").ToString
                    Else
                        varDtlVchSerial = varDtlVchSerial & "," & dt_inventory_barcode.Rows(i)("serial").ToString
                    End If
                    If varDtlVchSerialFull = "" Then
                        varDtlVchSerialFull = dt_inventory_barcode.Rows(i)("serialuuid").ToString
                    Else
                        varDtlVchSerialFull = varDtlVchSerialFull & "|~|" & dt_inventory_barcode.Rows(i)("serialuuid").ToString
                    End If
                End If
            Next
        End If

        ' The online lookup runs only when no serial was found locally, the online-voucher
        ' permission is granted and internet is True. Non-voucher lines additionally need
        ' serial_ctrl_online = 1. The lookup result replaces the empty serial text.
        If varDtlVchSerial = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet = True Then
                If varDtlVchSerialVar = "1" Then 'if is voucher
                    varDtlVchSerial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, varDtlVchSerialFull)
                Else
                    If serial_ctrl_online = 1 Then
                        varDtlVchSerial = inventory3x_cls.getSerialOnline(posdetailuuid, varDtlVchSerialFull)
                    End If
                End If
            End If
        End If

        ' The manufacturer code gets a leading newline marker so it prints on its own line after
        ' the item code, nickname and served-by text.
        If WELSALIXAdmin3x.varDtlMfgCode = True Then
            varDtlMfgCode = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If varDtlMfgCode <> "" Then
                varDtlMfgCode = "~~newline~~" + varDtlMfgCode
            End If
        End If

        ' Joins the usercode of every staff row linked to this line in doc_service_by, separated
        ' by commas. For example, S01 and S07 give "~~newline~~" plus varSrvcByText plus " :
        ' S01,S07". If no rows are found, service_by stays "".
        Dim service_by As String = ""
        If WELSALIXAdmin3x.varSrvcBy = True Then
            Dim service_by_dt As New DataTable
            Dim service_by_str As String = ""
            Dim sqlcmd_service_by As SqlCommand
            Dim sqlstr_service_by As String = "select a.adminuuid, a.usercode " +
                                        "from doc_service_by doc " +
                                        "left join admin a on a.adminuuid = doc.adminuuid " +
                                        "where posdtluuid = @posdtluuid;"
            Dim sqlAdp_service_by As SqlDataAdapter = getAdp(sqlstr_service_by)
            sqlAdp_service_by.SelectCommand.Parameters.AddWithValue("@posdtluuid", If(posdetailuuid, ""))
            sqlAdp_service_by.Fill(service_by_dt)
            If service_by_dt.Rows.Count > 0 Then
                For Each newrow As DataRow In service_by_dt.Rows
                    If service_by_str.ToString = "" Then
                        service_by_str = newrow("usercode").ToString
                    Else
                        service_by_str = service_by_str.ToString & "," & newrow("usercode").ToString
                    End If
                Next
            End If
            If service_by_str <> "" Then
                service_by = "~~newline~~" + WELSALIXAdmin3x.varSrvcByText + " : " + service_by_str
            End If
        End If
        Dim varDtlItemDesc As String
        varDtlItemDesc = ""
        If WELSALIXAdmin3x.varDtlItemDesc80mm = True Then
            ' This parses as (itemdesc = "") = False, so it is true only when itemdesc is
            ' non-empty.
            If itemdesc = "" = False Then
                varDtlItemDesc = itemdesc
            End If
        End If
        ' In this layout the unit is prefixed to the item code, e.g. "(PCS)A1"; the second
        ' function attaches it to the quantity instead.
        If WELSALIXAdmin3x.varDtlUnit = True Then
            If unitname <> "" Then
                itemcode = "(" & unitname & ")" & itemcode
            End If
        End If
        ' A nickname is moved onto its own line with a newline marker, and it is cleared when the
        ' switch is off so the row never carries it.
        If WELSALIXAdmin3x.varDtlNickname = True Then
            If nickname <> "" Then
                nickname = "~~newline~~" + nickname
            End If
        Else
            nickname = ""
        End If
        ' A "Delivery Charges" item (compared by itemnameori) is dropped only when
        ' varFooterDeliveryCharge is on. VB And/Or evaluate every operand, so all of these
        ' switches are read regardless.
        If type.ItemDetails = True And hideFromReceipt = 0 And ((WELSALIXAdmin3x.varFooterDeliveryCharge = True And itemnameori <> "Delivery Charges") Or WELSALIXAdmin3x.varFooterDeliveryCharge = False) Then
            ' With setid "1" the row ends after the price with no tax-code field; otherwise the
            ' tax code is added when varPrintTaxCode is on. The unit price is rounded through
            ' setDecimal, parsed back with Val, then FormatNumber with -1 applies the regional
            ' digit count and grouping (e.g. 1234.5 → "1,234.50" with two regional digits).
            If setid = "1" Then
                response &= no & _
                    itemqty & "x|" &
                    itemcode &
                    If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", "") &
                    nickname &
                    service_by &
                    varDtlMfgCode &
                    "|" &
                    FormatNumber(Val(Val(unitprice).ToString(WELSALIXAdmin3x.setDecimal)), -1, TriState.UseDefault).ToString &
                    "|" &
                    FormatNumber(Val(price_disc_str), -1, TriState.UseDefault).ToString &
                    "|" &
                    vbCrLf
            Else
                response &= no & _
                    itemqty & "x|" &
                    itemcode &
                    If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", "") &
                    nickname &
                    service_by &
                    varDtlMfgCode &
                    "|" &
                    FormatNumber(Val(Val(unitprice).ToString(WELSALIXAdmin3x.setDecimal)), -1, TriState.UseDefault).ToString &
                    "|" &
                    FormatNumber(Val(price_disc_str), -1, TriState.UseDefault).ToString &
                    "|" & If(WELSALIXAdmin3x.varPrintTaxCode = True, taxcode, "") &
                    vbCrLf
            End If
            ' The caller's oriColumnLayout must have at least two entries: index 0 is written
            ' before the sub-lines and index 1 after them.
            response &= oriColumnLayout(0)
            If varDtlItemDesc <> "" Then
                ' Sub-lines here take the form "|text|". Embedded CRLFs become ~~newline~~ so each
                ' sub-line stays a single line of the returned string.
                response &= "|" & varDtlItemDesc.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf
            End If
            If varDtlRemark <> "" And WELSALIXAdmin3x.varDtlInvRemark = True Then
                response &= "|INV Remark : " & varDtlRemark & "|" & vbCrLf
            End If
            If options <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine = True Then
                ' Options shown at a new line print one per line, split on the commas of the
                ' options string.
                response &= "|" & options.Replace(",", "~~newline~~") & "|" & vbCrLf
            End If
            If goods_exchange <> "" Then
                ' Each comma-separated exchange entry gets its own line with a "-" bullet, e.g.
                ' "A,B" → "Goods Exchange: ~~newline~~-A~~newline~~-B".
                response &= "|" & "Goods Exchange: " & "~~newline~~-" & goods_exchange.Replace(",", "~~newline~~-") & "|" & vbCrLf
            End If
            If varDtlSerial <> "" Then
                response &= "|" & "PIN: " & varDtlSerial & "|" & vbCrLf
            End If
            If remark <> "" And WELSALIXAdmin3x.varDtlRemark = True Then
                ' CRLF is first reduced to LF, so both Windows and bare-LF breaks turn into
                ' exactly one newline marker instead of leaving stray line feeds.
                remark = remark.Replace(vbCrLf, vbLf)
                response &=
                    "|" & remark.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
            End If

            If varDtlVchSerial <> "" Then
                response &= "|" & "Serial : " & varDtlVchSerial & "|" & vbCrLf
            End If
            ' tax_type must match these strings exactly; any other value prints the bare amount.
            ' With tax_amount 6, "Percentage" gives "Tax: 6%", "Inclusive Percentage" gives "Tax:
            ' 6% incl", and "Inclusive Amount" gives "Tax: 6 incl".
            If WELSALIXAdmin3x.varIndividualItemtaxvalue = True Then
                Dim tax_str As String = ""
                If tax_type = "Percentage" Then
                    tax_str = tax_amount.ToString & "%"
                ElseIf tax_type = "Inclusive Percentage" Then
                    tax_str = tax_amount.ToString & "% incl"
                ElseIf tax_type = "Inclusive Amount" Then
                    tax_str = tax_amount.ToString & " incl"
                Else
                    tax_str = tax_amount.ToString
                End If
                response &= "|" & "Tax: " & tax_str & "|" & vbCrLf
            End If
            ' Printed only for a positive discount. In percent mode the value is
            ' discount/itemprice×100, so 2 off 10 shows 20 formatted with setDecimal plus "%". An
            ' itemprice of 0 makes this Double division give infinity rather than throwing.
            If WELSALIXAdmin3x.varDtlDiscount80mm = True And Val(discount_val) > 0 Then
                Dim disc_str As String = ""
                If WELSALIXAdmin3x.varDiscountInPercent = True Then
                    disc_str = Val(Val(discount_val) / Val(itemprice) * 100).ToString(WELSALIXAdmin3x.setDecimal) & "%"
                Else
                    disc_str = Val(discount_val).ToString(WELSALIXAdmin3x.setDecimal)
                End If
                response &= "|(" & "Disc: " & disc_str & ")|" & vbCrLf
            End If
            ' These three lines switch to font size 3, emit an empty line and restore the default
            ' font, leaving a small gap before the next item; oriColumnLayout(1) closes the block.
            response &= "~~font size~~" & "3" & vbCrLf
            response &= "~~emptyline~~" & vbCrLf
            response &= "~~font size~~" & "default" & vbCrLf
            response &= oriColumnLayout(1)
        End If
        Return response
    End Function

    ''' <summary>
    ''' Returns one item's block in the layout where the row is "mfg code, item code | qty [unit] |
    ''' unit price | price | tax code". The tax-code field is present regardless of setid, and
    ''' sub-lines omit the leading pipe. It has the same hide rules and the same early connection
    ''' open as the first function.
    ''' </summary>
    Private Function prepareReceiptString80_itemDtl_2(no As String, posuuid As String, itemuuid As String, itemprice As String, unitprice As String, itemqty As String, itemcode As String, itemdesc As String,
    remark As String, serialno As String, discount_str As String, unitname As String, options As String, instruction As String, voucher As String, posdetailuuid As String, type As receiptContent,
    adminuuid As String, setid As String, tax_type As String, tax_amount As Double, hideFromReceipt As Integer, taxcode As String, dt_inventory_barcode As DataTable,
    serial_ctrl_online As Integer, nickname As String, goods_exchange As String, itemnameori As String, oriColumnLayout() As String, Optional dummy As Boolean = False) As String
        Dim dummyString As String = ""
        If dummy = True Then
            dummyString = "_dummy"
        End If
        Dim qty_str As String
        Dim price_disc_str As String
        Dim price_final As String
        Dim itemid_str As String
        Dim itemcode_str As String
        Dim heading As String = "" 'empty heading at 2xx version

        Dim response As String = ""
        Dim sqlcm_rpt As SqlCommand = getCmd()
        sqlcm_rpt.Connection.Open()
        Dim varDtlSerial As String
        Dim varDtlVchSerial As String
        Dim varDtlVchSerialFull As String
        Dim varDtlMfgCode As String = ""
        Dim discount_val As Decimal = 0
        price_disc_str = ""
        Dim subtotal As String = ""
        varDtlSerial = ""
        varDtlVchSerial = ""
        varDtlVchSerialFull = ""

        varDtlSerial = serialno
        ' As above, an empty or non-numeric discount_str reads as 0 and suppresses the discount
        ' sub-line.
        discount_val = Val(discount_str)

        Dim varDtlVchSerialVar As String = voucher

        ' The same three-way choice applies: only BeforeDisc with AfterDisc off leaves the
        ' discount in the printed price.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc = True Then
            price_disc_str = (Val(itemprice) - discount_val).ToString(WELSALIXAdmin3x.setDecimal)
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc = True Then
            price_disc_str = (Val(itemprice)).ToString(WELSALIXAdmin3x.setDecimal)
        Else
            price_disc_str = (Val(itemprice) - discount_val).ToString(WELSALIXAdmin3x.setDecimal)
        End If

        ' The subtotal is computed before the unit is appended to itemqty further down, so CDbl
        ' still sees a plain number such as "2" rather than "2 [PCS]".
        subtotal = (Val(unitprice) * CDbl(itemqty)).ToString(WELSALIXAdmin3x.setDecimal)
        Dim varDtlRemark As String = ""
        If WELSALIXAdmin3x.varDtlInvRemark = True Then 'to show inv remark
            sqlcm_rpt.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=@companyid"
            sqlcm_rpt.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            sqlcm_rpt.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            varDtlRemark = sqlcm_rpt.ExecuteScalar
        End If

        Dim i As Integer
        ' Serial gathering is the same as in the first function: voucher lines match on posuuid
        ' and voucher = 1, others on posdetailuuid, with "," and "|~|" separators.
        If varDtlVchSerialVar = "1" Then 'if is voucher
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i)("dtluuid") = posuuid And dt_inventory_barcode.Rows(i)("itemuuid") = itemuuid And dt_inventory_barcode.Rows(i)("voucher") = 1 Then
                    If varDtlVchSerial = "" Then
                        varDtlVchSerial = dt_inventory_barcode.Rows(i)("serial").ToString
                    Else
                        varDtlVchSerial = varDtlVchSerial & "," & dt_inventory_barcode.Rows(i)("serial").ToString
                    End If
                    If varDtlVchSerialFull = "" Then
                        varDtlVchSerialFull = dt_inventory_barcode.Rows(i)("serialuuid").ToString
                    Else
                        varDtlVchSerialFull = varDtlVchSerialFull & "|~|" & dt_inventory_barcode.Rows(i)("serialuuid").ToString
                    End If
                End If
            Next
        Else
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i)("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(i)("itemuuid") = itemuuid Then
                    If varDtlVchSerial = "" Then
                        varDtlVchSerial = dt_inventory_barcode.Rows(i)("serial").ToString
                    Else
                        varDtlVchSerial = varDtlVchSerial & "," & dt_inventory_barcode.Rows(i)("serial").ToString
                    End If
                    If varDtlVchSerialFull = "" Then
                        varDtlVchSerialFull = dt_inventory_barcode.Rows(i)("serialuuid").ToString
                    Else
                        varDtlVchSerialFull = varDtlVchSerialFull & "|~|" & dt_inventory_barcode.Rows(i)("serialuuid").ToString
                    End If
                End If
            Next
        End If

        ' The online fallback has the same conditions: nothing found locally, permission granted,
        ' internet True, and serial_ctrl_online = 1 for non-voucher lines.
        If varDtlVchSerial = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet = True Then
                If varDtlVchSerialVar = "1" Then 'if is voucher
                    varDtlVchSerial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, varDtlVchSerialFull)
                Else
                    If serial_ctrl_online = 1 Then
                        varDtlVchSerial = inventory3x_cls.getSerialOnline(posdetailuuid, varDtlVchSerialFull)
                    End If
                End If
            End If
        End If

        ' Here the manufacturer code comes before the item code, so the newline marker trails it.
        ' For example, "M100" becomes "M100~~newline~~" and the item code starts on the next line.
        If WELSALIXAdmin3x.varDtlMfgCode = True Then
            varDtlMfgCode = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If varDtlMfgCode <> "" Then
                varDtlMfgCode = varDtlMfgCode + "~~newline~~"
            End If
        End If

        Dim service_by As String = ""
        ' Served-by text is built the same way, as comma-joined usercodes behind varSrvcByText on
        ' a new line.
        If WELSALIXAdmin3x.varSrvcBy = True Then
            Dim service_by_dt As New DataTable
            Dim service_by_str As String = ""
            Dim sqlcmd_service_by As SqlCommand
            Dim sqlstr_service_by As String = "select a.adminuuid, a.usercode " +
                                        "from doc_service_by doc " +
                                        "left join admin a on a.adminuuid = doc.adminuuid " +
                                        "where posdtluuid = @posdtluuid;"
            Dim sqlAdp_service_by As SqlDataAdapter = getAdp(sqlstr_service_by)
            sqlAdp_service_by.SelectCommand.Parameters.AddWithValue("@posdtluuid", If(posdetailuuid, ""))
            sqlAdp_service_by.Fill(service_by_dt)
            If service_by_dt.Rows.Count > 0 Then
                For Each newrow As DataRow In service_by_dt.Rows
                    If service_by_str.ToString = "" Then
                        service_by_str = newrow("usercode").ToString
                    Else
                        service_by_str = service_by_str.ToString & "," & newrow("usercode").ToString
                    End If
                Next
            End If
            If service_by_str <> "" Then
                service_by = "~~newline~~" + WELSALIXAdmin3x.varSrvcByText + " : " + service_by_str
            End If
        End If
        Dim varDtlItemDesc As String
        varDtlItemDesc = ""
        If WELSALIXAdmin3x.varDtlItemDesc80mm = True Then
            If itemdesc = "" = False Then
                varDtlItemDesc = itemdesc
            End If
        End If
        ' The unit is attached to the quantity column instead of the code, e.g. "2" and "PCS" give
        ' "2 [PCS]".
        If WELSALIXAdmin3x.varDtlUnit = True Then
            If unitname <> "" Then
                itemqty = itemqty & " [" & unitname & "]"
            End If
        End If
        If WELSALIXAdmin3x.varDtlNickname = True Then
            If nickname <> "" Then
                nickname = "~~newline~~" + nickname
            End If
        Else
            nickname = ""
        End If
        ' The same visibility test is used, so delivery charges are left out only when the footer
        ' carries them.
        If type.ItemDetails = True And hideFromReceipt = 0 And ((WELSALIXAdmin3x.varFooterDeliveryCharge = True And itemnameori <> "Delivery Charges") Or WELSALIXAdmin3x.varFooterDeliveryCharge = False) Then

            ' The main row is built as no, optional mfg line, item code with inline options,
            ' nickname and served-by, then quantity, unit price, price and tax code separated by
            ' pipes. The same FormatNumber rounding and regional formatting as the first function
            ' applies.
            response &= no & _
                varDtlMfgCode & _
                itemcode &
                If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", "") &
                nickname &
                service_by &
                "|" &
                itemqty &
                "|" &
                FormatNumber(Val(Val(unitprice).ToString(WELSALIXAdmin3x.setDecimal)), -1, TriState.UseDefault).ToString &
                "|" &
                FormatNumber(Val(price_disc_str), -1, TriState.UseDefault).ToString &
                "|" &
            If(WELSALIXAdmin3x.varPrintTaxCode = True, taxcode, "") &
                vbCrLf
            ' Opens the sub-line section with the caller's layout text; index 1 must also exist
            ' for the closing write.
            response &= oriColumnLayout(0)
            If varDtlItemDesc <> "" Then
                ' Sub-lines here take the form "text|" without a leading empty field, unlike the
                ' first function's "|text|".
                response &= varDtlItemDesc.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf
            End If
            If varDtlRemark <> "" And WELSALIXAdmin3x.varDtlInvRemark = True Then
                response &= "INV Remark : " & varDtlRemark & "|" & vbCrLf
            End If
            If options <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine = True Then
                ' Each comma-separated option goes on its own line; the leading "" adds nothing.
                response &= "" & options.Replace(",", "~~newline~~") & "|" & vbCrLf
            End If
            If goods_exchange <> "" Then
                response &= "Goods Exchange: " & "~~newline~~-" & goods_exchange.Replace(",", "~~newline~~-") & "|" & vbCrLf
            End If
            If varDtlSerial <> "" Then
                response &= "PIN: " & varDtlSerial & "|" & vbCrLf
            End If
            If remark <> "" And WELSALIXAdmin3x.varDtlRemark = True Then
                ' Normalising to LF first makes every line break become exactly one ~~newline~~
                ' marker.
                remark = remark.Replace(vbCrLf, vbLf)
                response &=
                    remark.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
            End If

            If varDtlVchSerial <> "" Then
                response &= "Serial : " & varDtlVchSerial & "|" & vbCrLf
            End If
            ' Same tax-type mapping: unrecognised tax_type values print the bare amount, and
            ' Double.ToString follows the current culture.
            If WELSALIXAdmin3x.varIndividualItemtaxvalue = True Then
                Dim tax_str As String = ""
                If tax_type = "Percentage" Then
                    tax_str = tax_amount.ToString & "%"
                ElseIf tax_type = "Inclusive Percentage" Then
                    tax_str = tax_amount.ToString & "% incl"
                ElseIf tax_type = "Inclusive Amount" Then
                    tax_str = tax_amount.ToString & " incl"
                Else
                    tax_str = tax_amount.ToString
                End If
                response &= "Tax: " & tax_str & "|" & vbCrLf
            End If
            ' Same discount rule: positive discounts only, shown as a percentage of itemprice or
            ' as a setDecimal-formatted amount.
            If WELSALIXAdmin3x.varDtlDiscount80mm = True And Val(discount_val) > 0 Then
                Dim disc_str As String = ""
                If WELSALIXAdmin3x.varDiscountInPercent = True Then
                    disc_str = Val(Val(discount_val) / Val(itemprice) * 100).ToString(WELSALIXAdmin3x.setDecimal) & "%"
                Else
                    disc_str = Val(discount_val).ToString(WELSALIXAdmin3x.setDecimal)
                End If
                response &= "(" & "Disc: " & disc_str & ")|" & vbCrLf
            End If
            ' The small-font empty line separates items before the caller's closing layout text is
            ' appended.
            response &= "~~font size~~" & "3" & vbCrLf
            response &= "~~emptyline~~" & vbCrLf
            response &= "~~font size~~" & "default" & vbCrLf
            response &= oriColumnLayout(1)
        End If
        Return response
    End Function

End Class
