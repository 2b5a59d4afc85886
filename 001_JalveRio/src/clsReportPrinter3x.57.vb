' Builds the item-detail block for one sale line on an 80mm receipt and returns it as marked-up
' text. Each row ends with vbCrLf, splits its columns with "|", and keeps markers such as
' "~~newline~~" and "~~font size~~" as plain text instead of applying them. Serial numbers come
' first from the supplied barcode table, with an online lookup as a fallback. The inventory remark
' and the service staff are read from the database. Flags on WELSALIXAdmin3x decide which parts
' appear, and the two oriColumnLayout entries are inserted at fixed points.
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports JalveRio.clsReceiptPreview3x
Imports System.Data.SqlServerCe
Imports Microsoft.Win32
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Drawing
Imports DevExpress.XtraPrinting.BarCode
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports
Partial Public Class clsReportPrinter3x
#Region "Receipt 80mm"
    ''' <summary>
    ''' Returns an empty string unless item details are requested, hideFromReceipt is 0, and the
    ''' line is not "Delivery Charges" while varFooterDeliveryCharge is on. The database lookups
    ''' still run before that check.
    ''' </summary>
    Private Function prepareReceiptString80_itemDtl_11(ByVal no As String, ByVal posuuid As String, ByVal itemuuid As String, ByVal itemprice As String, ByVal unitprice As String, ByVal itemqty As String, ByVal itemcode As String, ByVal itemdesc As String, ByVal remark As String, ByVal serialno As String, ByVal discount_str As String, ByVal unitname As String, ByVal options As String, ByVal instruction As String, ByVal voucher As String, ByVal posdetailuuid As String, ByVal type As receiptContent, ByVal adminuuid As String, ByVal setid As String, ByVal tax_type As String, ByVal tax_amount As Double, ByVal hideFromReceipt As Integer, ByVal taxcode As String, ByVal dt_inventory_barcode As DataTable, ByVal serial_ctrl_online As Integer, ByVal nickname As String, ByVal goods_exchange As String, ByVal itemnameori As String, ByVal oriColumnLayout() As String, Optional ByVal dummy As Boolean = False) As String
        '///oriColumnLayout[0] = similar with receipt layout, but not exactly the same. DO NOT USE THIS AS PRIMARY REFERENCE
        '///oriColumnLayout[1] = exactly the same with receipt layout. USE THIS AS PRIMARY REFERENCE IF YOU ARE UNSURE.
        '///to be used like this: 'receipt.Text += oriColumnLayout[0]'

        Dim isdummy As String = ""
        If dummy = True Then isdummy = "_dummy"

        Dim receipt80 As String = ""
        Dim serial As String
        Dim productSerial As String = ""
        Dim infoMFG As String

        ' The command's connection is opened here so that the inventory remark lookup further down
        ' can call ExecuteScalar on it.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim receiptListSerial As String = ""
        Dim remarks As String = ""
        Dim price_str, alltotal_str As String
        Dim line_fullitemname As String
        Dim serviceby, serviceby_str As String
        Dim serviceby_dt As DataTable
        Dim itemqty_str As String
        Dim line_serialuuid As String = ""
        Dim line_serialuuid_f As String = ""

        Dim discountNeedToMinus As Decimal
        Dim taxname As String
        Dim dr As DataRow
        Dim adp As SqlDataAdapter

        serial = serialno
        ' Val reads only the leading numeric part of the text, so "2.5" gives 2.5, while a blank
        ' or non-numeric discount gives 0.
        discountNeedToMinus = Val(discount_str)
        Dim isVoucher As String = voucher

        ' The discount is subtracted unless only the before-discount flag is set. For example,
        ' itemprice "10" with discount "2" gives 8 under the after-discount flag or under neither
        ' flag, and 10 under the before-discount flag alone.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc = True Then
            price_str = (Val(itemprice) - discountNeedToMinus).ToString(WELSALIXAdmin3x.setDecimal)
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc = True Then
            price_str = (Val(itemprice)).ToString(WELSALIXAdmin3x.setDecimal)
        Else
            price_str = (Val(itemprice) - discountNeedToMinus).ToString(WELSALIXAdmin3x.setDecimal)
        End If
        ' itemqty is converted to a number implicitly. This must happen before the unit name is
        ' appended to itemqty further down, because "4 [PCS]" would no longer convert. For
        ' example, unitprice "2.5" times "4" gives 10.
        alltotal_str = (Val(unitprice) * itemqty).ToString(WELSALIXAdmin3x.setDecimal)

        Dim dtlInvRemark As String = ""
        If WELSALIXAdmin3x.varDtlInvRemark = True Then
            ' COALESCE turns a NULL typenote into an empty string so that CStr never receives
            ' DBNull.
            cmd.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=@companyid"
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            dtlInvRemark = CStr(cmd.ExecuteScalar)
        End If

        '///CODE3x
        'count the number of serial of this item
        If isVoucher = "1" Then
            For x As Integer = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(x).Item("dtluuid") = posuuid And dt_inventory_barcode.Rows(x).Item("itemuuid") = itemuuid And dt_inventory_barcode.Rows(x).Item("voucher") = 1 Then
                    If receiptListSerial = "" Then
                        receiptListSerial = dt_inventory_barcode.Rows(x).Item("serial").ToString
                    Else
                        receiptListSerial += "," & dt_inventory_barcode.Rows(x).Item("serial").ToString
                    End If
                    If line_serialuuid = "" Then
                        line_serialuuid = dt_inventory_barcode.Rows(x).Item("serialuuid").ToString
                    Else
                        line_serialuuid += "|~|" & dt_inventory_barcode.Rows(x).Item("serialuuid").ToString
                    End If
                End If
            Next
        Else
            For x As Integer = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(x).Item("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(x).Item("itemuuid") = itemuuid Then
                    If receiptListSerial = "" Then
                        receiptListSerial = dt_inventory_barcode.Rows(x).Item("serial").ToString
                    Else
                        receiptListSerial += "," & dt_inventory_barcode.Rows(x).Item("serial").ToString
                    End If
                    If line_serialuuid = "" Then
                        line_serialuuid = dt_inventory_barcode.Rows(x).Item("serialuuid").ToString
                    Else
                        line_serialuuid += "|~|" & dt_inventory_barcode.Rows(x).Item("serialuuid").ToString
                    End If
                End If
            Next
        End If

        ' The online lookup runs only when no local serial matched, the online voucher permission
        ' is granted, and internet is set. A non-voucher line also needs serial_ctrl_online = 1.
        If receiptListSerial = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet Then
                If isVoucher = "1" Then
                    receiptListSerial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, line_serialuuid)
                Else
                    If serial_ctrl_online = 1 Then
                        receiptListSerial = inventory3x_cls.getSerialOnline(posdetailuuid, line_serialuuid)
                    End If
                End If
            End If
        End If

        infoMFG = ""
        ' A non-blank manufacturer code is placed in front of the item code, followed by a newline
        ' marker so that the code sits on its own line.
        If WELSALIXAdmin3x.varDtlMfgCode = True Then
            infoMFG = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If infoMFG <> "" Then
                infoMFG = infoMFG & "~~newline~~"
            End If
        End If
        serviceby = ""
        If WELSALIXAdmin3x.varSrvcBy Then
            serviceby_dt = New DataTable

            serviceby = ""
            ' Collects the usercode of every admin linked to this detail line through
            ' doc_service_by. Several staff appear as a comma-separated list, for example
            ' "A01,B02".
            Dim qry As String = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"

            adp = getAdp(qry)
            adp.SelectCommand.Parameters.AddWithValue("@posdtluuid", posdetailuuid)
            adp.Fill(serviceby_dt)

            If serviceby_dt.Rows.Count > 0 Then
                For Each dr In serviceby_dt.Rows
                    If serviceby.ToString = "" Then
                        serviceby = dr.Item("usercode").ToString
                    Else
                        serviceby = serviceby.ToString & "," & dr.Item("usercode").ToString
                    End If
                Next
            End If
        End If

        serviceby_str = ""
        If serviceby <> "" Then
            ' The leading newline marker puts the service label under the item code instead of
            ' beside it.
            serviceby_str = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & serviceby
        End If

        line_fullitemname = ""
        If WELSALIXAdmin3x.varDtlItemDesc80mm = True Then
            If itemdesc <> "" Then
                line_fullitemname = itemdesc
            End If
        End If

        If WELSALIXAdmin3x.varDtlUnit = True Then
            If unitname <> "" Then
                ' For example, quantity "2" with unit "PCS" becomes "2 [PCS]", which is the text
                ' shown in the quantity column.
                itemqty = itemqty & " [" & unitname & "]"
            End If
        End If

        ' Clearing the nickname when the option is off means the first row adds nothing for it.
        ' When the option is on, a non-blank nickname is given a leading newline marker.
        If WELSALIXAdmin3x.varDtlNickname = False Then
            '///detail nickname
            nickname = ""
        Else
            If nickname <> "" Then
                nickname = "~~newline~~" & nickname
            End If
        End If

        If type.ItemDetails And hideFromReceipt = 0 And ((WELSALIXAdmin3x.varFooterDeliveryCharge = True And itemnameori <> "Delivery Charges") Or (WELSALIXAdmin3x.varFooterDeliveryCharge = False)) Then
            ' The first row holds the number, manufacturer code, item code, the options in
            ' brackets (only when they are not moved to their own row), nickname and service
            ' staff. These are followed by the quantity column and, when varPrintTaxCode is on,
            ' the tax code column.
            receipt80 += no & infoMFG & itemcode & If(options <> "" And WELSALIXAdmin3x.varItemOption And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & options & "]", "") & nickname & serviceby_str & "|" & itemqty & "|" & If(WELSALIXAdmin3x.varPrintTaxCode = True, taxcode, "") & vbCrLf
            receipt80 += oriColumnLayout(0)

            If Not line_fullitemname = "" Then
                ' Line breaks inside the description become newline markers so that the
                ' description stays a single "|"-terminated row.
                receipt80 += (line_fullitemname.Replace(vbCrLf, "~~newline~~")) & "|" & vbCrLf
            End If
            If dtlInvRemark <> "" And WELSALIXAdmin3x.varDtlInvRemark = True Then
                receipt80 += "INV Remark : " & dtlInvRemark & "|" & vbCrLf
            End If
            ' When options are printed on their own row, each comma-separated option is placed on
            ' a separate line.
            If Not options = "" And WELSALIXAdmin3x.varItemOptionAtNewLine = True Then
                receipt80 += "" & options.Replace(",", "~~newline~~") & "|" & vbCrLf
            End If
            '///add Goods_exchane to normal receipt
            If goods_exchange <> "" Then
                ' Each comma-separated exchanged item is listed on its own line under the heading,
                ' prefixed with "-".
                receipt80 += ("Goods Exchange: ~~newline~~-" & goods_exchange.Replace(",", "~~newline~~-")) & "|" & vbCrLf
            End If
            If Not serial = "" Then
                receipt80 += "PIN: " & serial & "|" & vbCrLf
            End If

            If Not remark = "" And WELSALIXAdmin3x.varDtlRemark = True Then
                ' CRLF is first reduced to LF so that both line-break forms end up as one marker
                ' each, not two.
                remark = remark.Replace(vbCrLf, vbLf)
                receipt80 += (remark.Replace(vbLf, "~~newline~~")) & "|" & vbCrLf
            End If

            ' Multiple serials are printed as the comma-joined list built from the barcode rows or
            ' returned by the online lookup.
            If Not receiptListSerial = "" Then
                receipt80 += "Serial : " & receiptListSerial & "|" & vbCrLf
            End If

            '///Individual Item tax value
            If WELSALIXAdmin3x.varIndividualItemtaxvalue = True Then
                taxname = ""
                ' For example, a tax_amount of 6 gives "6%" for Percentage, "6% incl" for
                ' Inclusive Percentage and "6 incl" for Inclusive Amount. Any other type prints
                ' the bare number.
                If tax_type = "Percentage" Then
                    taxname = tax_amount.ToString & "%"
                ElseIf tax_type = "Inclusive Percentage" Then
                    taxname = tax_amount.ToString & "% incl"
                ElseIf tax_type = "Inclusive Amount" Then
                    taxname = tax_amount.ToString & " incl"
                Else                 '///Amount
                    taxname = tax_amount.ToString
                End If
                receipt80 += "Tax: " & taxname & "|" & vbCrLf
            End If
            ' Adds an empty line in font size 3 as a spacer and then restores the default size
            ' before the closing layout text.
            receipt80 += "~~font size~~3" & vbCrLf & "~~emptyline~~" & vbCrLf & "~~font size~~default" & vbCrLf
            receipt80 += oriColumnLayout(1)
        End If

        Return receipt80
    End Function

#End Region


End Class
