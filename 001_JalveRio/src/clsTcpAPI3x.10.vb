' Reads item pricing, option groups and serial records from the database and turns them into
' delimited strings, and handles a cash checkout. getQtyDiscount picks the quantity-tier price for
' an item. getItemOptions and getItemSerials return rows with fields joined by "~~" and records
' joined by "(^v^)". getItemuuidFromSerial resolves an active serial. pos_btnCashClick parses a
' checkout message, updates the receipt, records cash, builds a receipt string and may send it by
' SMS. Each query method opens and closes its own connection from getCmd, so no connection state
' carries between calls.
Imports System.Data
Imports System.Data.SqlClient
Imports ixlavel

Partial Public Class clsTcpAPI3x
    ''' <summary>
    ''' Fetches price rows for the item that are valid now, are at the current location or all
    ''' branches, have min_qty above zero, and match the member category or all categories. Rows are
    ''' sorted by min_qty ascending, and the loop keeps the last row the quantity reaches, so the
    ''' highest tier wins. With tiers 5 and 10 and quantity 12, tier 10 is chosen. Results come back
    ''' through the ByRef parameters.
    ''' </summary>
    Private Function getQtyDiscount(itemuuid As String, ByRef priceuuid As String, Optional memberCatuuid As String = "", Optional ByRef remark As String = "", Optional ByRef discount_amt As Double = 0, Optional ByRef discount_percent As Double = 0, Optional itemsOnXWGlb As ArrayList = Nothing, Optional itemQtyOnXW As Integer = 0) As String
        Dim dt As New DataTable
        Dim qtyToPurchase As Integer = itemQtyOnXW
        Dim AddCmd As String = ""
        ' A non-empty priceuuid from the caller limits the query to that one price row.
        If priceuuid <> "" Then AddCmd = " and itemprice.priceuuid = '" & Replace(priceuuid, "'", "''") & "' "

        Dim sqlCmd As SqlCommand = getCmd()
        sqlCmd.Connection.Open()


        ' The price column applies the discount as a percentage or a fixed amount. For price 20
        ' and discount 10, "Percentage" gives 18 and any other type gives 10. A row is valid when
        ' now falls in its effective range, when it has no range, or when now falls in its
        ' time-of-day window.
        sqlCmd.CommandText = "Select i.itemcode,i.mfgcode, i.itemuuid,case when discounttype = 'Percentage' then " & _
            "itemprice.price - (itemprice.price*COALESCE(discount, 0)/100) else itemprice.price - COALESCE(discount, 0) end as price,itemprice.locuuid,itemprice.qty,unit.unituuid,unit.unitname ," & _
            "i.tax_type,i.tax_enabled,i.tax_amount,itemprice.priceuuid,itemprice.price as oriprice " & _
            " ,CONVERT(nvarchar(50), itemprice.effective_fr, 20) as fr,CONVERT(nvarchar(50), itemprice.effective_to,20) as to2, min_qty " & _
            " From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid Left Join inventorylocation L On itemprice.locuuid = L.locuuid Left Join unit on unit.unituuid=itemprice.selling_unit" & _
            " Where itemprice.itemuuid = '" & Replace(itemuuid, "'", "''") & "' and i.companyid = " & WELSALIX3x.companyid & AddCmd & " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1 ) " & _
            "and (( CONVERT(nvarchar(50),  COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'),20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and" & _
            " CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'),20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "')or ((itemprice.effective_fr='' or itemprice.effective_fr is null) and (itemprice.effective_to='' or itemprice.effective_to is null))" & _
            " or (DATEPART(year,itemprice.effective_fr) < '2010' and DATEPART(year,itemprice.effective_to) < '2010')" & _
            " or ( CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'),20)<= '" & Date.Now.ToString("HH:mm:ss") & "' and" & _
            " CONVERT(nvarchar(50),  COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'),20) >='" & Date.Now.ToString("HH:mm:ss") & "' and itemprice.time_from is not null))  and i.pos_sequence !='-2' and min_qty > 0 and (membership_category_uuid = '" & Replace(memberCatuuid, "'", "''") & "' or allcategory = '1') and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) order by min_qty asc, fr asc;"
        Dim sqlAdp As SqlDataAdapter = getAdp(sqlCmd.CommandText)
        sqlAdp.Fill(dt)

        sqlCmd.Connection.Close()

        Dim tem_price As Double = -1
        Dim original_price As Double = -1
        Dim minqty As Integer = 0
        Dim PriceID As String = ""
        Dim amount_discount As Double = 0
        Dim percent_discount As Double = 0
        If dt.Rows.Count > 0 Then
            For Each row As DataRow In dt.Rows
                ' Because rows come in ascending min_qty order, each later qualifying row
                ' overwrites the earlier one.
                If qtyToPurchase >= Val(row("min_qty").ToString) Then
                    tem_price = row("price")
                    original_price = row("oriprice")
                    amount_discount = original_price - tem_price
                    ' For an original price of 20 and a tier price of 18, the amount is 2 and the
                    ' percent is 10. An original price of 0 makes the Double division give NaN or
                    ' Infinity instead of an error.
                    percent_discount = amount_discount / original_price * 100
                    minqty = Val(row("min_qty").ToString)
                    PriceID = row("priceuuid").ToString

                End If
            Next
        End If

        ' tem_price stays at -1 when no tier matched, so this block runs only when one did.
        If Val(tem_price) >= 0 Then
            ' In this mode the tier is written into every entry of itemsOnXWGlb that has the same
            ' itemuuid. This requires itemsOnXWGlb to be non-null, because For Each over Nothing
            ' throws. The remark is set even when no entry matches.
            If WELSALIXAdmin3x.varMinimumQtyCond Then
                For Each rw In itemsOnXWGlb
                    If Trim(rw!itemuuid.ToString()) = itemuuid Then
                        rw!price = Val(original_price).ToString("0.00")
                        rw!priceuuid = PriceID
                        priceuuid = PriceID
                        remark = "Discount for minimum quantity"
                        rw!remark = "Discount for minimum quantity"
                        rw!discount = percent_discount.ToString("0.00")
                        ' The value is formatted to two decimals and then converted back to
                        ' Double, so the outputs are rounded, for example 10.4167 becomes 10.42.
                        discount_amt = amount_discount.ToString("0.00")
                        discount_percent = percent_discount.ToString("0.00")
                    End If
                Next
                remark = "Discount for minimum quantity"
            Else
                ' Otherwise the tier applies only when the quantity is an exact multiple of
                ' min_qty. With min 5, quantity 10 leaves remainder 0 and the tier applies.
                ' Quantity 12 leaves 2, and the ByRef outputs stay as passed in.
                If minqty > 0 Then
                    Dim b As Double = qtyToPurchase Mod minqty
                    If b <> 0 Then
                        tem_price = -1
                    Else
                        priceuuid = PriceID
                        remark = "Discount for minimum quantity"
                        discount_amt = amount_discount.ToString("0.00")
                        discount_percent = percent_discount.ToString("0.00")
                    End If
                End If
            End If
        End If

        ' Returns the chosen row's undiscounted price, or "-1" when no tier matched. The price is
        ' returned even when the multiple check rejected the tier.
        Return original_price.ToString
    End Function


    ''' <summary>
    ''' Returns the item's optional groups for the current company, excluding rows with offline 3.
    ''' Each record has the form "item_groupuuid~~groupname~~price~~default". The result is an empty
    ''' string when there are none.
    ''' </summary>
    Private Function getItemOptions(itemuuid As String) As String
        Dim rtStr As String = ""
        Dim sqlCmd As SqlCommand = getCmd()
        Dim dr As SqlDataReader

        sqlCmd.Connection.Open()
        Dim qstr As String = "Select g.groupname, gi.itemuuid, gi.item_groupuuid, g.currencyid, g.price, gi.[default] From item_group_item gi Inner Join item_group g On gi.item_groupuuid = g.itemgroupuuid where gi.companyid='" & WELSALIX3x.companyid & "' and gi.itemuuid='" & Replace(itemuuid, "'", "''") & "' and gi.optional=1 and (gi.offline!=3 or gi.offline is null);"
        ' The query text goes through tsql_mysql.t_my_select before it is executed.
        qstr = tsql_mysql.t_my_select(qstr)
        sqlCmd.CommandText = qstr
        dr = sqlCmd.ExecuteReader

        While dr.Read
            If rtStr = "" Then
                rtStr = dr("item_groupuuid") & "~~" & dr("groupname") & "~~" & dr("price") & "~~" & dr("default")
            Else
                rtStr &= "(^v^)" & dr("item_groupuuid") & "~~" & dr("groupname") & "~~" & dr("price") & "~~" & dr("default")
            End If
        End While

        dr.Close()
        sqlCmd.Connection.Close()

        Return rtStr
    End Function


    ''' <summary>
    ''' Returns every barcode serial of the item for the current company, whatever its status, as
    ''' "serialuuid~~serial~~status" records joined by "(^v^)".
    ''' </summary>
    Private Function getItemSerials(itemuuid As String) As String
        Dim itemSerials As String = ""
        Dim sqlCmd As SqlCommand = getCmd()
        Dim sqlDR As SqlDataReader

        sqlCmd.Connection.Open()

        itemSerials = "SELECT serialuuid, serial, [status] FROM inventory_barcode WHERE companyid = '" & WELSALIX3x.companyid & "' AND itemuuid = '" & Replace(itemuuid, "'", "''") & "'"
        itemSerials = tsql_mysql.t_my_select(itemSerials)
        sqlCmd.CommandText = itemSerials
        sqlDR = sqlCmd.ExecuteReader

        Dim rtstr As String = ""
        While sqlDR.Read
            If rtstr = "" Then
                rtstr = sqlDR!serialuuid & "~~" & sqlDR!serial & "~~" & sqlDR!status
            Else
                rtstr = rtstr & "(^v^)" & sqlDR!serialuuid & "~~" & sqlDR!serial & "~~" & sqlDR!status
            End If
        End While

        sqlDR.Close()

        sqlCmd.Connection.Close()

        Return rtstr
    End Function

    ''' <summary>
    ''' Always returns four "~~"-separated fields: itemuuid, serial, serialuuid and an error
    ''' message. An empty serial gives all-empty fields.
    ''' </summary>
    Public Function getItemuuidFromSerial(serial As String) As String
        Dim itemuuid As String = ""
        Dim returnSerial As String = ""
        Dim serialuuid As String = ""
        Dim errmsg As String = ""
        If serial <> "" Then
            Dim sql As String = ""
            sql = "select itemuuid, serial, serialuuid from inventory_barcode where serial = '" & Replace(serial, "'", "''") & "' and status='active';"
            Dim serialdt As New DataTable
            Dim adp As SqlDataAdapter = getAdp(sql)
            adp.Fill(serialdt)
            If serialdt.Rows.Count > 0 Then
                ' Only the first matching active row is used.
                itemuuid = serialdt(0)("itemuuid")
                returnSerial = serialdt(0)("serial")
                serialuuid = serialdt(0)("serialuuid")
            Else
                ' For an unknown serial, a top message box closes itself after 1300 ms. errmsg
                ' tells a serial found on a POS record, with its receipt number, apart from an
                ' invalid one.
                Dim frm As New frmTopMsgBox
                frm.Label1.Visible = True
                frm.Timer_autooff.Interval = 1300
                frm.Timer_autooff.Enabled = True
                Dim posuuid As String = inventory3x_cls.getPOSuuidviaSerial(serial)
                If posuuid <> "" Then
                    Dim receiptNO As String = runningReceipt3x.getReceiptNOviaPOSDetailUUID(posuuid)
                    errmsg = "Serial sold in receipt " & receiptNO & "."
                Else
                    errmsg = "Invalid serial."
                End If
                frm.ShowDialog()
            End If
        End If

        returnSerial = itemuuid & "~~" & returnSerial & "~~" & serialuuid & "~~" & errmsg
        Return returnSerial
    End Function

    ''' <summary>
    ''' msg holds a header and an item list separated by "(^h^)". The header fields, split by "~~",
    ''' are read by position from 0 to 11, and field 20 is optional. Non-numeric pax, cash or total
    ''' fields make CInt or CDbl throw. A message without "(^h^)" fails at msgArr(1). The returned
    ''' string comes from prepareReceipt80Layout, or is a base64 JPEG when a custom layout is used.
    ''' </summary>
    Public Function pos_btnCashClick(msg As String) As String
        ' ismscls is rebuilt on each call from the current admin settings and is used for the SMS
        ' step at the end.
        ismscls = New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, WELSALIXAdmin3x.varARKey, WELSALIXAdmin3x.varSMSheader)
        Dim msgArr() As String = Split(msg, "(^h^)")
        Dim itemArr() As String = Split(msgArr(1), "(^v^)")
        Dim data() As String

        ' This replaces the plain Split result, so the item list comes from splitToItemArr.
        itemArr = splitToItemArr(msgArr(1))
        data = Split(msgArr(0), "~~")

        Dim userID As String = data(0)
        Dim pricelevelStr As String = data(1)
        Dim custID As String = data(2)
        If custID = "" Then custID = WELSALIX3x.currentAdminID

        Dim user_receipt_layout As String = data(3)
        Dim posuuid As String = data(4)
        Dim currency As String = data(5)
        Dim toPrint As String = data(6)
        Dim pax As Integer = CInt(data(7))
        Dim tablename As String = data(8)
        Dim dblCash As Double = CDbl(data(9))
        Dim tot_amount_to_pay As Double = CDbl(data(10))
        Dim posstatus As String = data(11)

        Dim previous_balance As Double = 0
        ' Older messages with fewer than 21 fields keep a previous balance of 0.
        If data.GetLength(0) >= 21 Then
            previous_balance = Val(data(20))
        End If


        ' Marks the payment as type 1, Cash. The petty-cash step below checks this type.
        Dim payment_method As clsReceipt3x.recptPayment = Nothing
        payment_method.payment_type = 1
        payment_method.payment_type_name = "Cash"

        Dim itemTags(itemArr.Count - 1) As item_tag
        ' Builds a quoted, comma-separated list of item ids so that all tags come from a single
        ' getItemTagAll call. The tags are then matched back to each item's position by itemuuid.
        ' An item with no tag keeps its default value.
        Dim itemuuidList As String = ""
        For idx As Integer = 0 To itemArr.Count - 1
            Dim itemData() As String = Split(itemArr(idx), "~~")
            Dim itemuuid As String = itemData(0)
            If itemuuidList = "" Then
                itemuuidList = "'" & Replace(itemuuid, "'", "''") & "'"
            Else
                itemuuidList = itemuuidList & ",'" & Replace(itemuuid, "'", "''") & "'"
            End If
        Next

        Dim allTags() As item_tag = invItem_dll.getItemTagAll(itemuuidList, False, "", False, "")
        For idx As Integer = 0 To itemArr.Count - 1
            Dim itemData() As String = Split(itemArr(idx), "~~")
            Dim itemuuid As String = itemData(0)
            For Each tag As item_tag In allTags
                If tag.itemuuid = itemuuid Then
                    itemTags(idx) = tag
                    Exit For
                End If
            Next
        Next

        ' The receipt is updated only for a known posuuid. The service charge string is computed
        ' only when posstatus is "1".
        If posuuid <> "" Then
            Dim defaultDate As Date
            Date.TryParse("2000-1-1", defaultDate)
            Dim srvcStr As String = "0"
            If posstatus = "1" Then
                srvcStr = srvc_string(WELSALIX3x.getOverallsrvc_enabled(), WELSALIX3x.getOverallsrvc_txt(), WELSALIXAdmin3x.varSrvcEnabled, WELSALIXAdmin3x.varSrvcOnline, WELSALIXAdmin3x.varSrvcAmount, WELSALIXAdmin3x.varSrvcType)
            Else
                srvcStr = "0"
            End If
            Dim itemDS As DataSet = itemarr_to_dataset(itemArr, itemTags)
            runningReceipt3x.updateReceipt(currency, itemDS, posuuid, itemArr, itemTags, dblCash, "", "", previous_balance, userID, payment_method, 0, custID, _
                If(pricelevelStr <> "", pricelevelStr, Nothing), "", defaultDate, defaultDate, defaultDate, srvcStr, user_receipt_layout, toPrint, True, _
                Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, _
                "", "", 0, 0, 0, Nothing, False, "", 0, 0, 0, 0, 0)
        End If

        ' Records the change given, for example cash 50 against a total of 42.30 records 7.70.
        ' This step runs whether or not posuuid was empty.
        If payment_method.payment_type = 1 And Val(dblCash) > 0 Then
            pos_cls.insertpettycash(dblCash - tot_amount_to_pay, posuuid, currency, userID, True)
        End If

        ' All six receipt sections are turned on.
        Dim rcptContent As clsReportPrinter3x.receiptContent
        rcptContent.Logo = True
        rcptContent.Header = True
        rcptContent.TransInfo = True
        rcptContent.ItemDetails = True
        rcptContent.PaymentInfo = True
        rcptContent.Footer = True
        Dim receiptPL As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim base64Str As String = ""
        base64Str = receiptPL.prepareReceipt80Layout(posuuid, rcptContent, False, False)

        ' "Custom Layout" means the custom 80 layout file is loaded, bound to this posuuid and
        ' exported as a JPEG to a fixed file under SettingLoc, which each call overwrites. The
        ' file is then read back and encoded as base64. If no bytes are read, the string "Custom
        ' Layout" is returned as it is.
        If base64Str = "Custom Layout" Then
            Dim locrptClsDB As New clsReportDB
            Dim xr As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayout80, True)
            locrptClsDB.setReportDataSource(xr, " and p.posuuid = '" & Replace(posuuid, "'", "''") & "'", "", Nothing, "")
            Dim imgExportOptions As New DevExpress.XtraPrinting.ImageExportOptions()
            imgExportOptions.Format = System.Drawing.Imaging.ImageFormat.Jpeg
            xr.ExportToImage(SettingLoc & "\xpresswaiter_printpreview.jpg", imgExportOptions)
            Dim pic = SettingLoc & "\xpresswaiter_printpreview.jpg"
            Dim imgByteArray As Byte() = Nothing
            imgByteArray = ConvertImageFiletoBytes(pic)
            Dim imgBase64Str As String = ""

            If imgByteArray IsNot Nothing Then
                imgBase64Str = System.Convert.ToBase64String(imgByteArray, 0, imgByteArray.Length)
            End If

            If imgBase64Str <> "" Then base64Str = imgBase64Str

        End If


        ' The receipt is sent by SMS when the receipt type setting is "SMS" or "Both".
        If WELSALIXAdmin3x.varPrintReceiptType = "SMS" Or WELSALIXAdmin3x.varPrintReceiptType = "Both" Then
            ismscls.sendReceiptBySMS(posuuid, userID, WELSALIXAdmin3x.variSMSUserAgreement, "")
        End If

        Return base64Str
    End Function


End Class
