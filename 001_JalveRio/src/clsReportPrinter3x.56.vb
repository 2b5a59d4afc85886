' Two private functions in this partial class build the text block for one sold item on an 80mm
' receipt and return it as a string. Each one formats the line price from the item fields and the
' receipt flags. It can also pull an inventory remark and the service-by user codes from the
' database, collect serials from the supplied barcode table or an online lookup, and look up a
' manufacturer code. The result is a row of "|"-separated columns, then the supplied layout row,
' then optional detail rows, then a spacer and a closing layout row. Layout is given as marker
' tokens such as ~~newline~~ and ~~font size~~, not as real line breaks.
Imports JalveRio.modGlobals

Partial Public Class clsReportPrinter3x

#Region "80mm Printout"
    ''' <summary>
    ''' Builds a four-column item row (description, quantity, price, tax code) with the price in the
    ''' decimal format from setDecimal. The caller must pass an oriColumnLayout with at least two
    ''' elements, because indexes 0 and 1 are both read when the block is emitted.
    ''' </summary>
    Private Function prepareReceiptString80_itemDtl_6(no As String,
                                                     posuuid As String,
                                                        itemuuid As String,
                                                  itemprice As String,
                                                  unitprice As String,
                                                  itemqty As String,
                                                  itemcode As String,
                                                  itemdesc As String,
                                                  remark As String,
                                                  serialno As String,
                                                  discount_str As String,
                                                  unitname As String,
                                                  options As String,
                                                  instruction As String,
                                                  voucher As String,
                                                  posdetailuuid As String, type As receiptContent, adminuuid As String, setid As String, tax_type As String, tax_amount As Double, hideFromReceipt As Integer, taxcode As String, dt_inventory_barcode As DataTable, serial_ctrl_online As Integer, nickname As String, goods_exchange As String, itemnameori As String, oriColumnLayout() As String, Optional dummy As Boolean = False) As String
        Dim sDummy As String = ""
        If dummy Then sDummy = "_dummy"

        Dim textToPrint As String = ""
        Dim cmd As SqlClient.SqlCommand = getCmd()
        ' The connection is opened here so that the optional inventory remark lookup below can run
        ' ExecuteScalar on this command.
        cmd.Connection.Open()

        Dim itemname As String = ""
        Dim itemremark As String

        Dim str_serial As String
        Dim ser_uuid As String

        Dim myDiscount As Decimal
        Dim myItempriceStr As String = ""
        Dim myUnitPriceStr As String = ""

        str_serial = ""
        ser_uuid = "" 'serialuuid
        Dim mySerialno As String = serialno
        ' Val reads only the leading numeric part of the string, so "2.5abc" gives 2.5 and an
        ' empty or non-numeric discount gives 0.
        myDiscount = Val(discount_str)

        Dim vced_dtl As String = voucher
        ' Only the before-discount flag leaves the price as it is; both the after-discount flag
        ' and the default branch subtract the discount. For example, itemprice "10" with discount
        ' "2" prints 8 unless varReceiptDtlPriceBeforeDisc is set.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc Then
            myItempriceStr = (Val(itemprice) - Convert.ToDouble(myDiscount)).ToString(WELSALIXAdmin3x.setDecimal())
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc Then
            myItempriceStr = Val(itemprice).ToString(WELSALIXAdmin3x.setDecimal())
        Else
            myItempriceStr = (Val(itemprice) - Convert.ToDouble(myDiscount)).ToString(WELSALIXAdmin3x.setDecimal())

        End If
        ' itemqty is still a plain number here; the unit suffix is appended to it further down, so
        ' this multiplication must stay before that step or the conversion of "2 [PCS]" would
        ' fail.
        myUnitPriceStr = (Val(unitprice) * itemqty).ToString(WELSALIXAdmin3x.setDecimal())
        itemremark = ""
        If WELSALIXAdmin3x.varDtlInvRemark Then
            ' COALESCE turns a NULL typenote into an empty string so the scalar is text whenever
            ' the item row exists.
            cmd.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=" & WELSALIX3x.companyid
            cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            ' If no inventory row matches, ExecuteScalar yields Nothing, and VB string comparison
            ' treats Nothing as "", so the "INV Remark" line is skipped.
            itemremark = cmd.ExecuteScalar
        End If
        Dim mfgcode As String

        ' For vouchers, rows are matched on the sale uuid and need voucher = 1; otherwise they are
        ' matched on the detail uuid. In both cases serials are joined with "," and their uuids
        ' with "|~|", so two matching rows with serials A1 and A2 give "A1,A2".
        If vced_dtl = "1" Then
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i).Item("dtluuid") = posuuid And dt_inventory_barcode.Rows(i).Item("itemuuid") = itemuuid And dt_inventory_barcode.Rows(i).Item("voucher") = 1 Then
                    If str_serial = "" Then
                        str_serial = dt_inventory_barcode.Rows(i).Item("serial").ToString
                    Else
                        str_serial = str_serial & "," & dt_inventory_barcode.Rows(i).Item("serial").ToString
                    End If
                    If ser_uuid = "" Then
                        ser_uuid = dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    Else
                        ser_uuid &= "|~|" & dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    End If
                End If
            Next
        Else
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i).Item("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(i).Item("itemuuid") = itemuuid Then
                    If str_serial = "" Then
                        str_serial = dt_inventory_barcode.Rows(i).Item("serial").ToString
                    Else
                        str_serial = str_serial & "," & dt_inventory_barcode.Rows(i).Item("serial").ToString
                    End If
                    If ser_uuid = "" Then
                        ser_uuid = dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    Else
                        ser_uuid &= "|~|" & dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    End If
                End If
            Next
        End If

        ' The online lookup runs only when no local row supplied a serial, the online voucher
        ' permission is granted and the internet flag is set. ser_uuid can be non-empty here only
        ' if matched rows had blank serials.
        If str_serial = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet Then
                If vced_dtl = "1" Then
                    str_serial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, ser_uuid)
                Else
                    ' Non-voucher items get the online serial lookup only when their serial
                    ' control flag equals 1.
                    If serial_ctrl_online = 1 Then
                        str_serial = inventory3x_cls.getSerialOnline(posdetailuuid, ser_uuid)
                    End If
                End If
            End If
        End If
        mfgcode = ""
        If WELSALIXAdmin3x.varDtlMfgCode Then
            mfgcode = Trim(inventory3x_cls.getMfgCode(itemuuid))
            ' The trailing newline marker puts the manufacturer code on its own line above the
            ' item code in the description column.
            If mfgcode <> "" Then mfgcode = mfgcode + "~~newline~~"
        End If

        Dim serviceBy As String = ""
        If WELSALIXAdmin3x.varSrvcBy Then
            Dim dtService As New DataTable
            Dim userList As String = ""
            ' The left join keeps every service-by row even when no admin matches; such rows have
            ' a null usercode, and ToString turns it into an empty string.
            Dim query As String = "select a.adminuuid, a.usercode from doc_service_by doc " &
                                "left join admin a on a.adminuuid = doc.adminuuid " &
                                "where posdtluuid = @posdtluuid;"
            Dim adp As SqlClient.SqlDataAdapter = getAdp(query)
            adp.SelectCommand.Parameters.AddWithValue("@posdtluuid", If(posdetailuuid, ""))
            adp.Fill(dtService)

            If dtService.Rows.Count > 0 Then
                For Each dr_service As DataRow In dtService.Rows
                    If userList.ToString = "" Then
                        userList = dr_service("usercode").ToString
                    Else
                        userList = userList.ToString + "," + dr_service("usercode").ToString
                    End If
                Next
            End If

            ' The leading newline marker places "label : code1,code2" below the item code, inside
            ' the same description column.
            If userList <> "" Then serviceBy = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & userList
        End If

        Dim itemdesc_convert As String = ""
        If WELSALIXAdmin3x.varDtlItemDesc80mm And itemdesc <> "" Then
            itemdesc_convert = itemdesc
        End If

        If WELSALIXAdmin3x.varDtlUnit Then
            ' The unit is appended to the quantity text, so "2" with unit "PCS" prints as "2
            ' [PCS]" in the quantity column.
            If unitname <> "" Then itemqty += " [" + unitname + "]"
        End If

        If WELSALIXAdmin3x.varDtlNickname Then
            ' When the nickname flag is off, the nickname is cleared so it adds nothing to the row
            ' below.
            If nickname <> "" Then nickname = "~~newline~~" & nickname
        Else
            nickname = ""
        End If

        ' Item Detail
        If (type.ItemDetails And hideFromReceipt = 0) And
                ((WELSALIXAdmin3x.varFooterDeliveryCharge And itemnameori <> "Delivery Charges") Or
                    WELSALIXAdmin3x.varFooterDeliveryCharge = False) Then

            ' The block is emitted only when item details are requested and the item is not
            ' hidden. When the footer delivery charge flag is on, an item whose original name is
            ' "Delivery Charges" is also kept out of the detail rows. Options go inline in
            ' brackets only when options are enabled and not set to print on a new line.
            textToPrint &= no & mfgcode & itemcode &
                                If(options <> "" And WELSALIXAdmin3x.varItemOption And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", "") &
                                nickname &
                                serviceBy & "|" & itemqty & "|" & FormatNumber(Val(myItempriceStr), -1) & "|" & If(WELSALIXAdmin3x.varPrintTaxCode, taxcode, "") & vbCrLf

            ' The first layout row follows the main item row; the detail rows after it are each
            ' closed with "|" and a line break.
            textToPrint &= oriColumnLayout(0)

            ' Embedded CRLFs become newline markers so the whole description stays one physical
            ' row ending in "|".
            If itemdesc_convert <> "" Then textToPrint += itemdesc_convert.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf

            If itemremark <> "" And WELSALIXAdmin3x.varDtlInvRemark Then textToPrint += "INV Remark : " & itemremark & "|" & vbCrLf

            ' Each comma-separated option gets its own marker line, so "Hot,Less sugar" becomes
            ' "Hot~~newline~~Less sugar".
            If options <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine Then textToPrint &= "" & options.Replace(",", "~~newline~~") & "|" & vbCrLf

            ' Exchange entries become a dashed list under the heading: "A,B" becomes "Goods
            ' Exchange: ~~newline~~-A~~newline~~-B".
            If goods_exchange <> "" Then textToPrint &= "Goods Exchange: " & "~~newline~~" & "-" & goods_exchange.Replace(",", "~~newline~~-") & "|" & vbCrLf

            ' The serial number passed in is printed as a PIN line whenever it is non-empty; no
            ' flag controls this line.
            If mySerialno <> "" Then textToPrint += "PIN: " & mySerialno & "|" & vbCrLf


            If remark <> "" And WELSALIXAdmin3x.varDtlRemark Then
                ' CRLF is folded to LF first so that both Windows and bare-LF line ends turn into
                ' exactly one marker and no stray CR is left behind.
                remark = remark.Replace(vbCrLf, vbLf)
                textToPrint += remark.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
            End If

            If str_serial <> "" Then
                textToPrint &= "Serial : " & str_serial & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varIndividualItemtaxvalue Then
                Dim STStr As String = ""
                ' The tax type picks the suffix: tax_amount 6 with "Inclusive Percentage" prints
                ' "Tax: 6% incl", and unrecognised types print the bare number.
                If tax_type = "Percentage" Then
                    STStr = tax_amount.ToString & "%"
                ElseIf tax_type = "Inclusive Percentage" Then
                    STStr = tax_amount.ToString & "% incl"
                ElseIf tax_type = "Inclusive Amount" Then
                    STStr = tax_amount.ToString & " incl"
                Else
                    STStr = tax_amount.ToString
                End If
                textToPrint += "Tax: " & STStr & "|" & vbCrLf
            End If
            ' This line appears for any positive discount. Unlike the 7 variant, there is no
            ' separate 80mm discount flag here.
            If Val(myDiscount) > 0 Then
                Dim dtlDisc As String = ""
                If WELSALIXAdmin3x.varDiscountInPercent Then
                    ' The percentage is always based on the undiscounted itemprice: a discount of
                    ' 2 on a price of 10 gives 20 in setDecimal format plus "%". A zero price
                    ' gives a non-finite Double, not an exception.
                    dtlDisc = Val(Val(myDiscount) / Val(itemprice) * 100).ToString(WELSALIXAdmin3x.setDecimal()) & "%"
                Else
                    dtlDisc = FormatNumber(Val(Val(myDiscount).ToString(WELSALIXAdmin3x.setDecimal())), -1)
                End If

                textToPrint += "(Disc: " & dtlDisc & ")|" & vbCrLf
            End If
            ' The spacer switches to font size 3, prints an empty line, then restores the default
            ' size, so the gap height is independent of the body font.
            textToPrint += "~~font size~~3" & vbCrLf
            textToPrint += "~~emptyline~~" & vbCrLf
            textToPrint += "~~font size~~default" & vbCrLf

            ' The closing layout row is appended only inside the emitted block, so a hidden item
            ' adds no layout rows at all.
            textToPrint += oriColumnLayout(1)
        End If

        ' When the block condition fails, the result is an empty string, even though the database
        ' lookups above have already run.
        Return textToPrint
    End Function
    ''' <summary>
    ''' Follows the same steps as the 6 variant, with three differences: prices are rounded to whole
    ''' numbers, the row has an extra unit price column, and the discount line also depends on
    ''' varDtlDiscount80mm.
    ''' </summary>
    Private Function prepareReceiptString80_itemDtl_7(no As String,
                                                     posuuid As String,
                                                        itemuuid As String,
                                                  itemprice As String,
                                                  unitprice As String,
                                                  itemqty As String,
                                                  itemcode As String,
                                                  itemdesc As String,
                                                  remark As String,
                                                  serialno As String,
                                                  discount_str As String,
                                                  unitname As String,
                                                  options As String,
                                                  instruction As String,
                                                  voucher As String,
                                                  posdetailuuid As String, type As receiptContent, adminuuid As String, setid As String, tax_type As String, tax_amount As Double, hideFromReceipt As Integer, taxcode As String, dt_inventory_barcode As DataTable, serial_ctrl_online As Integer, nickname As String, goods_exchange As String, itemnameori As String, oriColumnLayout() As String, Optional dummy As Boolean = False) As String
        Dim sDummy As String = ""
        If dummy Then sDummy = "_dummy"

        Dim textToPrint As String = ""
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim itemname As String = ""
        Dim itemremark As String

        Dim str_serial As String
        Dim ser_uuid As String

        Dim myDiscount As Decimal
        Dim myItempriceStr As String = ""
        Dim myUnitPriceStr As String = ""

        str_serial = ""
        ser_uuid = "" 'serialuuid
        Dim mySerialno As String = serialno
        myDiscount = Val(discount_str)

        Dim vced_dtl As String = voucher
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc Then
            ' The "0" format rounds to a whole number, so a price of 10.6 with a discount of 2
            ' gives 8.6 and prints as "9".
            myItempriceStr = (Val(itemprice) - Convert.ToDouble(myDiscount)).ToString("0")
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc Then
            myItempriceStr = Val(itemprice).ToString("0")
        Else
            myItempriceStr = (Val(itemprice) - Convert.ToDouble(myDiscount)).ToString("0")

        End If
        ' Computed before the unit suffix is appended to itemqty further down, so this order has
        ' to be kept for the multiplication to work.
        myUnitPriceStr = (Val(unitprice) * itemqty).ToString("0")
        itemremark = ""
        If WELSALIXAdmin3x.varDtlInvRemark Then
            cmd.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=" & WELSALIX3x.companyid
            cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            itemremark = cmd.ExecuteScalar
        End If
        Dim mfgcode As String

        ' Serials are collected the same way as in the 6 variant: voucher rows by sale uuid with
        ' voucher = 1, other rows by detail uuid, joined with "," and "|~|".
        If vced_dtl = "1" Then
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i).Item("dtluuid") = posuuid And dt_inventory_barcode.Rows(i).Item("itemuuid") = itemuuid And dt_inventory_barcode.Rows(i).Item("voucher") = 1 Then
                    If str_serial = "" Then
                        str_serial = dt_inventory_barcode.Rows(i).Item("serial").ToString
                    Else
                        str_serial = str_serial & "," & dt_inventory_barcode.Rows(i).Item("serial").ToString
                    End If
                    If ser_uuid = "" Then
                        ser_uuid = dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    Else
                        ser_uuid &= "|~|" & dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    End If
                End If
            Next
        Else
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i).Item("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(i).Item("itemuuid") = itemuuid Then
                    If str_serial = "" Then
                        str_serial = dt_inventory_barcode.Rows(i).Item("serial").ToString
                    Else
                        str_serial = str_serial & "," & dt_inventory_barcode.Rows(i).Item("serial").ToString
                    End If
                    If ser_uuid = "" Then
                        ser_uuid = dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    Else
                        ser_uuid &= "|~|" & dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    End If
                End If
            Next
        End If

        ' The online fallback runs only when the local table gave no serial, under the same
        ' permission and internet checks as before.
        If str_serial = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet Then
                If vced_dtl = "1" Then
                    str_serial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, ser_uuid)
                Else
                    If serial_ctrl_online = 1 Then
                        str_serial = inventory3x_cls.getSerialOnline(posdetailuuid, ser_uuid)
                    End If
                End If
            End If
        End If
        mfgcode = ""
        If WELSALIXAdmin3x.varDtlMfgCode Then
            mfgcode = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If mfgcode <> "" Then mfgcode = mfgcode + "~~newline~~"
        End If

        Dim serviceBy As String = ""
        If WELSALIXAdmin3x.varSrvcBy Then
            Dim dtService As New DataTable
            Dim userList As String = ""
            Dim query As String = "select a.adminuuid, a.usercode from doc_service_by doc " &
                                "left join admin a on a.adminuuid = doc.adminuuid " &
                                "where posdtluuid = @posdtluuid;"
            Dim adp As SqlClient.SqlDataAdapter = getAdp(query)
            adp.SelectCommand.Parameters.AddWithValue("@posdtluuid", If(posdetailuuid, ""))
            adp.Fill(dtService)

            If dtService.Rows.Count > 0 Then
                For Each dr_service As DataRow In dtService.Rows
                    If userList.ToString = "" Then
                        userList = dr_service("usercode").ToString
                    Else
                        userList = userList.ToString + "," + dr_service("usercode").ToString
                    End If
                Next
            End If

            ' The service-by text is attached to the description column after a newline marker, as
            ' in the 6 variant.
            If userList <> "" Then serviceBy = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & userList
        End If

        Dim itemdesc_convert As String = ""
        If WELSALIXAdmin3x.varDtlItemDesc80mm And itemdesc <> "" Then
            itemdesc_convert = itemdesc
        End If

        If WELSALIXAdmin3x.varDtlUnit Then
            ' The unit suffix is appended after the rounded totals above, so the numeric
            ' conversion of itemqty is already finished.
            If unitname <> "" Then itemqty += " [" + unitname + "]"
        End If

        If WELSALIXAdmin3x.varDtlNickname Then
            If nickname <> "" Then nickname = "~~newline~~" & nickname
        Else
            nickname = ""
        End If

        ' Item Detail
        If (type.ItemDetails And hideFromReceipt = 0) And
                ((WELSALIXAdmin3x.varFooterDeliveryCharge And itemnameori <> "Delivery Charges") Or
                    WELSALIXAdmin3x.varFooterDeliveryCharge = False) Then

            ' The row has five "|"-separated columns: description, quantity, unit price, line
            ' price and tax code. The unit price is rounded first and then reformatted, so 4.7
            ' becomes "5" and then prints as 5.00 under a two-decimal regional setting.
            textToPrint &= no & mfgcode & itemcode &
                                If(options <> "" And WELSALIXAdmin3x.varItemOption And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", "") &
                                nickname &
                                serviceBy & "|" & itemqty & "|" & FormatNumber(Val(Val(unitprice).ToString("0")), -1) & "|" & FormatNumber(Val(myItempriceStr), -1) & "|" & If(WELSALIXAdmin3x.varPrintTaxCode, taxcode, "") & vbCrLf

            ' As in the 6 variant, the first layout row separates the main item row from the
            ' optional detail rows.
            textToPrint &= oriColumnLayout(0)

            If itemdesc_convert <> "" Then textToPrint += itemdesc_convert.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf

            If itemremark <> "" And WELSALIXAdmin3x.varDtlInvRemark Then textToPrint += "INV Remark : " & itemremark & "|" & vbCrLf

            ' Options printed on a new line get one marker line per comma-separated entry, just
            ' like the 6 variant.
            If options <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine Then textToPrint &= "" & options.Replace(",", "~~newline~~") & "|" & vbCrLf

            If goods_exchange <> "" Then textToPrint &= "Goods Exchange: " & "~~newline~~" & "-" & goods_exchange.Replace(",", "~~newline~~-") & "|" & vbCrLf

            If mySerialno <> "" Then textToPrint += "PIN: " & mySerialno & "|" & vbCrLf


            If remark <> "" And WELSALIXAdmin3x.varDtlRemark Then
                remark = remark.Replace(vbCrLf, vbLf)
                ' CRLF was already folded to LF just above, so each remark line break becomes
                ' exactly one newline marker.
                textToPrint += remark.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
            End If

            If str_serial <> "" Then
                textToPrint &= "Serial : " & str_serial & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varIndividualItemtaxvalue Then
                Dim STStr As String = ""
                ' The tax suffix depends on the tax type, as above: tax_amount 6 with "Percentage"
                ' prints "Tax: 6%".
                If tax_type = "Percentage" Then
                    STStr = tax_amount.ToString & "%"
                ElseIf tax_type = "Inclusive Percentage" Then
                    STStr = tax_amount.ToString & "% incl"
                ElseIf tax_type = "Inclusive Amount" Then
                    STStr = tax_amount.ToString & " incl"
                Else
                    STStr = tax_amount.ToString
                End If
                textToPrint += "Tax: " & STStr & "|" & vbCrLf
            End If
            ' The discount line needs both the 80mm discount flag and a positive discount. Its
            ' amount still uses setDecimal, not the whole-number rounding used for the prices.
            If WELSALIXAdmin3x.varDtlDiscount80mm And Val(myDiscount) > 0 Then
                Dim dtlDisc As String = ""
                If WELSALIXAdmin3x.varDiscountInPercent Then
                    ' The percentage base is the unrounded itemprice, so a discount of 1.5 on 10
                    ' prints 15 in setDecimal format plus "%".
                    dtlDisc = Val(Val(myDiscount) / Val(itemprice) * 100).ToString(WELSALIXAdmin3x.setDecimal()) & "%"
                Else
                    dtlDisc = FormatNumber(Val(Val(myDiscount).ToString(WELSALIXAdmin3x.setDecimal())), -1)
                End If

                textToPrint += "(Disc: " & dtlDisc & ")|" & vbCrLf
            End If

            ' This is the same three-step spacer as before; it restores the default font so the
            ' next item block starts at normal size.
            textToPrint += "~~font size~~3" & vbCrLf
            textToPrint += "~~emptyline~~" & vbCrLf
            textToPrint += "~~font size~~default" & vbCrLf

            ' The closing layout row finishes the block; an item that fails the condition returns
            ' "" with no layout rows.
            textToPrint += oriColumnLayout(1)
        End If

        Return textToPrint
    End Function

#End Region

End Class
