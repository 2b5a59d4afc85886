' Builds the text rows that describe one sold line item on a printed receipt. Cells are separated
' by "|", and a "~~newline~~" marker stands for a line break inside a cell. Two variants exist.
' The DO variant emits four cells: number, description, quantity and unit. The simple variant
' emits six cells, adding unit price, discount and line price. Both read display flags from
' WELSALIXAdmin3x, may query the database for the inventory remark and the service-by staff codes,
' and gather serials from the passed barcode table, with an online lookup as a fallback. Extra
' rows leave the first cell empty and add trailing pipes so they keep the main row's cell count.
Imports System.Drawing.Printing

Partial Public Class clsReportPrinter3x

#Region "Receipt"

    ''' <summary>
    ''' Returns the main row, followed by optional rows for options, goods exchange, PIN, remark and
    ''' serial, each ending with vbNewLine. Setting isNet to True always takes the before-discount
    ''' price branch. Shown as number|description|qty|unit, with no price cells.
    ''' </summary>
    Private Function prepareReceiptString_itemDtl_DO(ByVal no As String, ByVal posuuid As String, ByVal itemuuid As String, ByVal itemprice As String, ByVal unitprice As String, ByVal itemqty As String, ByVal itemcode As String, ByVal itemdesc As String, ByVal remark As String, ByVal serialno As String, ByVal discount_str As String, ByVal unitname As String, ByVal options As String, ByVal instruction As String, ByVal voucher As String, ByVal posdetailuuid As String, ByVal adminuuid As String, ByVal setid As String, ByVal tax As String, ByVal tax_code As String, ByVal dt_inventory_barcode As DataTable, ByVal serial_ctrl_online As Int32, ByVal nickname As String, ByVal goods_exchange As String, Optional ByVal isNet As Boolean = False) As String

        Dim receiptString As String = ""

        Dim ra_cmd As SqlClient.SqlCommand = getCmd()
        ' The connection is opened here because the inventory remark query further down runs
        ' through ra_cmd.
        ra_cmd.Connection.Open()

        Dim itemdiscstr, itemdescstr, taxstr, mfgcodestr, srvcbystr As String
        Dim qtystr As String = ""
        Dim pin As String, discount As Decimal
        Dim invremark As String

        pin = serialno
        ' Val reads the leading number and returns 0 for text that does not start with one, so an
        ' empty discount_str gives a discount of 0.
        discount = Val(discount_str)
        Dim serial_tax As String
        Dim pubvoucher As String = voucher
        itemdiscstr = ""
        serial_tax = ""
        Dim i, j As Integer
        Dim srvcby As String
        Dim SrvcByDt As DataTable
        Dim SrvcBycmd As String
        Dim SrvcByDa As SqlClient.SqlDataAdapter
        Dim SrvcByDr As DataRow

        'get price after discount
        Dim tmppricestr As Double
        ' Picks the price for the line. After-discount wins unless isNet is set. Before-discount
        ' is used when its flag is on or isNet is True. If neither flag is set, the code falls
        ' back to after-discount. Example: itemprice "10" with discount "2" gives 8, and the
        ' before-discount branch gives 10, each formatted by setDecimal.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc And isNet = False Then
            tmppricestr = Val(itemprice) - discount
            itemdiscstr = tmppricestr.ToString(WELSALIXAdmin3x.setDecimal())
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc Or isNet = True Then
            tmppricestr = Val(itemprice)
            itemdiscstr = tmppricestr.ToString(WELSALIXAdmin3x.setDecimal())
        Else
            tmppricestr = Val(itemprice) - discount
            itemdiscstr = tmppricestr.ToString(WELSALIXAdmin3x.setDecimal())
        End If

        '***qty x unitprice***
        tmppricestr = Val(unitprice) * itemqty
        ' itemqty is a String, so the multiplication relies on implicit conversion and throws
        ' InvalidCastException for non-numeric text. Example: unitprice "2.5" times itemqty "3"
        ' gives 7.5.
        qtystr = tmppricestr.ToString(WELSALIXAdmin3x.setDecimal())

        'get item remark from inventory item
        invremark = ""
        If WELSALIXAdmin3x.varDtlInvRemark Then
            ' COALESCE turns a null typenote into an empty string. If no item row matches,
            ' ExecuteScalar returns Nothing. Nothing then compares equal to "" in the later <> ""
            ' checks, so no remark is printed.
            ra_cmd.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid" _
                                    & " and companyid=@companyid"
            ra_cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            ra_cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            invremark = ra_cmd.ExecuteScalar
        End If

        'get barcode and serialuuid
        Dim serial As String = ""
        Dim serialuuid As String = ""

        ' For a voucher line ("1"), rows are matched on the document uuid (posuuid), the item and
        ' voucher = 1. Other lines are matched on the detail uuid and the item only. Serials are
        ' joined with "," for printing, and serial uuids with "|~|". Example: matching rows A1 and
        ' A2 give "A1,A2".
        If pubvoucher = "1" Then
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i).Item("dtluuid") = posuuid And dt_inventory_barcode.Rows(i).Item("itemuuid") = itemuuid And dt_inventory_barcode.Rows(i).Item("voucher") = 1 Then
                    'serial
                    If serial = "" Then
                        serial = dt_inventory_barcode.Rows(i).Item("serial").ToString
                    Else
                        serial = serial & "," & dt_inventory_barcode.Rows(i).Item("serial").ToString
                    End If

                    'serialuuid
                    If serialuuid = "" Then
                        serialuuid = dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    Else
                        serialuuid = serialuuid & "|~|" & dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    End If
                End If
            Next
        Else
            For j = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(j).Item("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(j).Item("itemuuid") = itemuuid Then

                    'serial
                    If serial = "" Then
                        serial = dt_inventory_barcode.Rows(j).Item("serial").ToString
                    Else
                        serial = serial & "," & dt_inventory_barcode.Rows(j).Item("serial").ToString
                    End If

                    'serialuuid
                    If serialuuid = "" Then
                        serialuuid = dt_inventory_barcode.Rows(j).Item("serialuuid").ToString
                    Else
                        serialuuid = serialuuid & "|~|" & dt_inventory_barcode.Rows(j).Item("serialuuid").ToString
                    End If
                End If
            Next
        End If

        ' The online lookup runs only when no serial was found locally, the online voucher
        ' permission is granted and the internet flag is set. A non-voucher line also needs
        ' serial_ctrl_online = 1.
        If serial = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet Then
                If pubvoucher = "1" Then
                    serial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, serialuuid)
                Else
                    If serial_ctrl_online = 1 Then
                        serial = inventory3x_cls.getSerialOnline(posdetailuuid, serialuuid)
                    End If
                End If
            End If
        End If


        mfgcodestr = ""

        'get mfgcode
        If WELSALIXAdmin3x.varDtlMfgCode Then
            ' Trim lets a blank manufacturer code count as empty, so no stray line break is added.
            ' A non-blank code gets a leading marker so it prints on its own line inside the
            ' description cell.
            mfgcodestr = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If mfgcodestr <> "" Then
                mfgcodestr = "~~newline~~" & mfgcodestr
            End If
        End If

        srvcbystr = ""
        'get service by
        If WELSALIXAdmin3x.varSrvcBy Then
            SrvcByDt = New DataTable
            srvcby = ""
            ' Each service-by record adds one usercode, and the codes are joined with commas.
            ' Example: U1 and U2 become "~~newline~~" followed by varSrvcByText and " : U1,U2".
            SrvcBycmd = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
            SrvcByDa = getAdp(SrvcBycmd)
            SrvcByDa.SelectCommand.Parameters.AddWithValue("@posdtluuid", posdetailuuid)
            SrvcByDa.Fill(SrvcByDt)
            If SrvcByDt.Rows.Count > 0 Then
                For Each SrvcByDr In SrvcByDt.Rows
                    If srvcby.ToString = "" Then
                        srvcby = SrvcByDr("usercode").ToString
                    Else
                        srvcby = srvcby.ToString & "," & SrvcByDr("usercode").ToString
                    End If
                Next
            End If
            If srvcby <> "" Then
                srvcbystr = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & srvcby
            End If
        End If


        itemdescstr = ""
        'get item desc
        If WELSALIXAdmin3x.varDtlItemDesc = True And itemdesc <> "" Then
            ' When the item code is shown, the description starts on a new line under it. Only
            ' Windows-style CRLF breaks become markers here. Options are added in brackets only if
            ' the code is shown, options are enabled and they are not set to print on their own
            ' row.
            itemdescstr = (If(WELSALIXAdmin3x.varDtlItemCode, "~~newline~~", "")) & itemdesc.Replace(vbCrLf, "~~newline~~") & (If(WELSALIXAdmin3x.varDtlItemCode, If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", ""), ""))
        End If

        taxstr = ""

        'nickname
        If WELSALIXAdmin3x.varDtlNickname Then
            ' Only a non-empty nickname gets a leading marker. When the nickname flag is off, the
            ' value is cleared so the concatenation below adds nothing.
            If nickname <> "" Then
                nickname = "~~newline~~" & nickname
            End If
        Else
            nickname = ""
        End If

        ' The description cell is built from the item code (with inline options), nickname,
        ' description, manufacturer code, service-by text and inline inventory remark, in that
        ' order. The unit cell is empty when units are hidden.
        receiptString = receiptString & no & "|" & (If(WELSALIXAdmin3x.varDtlItemCode, itemcode & (If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", "")), "")) & nickname & itemdescstr & taxstr & mfgcodestr & srvcbystr & (If(invremark <> "" And WELSALIXAdmin3x.varDtlInvRemark = True, " (INV Remark : " & invremark & ")", "")) & "|" & itemqty & "|" & (If(WELSALIXAdmin3x.varDtlUnit, unitname, "")) & vbNewLine
        ' This own-row form depends only on the at-new-line flag and does not check varItemOption.
        If options <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine = True Then
            receiptString = receiptString & "|" & options & "||" & vbNewLine
        End If
        If goods_exchange <> "" Then
            ' Each comma-separated exchanged item becomes a dashed line. Example: "A,B" becomes
            ' "Goods Exchange: ~~newline~~-A~~newline~~-B".
            receiptString = receiptString & "|Goods Exchange: ~~newline~~-" & goods_exchange.Replace(",", "~~newline~~-") & "||" & vbNewLine
        End If

        ' The PIN printed here is the serialno argument. It is separate from the serials gathered
        ' from the barcode table.
        If pin <> "" Then
            receiptString = receiptString & "|PIN: " & pin & "||" & vbNewLine
        End If
        If remark <> "" And WELSALIXAdmin3x.varDtlRemark = True Then
            ' CRLF is first reduced to LF, then every LF becomes a marker. This way Windows and
            ' Unix breaks each yield exactly one marker with no leftover carriage return.
            remark = remark.Replace(vbNewLine, vbLf)
            receiptString = receiptString & "|" & remark.Replace(vbLf, "~~newline~~") & "||" & vbNewLine
        End If


        ' Prints the comma-joined serial list, whether it came from the local table or from the
        ' online lookup.
        If Not serial = "" Then
            receiptString = receiptString & "|Serial : " & serial & "||" & vbNewLine
        End If

        Return receiptString
    End Function

    ''' <summary>
    ''' Same gathering steps as the DO variant, but with six cells: number|description|qty unit|unit
    ''' price|discount|line price. It has no nickname and no isNet override.
    ''' </summary>
    Private Function prepareReceiptString_itemDtl_simple(ByVal no As String, ByVal posuuid As String, ByVal itemuuid As String, ByVal itemprice As String, ByVal unitprice As String, ByVal itemqty As String, ByVal itemcode As String, ByVal itemdesc As String, ByVal remark As String, ByVal serialno As String, ByVal discount_str As String, ByVal unitname As String, ByVal options As String, ByVal instruction As String, ByVal voucher As String, ByVal posdetailuuid As String, ByVal adminuuid As String, ByVal setid As String, ByVal tax As String, ByVal tax_code As String, ByVal dt_inventory_barcode As DataTable, ByVal serial_ctrl_online As Int32, ByVal goods_exchange As String) As String

        Dim receiptString As String = ""

        Dim ra_cmd As SqlClient.SqlCommand = getCmd()
        ' Opened up front for the inventory remark query that ra_cmd runs further down.
        ra_cmd.Connection.Open()

        Dim itemdiscstr, itemdescstr, taxstr, mfgcodestr, srvcbystr As String
        Dim qtystr As String = ""
        Dim pin As String, discount As Decimal
        Dim invremark As String

        pin = serialno
        discount = Val(discount_str)

        Dim pubvoucher As String = voucher
        itemdiscstr = ""
        Dim serial_tax As String = ""
        Dim i, j As Integer
        Dim srvcby As String
        Dim SrvcByDt As DataTable
        Dim SrvcBycmd As String
        Dim SrvcByDa As SqlClient.SqlDataAdapter
        Dim SrvcByDr As DataRow

        'get price after discount
        Dim tmppricestr As Double
        ' The value computed here becomes the last cell of the main row. Example: itemprice "10"
        ' with discount "2" prints 8 under the after-discount flag and 10 under the
        ' before-discount flag.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc Then
            tmppricestr = Val(itemprice) - discount
            itemdiscstr = tmppricestr.ToString(WELSALIXAdmin3x.setDecimal())
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc Then
            tmppricestr = Val(itemprice)
            itemdiscstr = tmppricestr.ToString(WELSALIXAdmin3x.setDecimal())
        Else
            tmppricestr = Val(itemprice) - discount
            itemdiscstr = tmppricestr.ToString(WELSALIXAdmin3x.setDecimal())
        End If

        '***qty x unitprice***
        tmppricestr = Val(unitprice) * itemqty
        ' The quantity is converted implicitly from text, as in the DO variant. Example: "2.5"
        ' times "3" gives 7.5.
        qtystr = tmppricestr.ToString(WELSALIXAdmin3x.setDecimal())

        'get item remark from inventory item
        invremark = ""
        If WELSALIXAdmin3x.varDtlInvRemark Then
            ra_cmd.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid" _
                                    & " and companyid=@companyid"
            ra_cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            ra_cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            ' A missing item row yields Nothing. That compares equal to "", so no inventory remark
            ' row is added.
            invremark = ra_cmd.ExecuteScalar
        End If

        'get barcode and serialuuid
        Dim serial As String = ""
        Dim serialuuid As String = ""

        ' Uses the same matching rule as the DO variant: voucher lines match on document uuid plus
        ' voucher = 1, and other lines match on detail uuid. Serials are joined with "," and
        ' serial uuids with "|~|".
        If pubvoucher = "1" Then
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i).Item("dtluuid") = posuuid And dt_inventory_barcode.Rows(i).Item("itemuuid") = itemuuid And dt_inventory_barcode.Rows(i).Item("voucher") = 1 Then
                    'serial
                    If serial = "" Then
                        serial = dt_inventory_barcode.Rows(i).Item("serial").ToString
                    Else
                        serial = serial & "," & dt_inventory_barcode.Rows(i).Item("serial").ToString
                    End If

                    'serialuuid
                    If serialuuid = "" Then
                        serialuuid = dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    Else
                        serialuuid = serialuuid & "|~|" & dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                    End If
                End If
            Next
        Else
            For j = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(j).Item("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(j).Item("itemuuid") = itemuuid Then

                    'serial
                    If serial = "" Then
                        serial = dt_inventory_barcode.Rows(j).Item("serial").ToString
                    Else
                        serial = serial & "," & dt_inventory_barcode.Rows(j).Item("serial").ToString
                    End If

                    'serialuuid
                    If serialuuid = "" Then
                        serialuuid = dt_inventory_barcode.Rows(j).Item("serialuuid").ToString
                    Else
                        serialuuid = serialuuid & "|~|" & dt_inventory_barcode.Rows(j).Item("serialuuid").ToString
                    End If
                End If
            Next
        End If

        If serial = "" Then
            ' The online fallback runs only with no local serial, the online voucher permission
            ' and the internet flag. Non-voucher lines also need serial_ctrl_online = 1.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet Then
                If pubvoucher = "1" Then
                    serial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, serialuuid)
                Else
                    If serial_ctrl_online = 1 Then
                        serial = inventory3x_cls.getSerialOnline(posdetailuuid, serialuuid)
                    End If
                End If
            End If
        End If


        mfgcodestr = ""

        'get mfgcode
        If WELSALIXAdmin3x.varDtlMfgCode Then
            mfgcodestr = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If mfgcodestr <> "" Then
                mfgcodestr = "~~newline~~" & mfgcodestr
            End If
        End If

        srvcbystr = ""
        'get service by
        If WELSALIXAdmin3x.varSrvcBy Then
            SrvcByDt = New DataTable
            srvcby = ""
            ' Staff usercodes are collected from the service-by records of this detail line and
            ' joined with commas after the configured label.
            SrvcBycmd = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
            SrvcByDa = getAdp(SrvcBycmd)
            SrvcByDa.SelectCommand.Parameters.AddWithValue("@posdtluuid", posdetailuuid)
            SrvcByDa.Fill(SrvcByDt)
            If SrvcByDt.Rows.Count > 0 Then
                For Each SrvcByDr In SrvcByDt.Rows
                    If srvcby.ToString = "" Then
                        srvcby = SrvcByDr("usercode").ToString
                    Else
                        srvcby = srvcby.ToString & "," & SrvcByDr("usercode").ToString
                    End If
                Next
            End If
            If srvcby <> "" Then
                srvcbystr = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & srvcby
            End If
        End If


        itemdescstr = ""
        'get item desc
        If WELSALIXAdmin3x.varDtlItemDesc = True And itemdesc <> "" Then
            ' Unlike the DO variant, bare LF breaks are also turned into markers, so descriptions
            ' with either line-ending style split correctly.
            itemdescstr = (If(WELSALIXAdmin3x.varDtlItemCode, "~~newline~~", "")) & itemdesc.Replace(vbCrLf, "~~newline~~").Replace(vbLf, "~~newline~~") & (If(WELSALIXAdmin3x.varDtlItemCode, If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", ""), ""))
        End If

        taxstr = ""

        ' The unit joins the quantity cell after a space, for example "3 PCS", instead of taking
        ' its own cell. Unit price and discount are both formatted with setDecimal. A non-numeric
        ' discount_str shows as 0.
        receiptString = receiptString & no & "|" & (If(WELSALIXAdmin3x.varDtlItemCode, itemcode & (If(options <> "" And WELSALIXAdmin3x.varItemOption = True And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", "")), "")) & itemdescstr & taxstr & mfgcodestr & srvcbystr & "|" & itemqty & (If(WELSALIXAdmin3x.varDtlUnit, " " & unitname, "")) & "|" & Val(unitprice).ToString(WELSALIXAdmin3x.setDecimal) & "|" & discount.ToString(WELSALIXAdmin3x.setDecimal) & "|" & itemdiscstr & vbNewLine
        ' Here the inventory remark gets its own row padded to six cells, instead of being placed
        ' inline in the description as in the DO variant.
        If invremark <> "" And WELSALIXAdmin3x.varDtlInvRemark = True Then
            receiptString = receiptString & "|INV Remark : " & invremark & "||||" & vbNewLine
        End If

        If options <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine = True Then
            receiptString = receiptString & "|" & options & "||||" & vbNewLine
        End If
        If goods_exchange <> "" Then
            ' Comma-separated exchanged items become dashed lines, padded with four trailing pipes
            ' to fill the six cells.
            receiptString = receiptString & "|Goods Exchange: ~~newline~~-" & goods_exchange.Replace(",", "~~newline~~-") & "||||" & vbNewLine
        End If
        If pin <> "" Then
            receiptString = receiptString & "|PIN: " & pin & "||||" & vbNewLine
        End If
        If remark <> "" And WELSALIXAdmin3x.varDtlRemark = True Then
            ' Normalising CRLF to LF first keeps each break as a single marker.
            remark = remark.Replace(vbNewLine, vbLf)
            receiptString = receiptString & "|" & remark.Replace(vbLf, "~~newline~~") & "||||" & vbNewLine
        End If

        If Not serial = "" Then
            receiptString = receiptString & "|Serial : " & serial & "||||" & vbNewLine
        End If

        Return receiptString
    End Function


#End Region

End Class
