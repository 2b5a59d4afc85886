' Turns one sold item into text rows for a receipt layout, with columns separated by "|" and line
' breaks inside a column written as the "~~newline~~" marker. Each function takes the item's
' values as strings and adds detail from the database, the passed barcode table and, when
' permitted and online, remote serial lookups. What is shown is chosen by the shared
' WELSALIXAdmin3x display flags. The first row holds the item's columns, and follow-up rows for
' remarks, options, exchanged goods, PIN and serials fill only the description column. The two
' functions differ in where the tax code column sits, so the blank padding of their follow-up rows
' differs too.
Imports System.Math
Imports System.Data.SqlClient

Partial Public Class clsReportPrinter3x


    ''' <summary>
    ''' Builds rows for the layout whose second column is the tax code:
    ''' no|tax_code|description|qty|unit|unit price|discount|price, each row ending in vbNewLine.
    ''' Follow-up rows take the form "||text|||||", which puts the text in the third of eight
    ''' columns so it lines up under the description. The connection of amtcmd is opened here
    ''' because the inventory remark lookup below runs on it.
    ''' </summary>
    Private Function prepareReceiptString_itemDtl_7(no As String, posuuid As String, itemuuid As String, itemprice As String, unitprice As String, itemqty As String, itemcode As String, itemdesc As String, remark As String, serialno As String, discount_str As String, unitname As String, options As String, instruction As String, voucher As String, posdetailuuid As String, adminuuid As String, setid As String, tax As String, tax_code As String, dt_inventory_barcode As DataTable, serial_ctrl_online As Integer, nickname As String, goods_exchange As String) As String
        Dim item As String = ""
        Dim amtcmd As SqlClient.SqlCommand = getCmd()
        Dim no_str, item_desc_str, mfg_str, all_item_desc As String
        amtcmd.Connection.Open()
        'Total amount
        Dim inv_remark, itemserial, multiserialuuid As String
        Dim table As String = ""
        Dim serial = serialno
        Dim itemdisc As Decimal
        ' Val reads the leading number of the string and gives 0 when there is none, so an empty
        ' or non-numeric discount counts as no discount.
        itemdisc = Val(discount_str)
        Dim varvouchertable As String
        varvouchertable = voucher
        Dim price, total_item_amount As String
        price = "" : total_item_amount = ""

        ' The printed price is itemprice less the discount unless only the before-discount flag is
        ' set; with itemprice "100" and discount "15" it is 85 in the first and last branch and
        ' 100 in the middle one, then formatted with setDecimal.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc = True Then 'default by the way.
            Dim total As Double = Val(itemprice) - itemdisc
            price = total.ToString(WELSALIXAdmin3x.setDecimal)
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc = True Then
            Dim total As Double = Val(itemprice)
            price = total.ToString(WELSALIXAdmin3x.setDecimal)
        Else
            Dim total As Double = Val(itemprice) - itemdisc
            price = total.ToString(WELSALIXAdmin3x.setDecimal)
        End If
        ' Total Amount befor discount and before tax
        Dim total_ As Double = Val(unitprice) * itemqty
        total_item_amount = total_.ToString(WELSALIXAdmin3x.setDecimal)
        '2015-10-05 check varDtlInvRemark
        inv_remark = ""
        If WELSALIXAdmin3x.varDtlInvRemark Then
            ' COALESCE turns a null typenote into an empty string; when no row matches,
            ' ExecuteScalar gives Nothing, which VB compares equal to "", so no remark row is
            ' printed in either case.
            amtcmd.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=" + WELSALIX3x.companyid
            amtcmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            inv_remark = amtcmd.ExecuteScalar
        End If
        'End 2015-10-05 check varDtlInvRemark
        'varvouchertable = 1 then mean inventory serial
        'varvouchertable = "" then mean voucher table serial
        itemserial = "" : multiserialuuid = ""
        Dim i As Integer
        ' When voucher is "1", rows match when their dtluuid holds the sale's posuuid and their
        ' voucher column is 1; otherwise rows are matched on the detail line's posdetailuuid. Both
        ' branches also require the same itemuuid.
        If varvouchertable = "1" Then
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i)("dtluuid") = posuuid And dt_inventory_barcode.Rows(i)("itemuuid") = itemuuid And dt_inventory_barcode.Rows(i)("voucher") = 1 Then 'itemuuid too 
                    ' Matching serials are joined with commas and their serialuuids with "|~|";
                    ' rows with serials "A1" and "A2" give itemserial "A1,A2".
                    If itemserial = "" Then
                        itemserial = dt_inventory_barcode.Rows(i)("serial").ToString()
                    Else
                        itemserial &= "," & dt_inventory_barcode.Rows(i)("serial").ToString()
                    End If
                    If multiserialuuid = "" Then
                        multiserialuuid = dt_inventory_barcode.Rows(i)("serialuuid").ToString()
                    Else
                        multiserialuuid &= "|~|" & dt_inventory_barcode.Rows(i)("serialuuid").ToString()
                    End If
                End If
            Next
        Else
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i)("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(i)("itemuuid") = itemuuid Then
                    If itemserial = "" Then
                        itemserial = dt_inventory_barcode.Rows(i)("serial").ToString()
                    Else
                        itemserial &= "," & dt_inventory_barcode.Rows(i)("serial").ToString()
                    End If
                    If multiserialuuid = "" Then
                        multiserialuuid = dt_inventory_barcode.Rows(i)("serialuuid").ToString()
                    Else
                        multiserialuuid &= "|~|" & dt_inventory_barcode.Rows(i)("serialuuid").ToString()
                    End If
                End If
            Next
        End If

        ' Remote lookup is tried only when the table gave no serial text. And does not
        ' short-circuit, so getPermission is called even when internet is False. The voucher path
        ' asks by sale and item, and the inventory path asks only when serial_ctrl_online is 1.
        If itemserial = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet Then
                If varvouchertable = "1" Then
                    itemserial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, multiserialuuid)
                Else
                    If serial_ctrl_online = 1 Then
                        itemserial = inventory3x_cls.getSerialOnline(posdetailuuid, multiserialuuid)
                    End If
                End If
            End If
        End If
        'mfg (Manufacturing code)
        mfg_str = ""
        If WELSALIXAdmin3x.varDtlMfgCode = True Then
            mfg_str = Trim(inventory3x_cls.getMfgCode(itemuuid))
            ' The manufacturing code starts on its own line inside the description column and is
            ' left out when it trims to empty.
            If mfg_str <> "" Then mfg_str = "~~newline~~" & mfg_str
        End If
        'mfg

        'Sevice By 
        all_item_desc = ""
        If WELSALIXAdmin3x.varSrvcBy Then

            Dim svc_table As New DataTable
            Dim all_name As String = ""
            Dim d_row As DataRow
            ' The left join keeps service rows whose admin is missing; their usercode is DBNull
            ' and ToString gives "", so an empty first name is overwritten by the next one, while
            ' a later empty one leaves a blank entry between commas.
            Dim svc_sql As String = "select a.adminuuid, a.usercode from doc_service_by doc " &
                "left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
            Dim svc_apt = getAdp(svc_sql)
            svc_apt.SelectCommand.Parameters.AddWithValue("@posdtluuid", If(posdetailuuid, ""))
            svc_apt.Fill(svc_table)
            If svc_table.Rows.Count > 0 Then
                ' Codes are joined with commas, e.g. "S01,S02", and shown on a new line of the
                ' description column after varSrvcByText and " : ".
                For Each d_row In svc_table.Rows
                    If all_name.ToString = "" Then
                        all_name = d_row("usercode").ToString
                    Else
                        all_name = all_name.ToString & "," & d_row("usercode").ToString
                    End If
                Next
            End If
            If all_name <> "" Then
                all_item_desc = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & all_name
            End If
        End If
        'End Sevice By

        item_desc_str = ""
        If WELSALIXAdmin3x.varDtlItemDesc And itemdesc <> "" Then
            ' Only CRLF pairs become markers here, so a lone LF in the description passes through
            ' unchanged.
            item_desc_str = "~~newline~~" & itemdesc.Replace(vbNewLine, "~~newline~~")
        End If

        no_str = ""
        'nickname
        If WELSALIXAdmin3x.varDtlNickname Then
            If nickname <> "" Then
                nickname = "~~newline~~" & nickname
            End If
        Else
            nickname = ""
        End If
        'nickname

        item &= no & "|" + tax_code + "|" &
        If(WELSALIXAdmin3x.varDtlItemCode,
           itemcode & If(options <> "" And WELSALIXAdmin3x.varItemOption And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" + options + "]", ""), Nothing) & nickname + item_desc_str & no_str & mfg_str & all_item_desc & "|" +
        itemqty & "|" + If(WELSALIXAdmin3x.varDtlUnit, unitname, "") & "|" +
        FormatNumber(Val(Val(unitprice).ToString(WELSALIXAdmin3x.setDecimal)), , , , ).ToString & "|" +
        FormatNumber(Val(itemdisc.ToString(WELSALIXAdmin3x.setDecimal)), , , , ).ToString & "|" +
        FormatNumber(Val(price), , , , ).ToString & vbNewLine
        ' Follow-up rows are appended in a fixed order: inventory remark, options, goods exchange,
        ' PIN, line remark, serials.
        If inv_remark <> "" And WELSALIXAdmin3x.varDtlInvRemark = True Then
            item &= "||INV Remark : " & inv_remark & "|||||" & vbNewLine
        End If

        If options <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine = True Then
            item &= "||" & options & "|||||" & vbNewLine
        End If

        If goods_exchange <> "" Then
            ' Each comma-separated exchanged item gets its own dashed line, so "A,B" prints as
            ' "Goods Exchange:", "-A", "-B" in the description column.
            item &= "||" & "Goods Exchange: ~~newline~~" & "-" & goods_exchange.Replace(",", "~~newline~~" & "-") & "|||||" & vbNewLine
        End If

        'Voucher
        If serial <> "" Then
            ' The PIN comes straight from serialno as passed in, apart from the serials gathered
            ' from the barcode table.
            item &= "||PIN: " & serial & "|||||" & vbNewLine
        End If

        If remark <> "" And WELSALIXAdmin3x.varDtlRemark = True Then
            ' CRLF is collapsed to LF first so that every break, CRLF or lone LF, becomes exactly
            ' one marker: "a" CRLF "b" LF "c" becomes "a~~newline~~b~~newline~~c".
            remark = remark.Replace(vbNewLine, vbLf)
            remark = remark.Replace(vbLf, "~~newline~~")
            item &= "||" + remark & "|||||" & vbNewLine
        End If
        '2015-09-14 print serial for item inventory
        If itemserial <> "" Then
            ' Shows the serials found in the table or fetched online, comma separated.
            item &= "||Serial : " & itemserial & "|||||" & vbNewLine
        End If

        ' The returned text may hold several rows, each ending in vbNewLine, handed back as one
        ' string.
        Return item
    End Function

    ''' <summary>
    ''' Follows the same steps as prepareReceiptString_itemDtl_7, but for a layout with the tax code
    ''' last: no|description|qty|unit|unit price|discount|price|tax code. Follow-up rows take the
    ''' form "|text||||||", so the text falls in the second of eight columns, under the description.
    ''' </summary>
    Private Function prepareReceiptString_itemDtl_8(no As String, posuuid As String, itemuuid As String, itemprice As String, unitprice As String, itemqty As String, itemcode As String, itemdesc As String, remark As String, serialno As String, discount_str As String, unitname As String, options As String, instruction As String, voucher As String, posdetailuuid As String, adminuuid As String, setid As String, tax As String, tax_code As String, dt_inventory_barcode As DataTable, serial_ctrl_online As Integer, nickname As String, goods_exchange As String) As String
        Dim item As String = ""
        Dim amtcmd As SqlClient.SqlCommand = getCmd()
        Dim no_str, item_desc_str, mfg_str, all_item_desc As String
        amtcmd.Connection.Open()
        'Total amount
        Dim inv_remark, itemserial, multiserialuuid As String
        Dim table As String = ""
        Dim serial = serialno
        Dim itemdisc As Decimal
        ' Val gives 0 for an empty or non-numeric discount, so the price below is then the plain
        ' itemprice.
        itemdisc = Val(discount_str)
        Dim varvouchertable As String
        varvouchertable = voucher
        Dim price, total_item_amount As String
        price = "" : total_item_amount = ""

        ' Only the before-discount flag on its own keeps the full itemprice; every other flag
        ' combination prints itemprice less the discount.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc = True Then 'default by the way.
            Dim total As Double = Val(itemprice) - itemdisc
            price = total.ToString(WELSALIXAdmin3x.setDecimal)
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc = True Then
            Dim total As Double = Val(itemprice)
            price = total.ToString(WELSALIXAdmin3x.setDecimal)
        Else
            Dim total As Double = Val(itemprice) - itemdisc
            price = total.ToString(WELSALIXAdmin3x.setDecimal)
        End If
        ' Total Amount befor discount and before tax
        Dim total_ As Double = Val(unitprice) * itemqty
        total_item_amount = total_.ToString(WELSALIXAdmin3x.setDecimal)
        '2015-10-05 check varDtlInvRemark
        inv_remark = ""
        If WELSALIXAdmin3x.varDtlInvRemark Then
            amtcmd.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=" + WELSALIX3x.companyid
            amtcmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            ' ExecuteScalar returns Nothing when no inventory row matches; that compares equal to
            ' "" below, so no remark row is added.
            inv_remark = amtcmd.ExecuteScalar
        End If
        'End 2015-10-05 check varDtlInvRemark
        'varvouchertable = 1 then mean inventory serial
        'varvouchertable = "" then mean voucher table serial
        itemserial = "" : multiserialuuid = ""
        Dim i As Integer
        ' Voucher lines match barcode rows by the sale's posuuid with voucher = 1, other lines by
        ' posdetailuuid; serials are joined with commas and serialuuids with "|~|".
        If varvouchertable = "1" Then
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i)("dtluuid") = posuuid And dt_inventory_barcode.Rows(i)("itemuuid") = itemuuid And dt_inventory_barcode.Rows(i)("voucher") = 1 Then 'itemuuid too 
                    If itemserial = "" Then
                        itemserial = dt_inventory_barcode.Rows(i)("serial").ToString()
                    Else
                        itemserial &= "," & dt_inventory_barcode.Rows(i)("serial").ToString()
                    End If
                    If multiserialuuid = "" Then
                        multiserialuuid = dt_inventory_barcode.Rows(i)("serialuuid").ToString()
                    Else
                        multiserialuuid &= "|~|" & dt_inventory_barcode.Rows(i)("serialuuid").ToString()
                    End If
                End If
            Next
        Else
            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                If dt_inventory_barcode.Rows(i)("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(i)("itemuuid") = itemuuid Then
                    If itemserial = "" Then
                        itemserial = dt_inventory_barcode.Rows(i)("serial").ToString()
                    Else
                        itemserial &= "," & dt_inventory_barcode.Rows(i)("serial").ToString()
                    End If
                    If multiserialuuid = "" Then
                        multiserialuuid = dt_inventory_barcode.Rows(i)("serialuuid").ToString()
                    Else
                        multiserialuuid &= "|~|" & dt_inventory_barcode.Rows(i)("serialuuid").ToString()
                    End If
                End If
            Next
        End If

        ' The online serial fetch happens only when the local table produced nothing and both the
        ' voucher-online permission and internet are true.
        If itemserial = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet Then
                If varvouchertable = "1" Then
                    itemserial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, multiserialuuid)
                Else
                    If serial_ctrl_online = 1 Then
                        itemserial = inventory3x_cls.getSerialOnline(posdetailuuid, multiserialuuid)
                    End If
                End If
            End If
        End If
        'mfg (Manufacturing code)
        mfg_str = ""
        If WELSALIXAdmin3x.varDtlMfgCode = True Then
            mfg_str = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If mfg_str <> "" Then mfg_str = "~~newline~~" & mfg_str
        End If
        'mfg

        'Sevice By 
        all_item_desc = ""
        If WELSALIXAdmin3x.varSrvcBy Then

            Dim svc_table As New DataTable
            Dim all_name As String = ""
            Dim d_row As DataRow
            Dim svc_sql As String = "select a.adminuuid, a.usercode from doc_service_by doc " &
                "left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
            Dim svc_apt = getAdp(svc_sql)
            svc_apt.SelectCommand.Parameters.AddWithValue("@posdtluuid", If(posdetailuuid, ""))
            svc_apt.Fill(svc_table)
            If svc_table.Rows.Count > 0 Then
                ' Service codes linked to this detail line are joined with commas for the
                ' description column.
                For Each d_row In svc_table.Rows
                    If all_name.ToString = "" Then
                        all_name = d_row("usercode").ToString
                    Else
                        all_name = all_name.ToString & "," & d_row("usercode").ToString
                    End If
                Next
            End If
            If all_name <> "" Then
                all_item_desc = "~~newline~~" & WELSALIXAdmin3x.varSrvcByText & " : " & all_name
            End If
        End If
        'End Sevice By

        item_desc_str = ""
        If WELSALIXAdmin3x.varDtlItemDesc And itemdesc <> "" Then
            item_desc_str = "~~newline~~" & itemdesc.Replace(vbNewLine, "~~newline~~")
        End If

        no_str = ""
        'nickname
        If WELSALIXAdmin3x.varDtlNickname Then
            If nickname <> "" Then
                nickname = "~~newline~~" & nickname
            End If
        Else
            nickname = ""
        End If
        'nickname

        item &= no & "|" +
        If(WELSALIXAdmin3x.varDtlItemCode,
           itemcode & If(options <> "" And WELSALIXAdmin3x.varItemOption And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" + options + "]", ""), Nothing) & nickname + item_desc_str & no_str & mfg_str & all_item_desc & "|" +
        itemqty & "|" + If(WELSALIXAdmin3x.varDtlUnit, unitname, "") & "|" +
        FormatNumber(Val(Val(unitprice).ToString(WELSALIXAdmin3x.setDecimal)), , , , ).ToString & "|" +
        FormatNumber(Val(itemdisc.ToString(WELSALIXAdmin3x.setDecimal)), , , , ).ToString & "|" +
        FormatNumber(Val(price), , , , ).ToString & "|" + If(WELSALIXAdmin3x.varPrintTaxCode, tax_code, "") & vbNewLine
        ' Follow-up rows carry one leading "|" and six trailing ones, keeping eight columns with
        ' the text under the description.
        If inv_remark <> "" And WELSALIXAdmin3x.varDtlInvRemark = True Then
            item &= "|INV Remark : " & inv_remark & "||||||" & vbNewLine
        End If

        If options <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine = True Then
            item &= "|" & options & "||||||" & vbNewLine
        End If

        If goods_exchange <> "" Then
            ' "A,B" prints as "Goods Exchange:", "-A", "-B", all inside the description column.
            item &= "|" & "Goods Exchange: ~~newline~~" & "-" & goods_exchange.Replace(",", "~~newline~~" & "-") & "||||||" & vbNewLine
        End If

        'Voucher
        If serial <> "" Then
            item &= "|" & "PIN: " & serial & "||||||" & vbNewLine
        End If

        If remark <> "" And WELSALIXAdmin3x.varDtlRemark = True Then
            ' CRLF becomes LF first, so each break of either kind turns into a single marker.
            remark = remark.Replace(vbNewLine, vbLf)
            remark = remark.Replace(vbLf, "~~newline~~")
            item &= "|" + remark & "||||||" & vbNewLine
        End If
        '2015-09-14 print serial for item inventory
        If itemserial <> "" Then
            ' Serials come from the barcode table or the online lookup, comma separated.
            item &= "|" & "Serial : " & itemserial & "||||||" & vbNewLine
        End If

        Return item
    End Function

End Class
