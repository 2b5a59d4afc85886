' Adjusts point-of-sale line prices for selected options, finishes a split payment with cash,
' routes receipts and category tickets to extra printers, and stores and totals third-party
' vouchers per sale. The price helpers work on the form's in-memory tables (POStbl, POStblOption,
' POStblSet), while the voucher and category helpers open their own SQL command. Printer helpers
' read semicolon-separated setting lists whose entries use "~" between fields, and resolve each
' entry's first field to PrinterSettings. addOptionPrice_tbl and subtractOptionPrice_tbl are
' mirror images, so they must be called in matched pairs over unchanged option tables.
Imports WELSALIX
Imports DevExpress.XtraEditors
Imports JalveRio.BMOSQL.clsDBQuery
Imports JalveRio.WELSALIX
Imports System.Data.SqlClient
Imports DevExpress.XtraTreeList.Nodes
Imports Tamir.SharpSsh.jsch
Imports System.Drawing.Printing
Imports JalveRio.WELSALIX.clsCurrency
Partial Public Class clsPOS

    ''' <summary>
    ''' Folds option prices into each line's unit price and recalculates its amount; rowHandle -1
    ''' processes every row, any other value only that row index. Each call adds again, so calling
    ''' it twice on the same row counts the options twice. Any exception ends the work silently, and
    ''' rows already processed keep their new prices.
    ''' </summary>
    Public Sub addOptionPrice_tbl(Optional rowHandle As Integer = -1)
        Try
            For rh As Integer = 0 To frmPOS25x.POStbl.Rows.Count - 1
                ' Uses Or rather than OrElse, so both sides are evaluated; with rowHandle -1 every
                ' row passes.
                If rowHandle = -1 Or rh = rowHandle Then
                    Dim rw As DataRow = frmPOS25x.POStbl.Rows(rh)
                    Dim optionPrice As Double = 0

                    For opt As Integer = 0 To frmPOS25x.POStblOption.Rows.Count - 1
                        Dim rwOpt As DataRow = frmPOS25x.POStblOption.Rows(opt)
                        ' Direct options are linked to a line by matching docuuid to the line's
                        ' posdetailuuid.
                        If rw("posdetailuuid") = rwOpt("docuuid") Then
                            optionPrice += rwOpt("option_price")
                        End If
                    Next

                    ' Set sub-items are linked through parent_dtluuid. Each holds several option
                    ' ids joined by "|~|", and each id is priced through getOptionPrice.
                    For a As Integer = 0 To frmPOS25x.POStblSet.Rows.Count - 1
                        Dim rwSub As DataRow = frmPOS25x.POStblSet.Rows(a)
                        If rwSub.Item("parent_dtluuid").ToString = rw("posdetailuuid") Then
                            Dim b() As String
                            b = Split(rwSub.Item("optionuuid"), "|~|")
                            For Each str As String In b
                                optionPrice += WELSALIX3x.getOptionPrice(str)
                            Next
                        End If
                    Next
                    ' Example: price 10, a direct option of 2, and set options of 1 and 0.5 with
                    ' qty 3 give price 13.5 and amount 40.5.
                    rw("price") += optionPrice
                    rw("amount") = rw("price") * rw("qty")
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Removes the same option total that addOptionPrice_tbl adds, for every row, and recomputes
    ''' amount = price * qty. It restores the original price only if the option and set tables have
    ''' not changed since the add. Unlike the add, it has no error handling, so exceptions reach the
    ''' caller.
    ''' </summary>
    Public Sub subtractOptionPrice_tbl()
        For rh As Integer = 0 To getPOSfrm.POStbl.Rows.Count - 1
            Dim rw As DataRow = frmPOS25x.POStbl.Rows(rh)
            Dim optionPrice As Double = 0

            For opt As Integer = 0 To frmPOS25x.POStblOption.Rows.Count - 1
                Dim rwOpt As DataRow = frmPOS25x.POStblOption.Rows(opt)
                If rw("posdetailuuid") = rwOpt("docuuid") Then
                    optionPrice += rwOpt("option_price")
                End If
            Next

            For a As Integer = 0 To frmPOS25x.POStblSet.Rows.Count - 1
                Dim rwSub As DataRow = frmPOS25x.POStblSet.Rows(a)
                If rwSub.Item("parent_dtluuid").ToString = rw("posdetailuuid") Then
                    Dim b() As String
                    b = Split(rwSub.Item("optionuuid"), "|~|")
                    For Each str As String In b
                        optionPrice += WELSALIX3x.getOptionPrice(str)
                    Next
                End If
            Next
            rw("price") -= optionPrice
            rw("amount") = rw("price") * rw("qty")
        Next
    End Sub

    ''' <summary>
    ''' Pays the remaining balance in cash once other tenders are in place. It saves the order,
    ''' reloads the sale, selects the Cash payment type and fills the receipt fields. It then
    ''' returns whatever pos_btnCashClick returns.
    ''' </summary>
    Function completeOtherPaymentBalanceWithCash(Optional tenderedCash As Double = 0) As String
        Dim prmtr As String = pos_btnOrderClick(frmPOS25x.POSds, True, True, False, 0)
        ' The offline voucher, third-party voucher and bank charge tables are cleared before
        ' populatePOS reloads the sale, so only what is stored for posuuid is shown afterwards.
        cvoucheroffline.Rows.Clear()
        thirdPartyVoucher.Rows.Clear()
        ccBankCharges.Rows.Clear()
        populatePOS(frmPOS25x.posReceipt.posuuid, True, "", False)

        ' Focusing the Cash node sets the payment type that pos_btnCashClick acts on. If no node
        ' reads "Cash", the focus stays where it was.
        For Each node As TreeListNode In frmPayment3x.treePaymentType.Nodes
            Dim objPay As Object = node.GetValue("PaymentType")
            Dim paymentType As String = objPay.ToString

            If paymentType = "Cash" Then
                frmPayment3x.treePaymentType.FocusedNode = node
                Exit For
            End If
        Next

        frmPOS25x.posReceipt.receiptno = frmPOS25x.txtReceiptNo.Text
        frmPOS25x.posReceipt.tendered = tenderedCash
        ' Change is the tendered cash minus the balance shown on screen. For example, 50 tendered
        ' against a balance of 42.3 gives 7.7. Val reads non-numeric text as 0.
        frmPOS25x.posReceipt.change = tenderedCash - Val(frmPOS25x.txtFront_Balance.Text)
        Return pos_btnCashClick(frmPOS25x.POSds, False, False, False, False, "")
    End Function

    ''' <summary>
    ''' Finds how many copies of a category ticket go to a given printer. An entry applies when its
    ''' text contains the category id anywhere and its first field resolves to a printer with the
    ''' same name. Its third field is the copy count.
    ''' </summary>
    Public Function getCategoryPrintCopy(categoryuuid As String, printerName As String) As Integer
        Dim copy As Integer = 0
        Dim rpset As String = WELSALIXAdmin3x.varMorePrintersSettingList

        Dim tmpPrinter() As String = rpset.Split(";")
        Dim listSize As Integer = 1

        For Each item As String In tmpPrinter
            If item <> "" Then
                ' This is a plain substring test on the whole entry, not a match on one field.
                If item.Contains(categoryuuid) Then
                    Dim settingArr() As String = item.Split("~")
                    Dim printerSet As PrinterSettings = WELSALIXAdmin3x.getMorePrinterSetting(settingArr(0))

                    If printerSet.PrinterName = printerName Then
                        ' When several entries match, the last one in the list wins. The string is
                        ' converted implicitly to Integer, so a non-numeric field throws.
                        copy = settingArr(2)
                    End If
                End If
            End If
        Next

        ' A missing match, or an entry whose count is 0, falls back to the global category copy
        ' count.
        If copy = 0 Then copy = WELSALIXAdmin3x.varCategoryPrintCopy
        Return copy
    End Function

    ''' <summary>
    ''' Prints the sale on each extra receipt printer enabled for this receipt type. Entry fields
    ''' are: printer key, copy count, order flag, cash flag, and an optional fifth layout field.
    ''' Entries without the fifth field use the 80mm layout. totalCopies is passed ByVal, so the
    ''' increments below only affect later copies within this call.
    ''' </summary>
    Public Sub getMoreReceiptPrinters(posuuid As String, dummy As Boolean, receiptType As String, totalCopies As Integer)
        Dim rveiptset As String = WELSALIXAdmin3x.varMoreReceiptPrintersSettingList
        Dim itemArr() As String = rveiptset.Split(";")
        For Each item As String In itemArr
            If item <> "" Then
                Dim tmpArr() As String = item.Split("~")
                Dim A4Layout As String = ""
                If tmpArr.Count = 5 Then
                    A4Layout = tmpArr(4)
                Else
                    A4Layout = "80mm"
                End If

                ' The order flag is checked first. An entry with both flags set only reaches the
                ' cash branch when receiptType is not "order".
                If tmpArr(2) = "1" And receiptType = "order" Then
                    Dim rptSetting As PrinterSettings = WELSALIXAdmin3x.getMorePrinterSetting(tmpArr(0))
                    If Val(tmpArr(1)) > 0 Then
                        ' Val of the copy field sets the number of copies; "2" prints two, and a
                        ' blank or non-numeric field prints none.
                        For a As Double = 0 To Val(tmpArr(1)) - 1
                            If A4Layout = "A4" Then
                                Dim rp As New clsReportPrinter3x(rptSetting)
                                Dim dataToPrint As String = ""
                                dataToPrint = rp.prepareReceiptA4layout(posuuid, dummy)
                                If dataToPrint <> "" Then
                                    ' The "Custom Layout" marker switches printing to a report
                                    ' file, filtered to this sale, with single quotes in posuuid
                                    ' doubled for the SQL text.
                                    If dataToPrint = "Custom Layout" Then
                                        Dim rptdb As clsReportDB = New clsReportDB
                                        Dim rpt As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayoutA4, True)
                                        rptdb.setReportDataSource(rpt, " and p.posuuid = '" & Replace(posuuid, "'", "''") & "'", "", Nothing, "")
                                        Dim printtool As New DevExpress.XtraReports.UI.ReportPrintTool(rpt)
                                        printtool.Print(WELSALIXAdmin3x.getMorePrinterSetting(tmpArr(0)).PrinterName)
                                    Else
                                        rp.g_dataToPrint = dataToPrint
                                        rp.print()
                                    End If
                                End If
                            Else
                                Dim rcpt As New clsReportPrinter3x.receiptContent
                                rcpt.Logo = WELSALIXAdmin3x.varUseLogo
                                rcpt.Header = True
                                rcpt.TransInfo = True
                                rcpt.ItemDetails = True
                                rcpt.PaymentInfo = True
                                rcpt.Footer = True

                                Dim rp As New clsReportPrinter3x(rptSetting)
                                Dim limitReprint As Boolean = False
                                ' Reprint limiting applies only when the setting is on, the sale
                                ' is known and totalCopies is above 1. If the caller passes 1, the
                                ' first copy is not limited. The count then becomes 2, so the
                                ' second copy is limited.
                                If WELSALIXAdmin3x.varLimitReceiptReprint And posuuid <> "" And totalCopies > 1 Then
                                    limitReprint = True
                                End If
                                Dim dataToPrint As String = ""
                                dataToPrint = rp.prepareReceipt80Layout(posuuid, rcpt, dummy, limitReprint)
                                If dataToPrint <> "" Then
                                    ' The count rises only when the layout produced output, so
                                    ' empty results do not move later copies into the limited
                                    ' path.
                                    totalCopies = totalCopies + 1
                                    If limitReprint Then
                                        Dim copyP As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)
                                        ' The reprint is recorded only while the stored count is
                                        ' below the configured limit, so the count stops at that
                                        ' limit.
                                        If copyP < WELSALIXAdmin3x.varLimitReceiptReprintCopy Then
                                            reportprinter_dll.recordReceiptReprintCopy(posuuid)
                                        End If
                                    End If

                                    If dataToPrint = "Custom Layout" Then
                                        Dim rptdb As clsReportDB = New clsReportDB
                                        Dim rpt As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayout80, True)
                                        rptdb.setReportDataSource(rpt, " and p.posuuid = '" & Replace(posuuid, "'", "''") & "'", "", Nothing, "")
                                        Dim printtool As New DevExpress.XtraReports.UI.ReportPrintTool(rpt)
                                        printtool.Print(WELSALIXAdmin3x.getMorePrinterSetting(tmpArr(0)).PrinterName)
                                    Else
                                        rp.g_dataToPrint = dataToPrint
                                        rp.print()
                                    End If
                                End If
                            End If
                        Next
                    End If
                ElseIf tmpArr(3) = "1" And receiptType = "cash" Then
                    Dim rptSetting As PrinterSettings = WELSALIXAdmin3x.getMorePrinterSetting(tmpArr(0))
                    If Val(tmpArr(1)) > 0 Then
                        For a As Double = 0 To Val(tmpArr(1)) - 1
                            If A4Layout = "A4" Then
                                Dim rp As New clsReportPrinter3x(rptSetting)
                                Dim dataToPrint As String = ""
                                dataToPrint = rp.prepareReceiptA4layout(posuuid, dummy)
                                If dataToPrint <> "" Then
                                    If dataToPrint = "Custom Layout" Then
                                        Dim rptdb As clsReportDB = New clsReportDB
                                        Dim rpt As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayoutA4, True)
                                        rptdb.setReportDataSource(rpt, " and p.posuuid = '" & Replace(posuuid, "'", "''") & "'", "", Nothing, "")
                                        Dim printtool As New DevExpress.XtraReports.UI.ReportPrintTool(rpt)
                                        printtool.Print(WELSALIXAdmin3x.getMorePrinterSetting(tmpArr(0)).PrinterName)
                                    Else
                                        rp.g_dataToPrint = dataToPrint
                                        rp.print()
                                    End If
                                End If
                            Else
                                Dim rcpt As New clsReportPrinter3x.receiptContent
                                rcpt.Logo = WELSALIXAdmin3x.varUseLogo
                                rcpt.Header = True
                                rcpt.TransInfo = True
                                rcpt.ItemDetails = True
                                rcpt.PaymentInfo = True
                                rcpt.Footer = True

                                Dim rp As New clsReportPrinter3x(rptSetting)

                                Dim limitReprint As Boolean = False
                                ' Same rule as the order branch: copies after the first one
                                ' printed in this call count as reprints when the caller passes at
                                ' least 1.
                                If WELSALIXAdmin3x.varLimitReceiptReprint And posuuid <> "" And totalCopies > 1 Then
                                    limitReprint = True
                                End If
                                Dim dataToPrint As String = ""
                                dataToPrint = rp.prepareReceipt80Layout(posuuid, rcpt, dummy, limitReprint)
                                If dataToPrint <> "" Then
                                    totalCopies = totalCopies + 1
                                    If limitReprint Then
                                        Dim copyP As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)
                                        If copyP < WELSALIXAdmin3x.varLimitReceiptReprintCopy Then
                                            reportprinter_dll.recordReceiptReprintCopy(posuuid)
                                        End If
                                    End If

                                    If dataToPrint = "Custom Layout" Then
                                        Dim rptdb As clsReportDB = New clsReportDB
                                        Dim rpt As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayout80, True)
                                        rptdb.setReportDataSource(rpt, " and p.posuuid = '" & Replace(posuuid, "'", "''") & "'", "", Nothing, "")
                                        Dim printtool As New DevExpress.XtraReports.UI.ReportPrintTool(rpt)
                                        printtool.Print(WELSALIXAdmin3x.getMorePrinterSetting(tmpArr(0)).PrinterName)
                                    Else
                                        rp.g_dataToPrint = dataToPrint
                                        rp.print()
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Replaces the stored third-party vouchers of a sale with the rows of dt. Existing rows are
    ''' soft-deleted by setting offline to '3', and each new row is inserted with a fresh GUID and
    ''' offline '1'. dt must have voucher, value, type and remark columns. A null posuuid is sent as
    ''' an empty string.
    ''' </summary>
    Public Sub save3rdPartyVoucher(posuuid As String, dt As DataTable)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim str As String = ""

        ' This marks the old rows rather than deleting them, and load3rdPartyVoucher skips rows
        ' marked '3'. Running this before the inserts keeps the new rows visible.
        str = "update pos_payment_3voucher set offline = '3' where posuuid = @posuuid;"
        cmd.CommandText = str
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        cmd.ExecuteNonQuery()

        For Each r As DataRow In dt.Rows
            Dim uuid As String = Guid.NewGuid.ToString
            str = "insert into pos_payment_3voucher(cpvoucheruuid, companyid, posuuid, cvoucherno, cvouchervalue, cvouchertype, cvoucherremark, offline) " &
                "values(@uuid, @companyid, @posuuid, @voucher, @value, @type, @remark, '1');"

            cmd.CommandText = str
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@uuid", uuid)
            cmd.Parameters.AddWithValue("@companyid", "" & WELSALIX3x.companyid)
            cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
            cmd.Parameters.AddWithValue("@voucher", r("voucher").ToString)
            cmd.Parameters.AddWithValue("@value", r("value").ToString)
            cmd.Parameters.AddWithValue("@type", r("type").ToString)
            cmd.Parameters.AddWithValue("@remark", r("remark").ToString)
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Appends the sale's active vouchers to the caller's table and returns their total discount.
    ''' Rows with offline NULL or other than '3' are included. The table gains its five columns only
    ''' when it has none, and rows are added without clearing existing ones.
    ''' </summary>
    Public Function load3rdPartyVoucher(ByRef thirdPartyVoucher As DataTable, posuuid As String, grandTtl As Double) As Double
        If thirdPartyVoucher.Columns.Count = 0 Then
            ' Rows are added from arrays by position, so the column order must stay in step with
            ' the select list below. cpvoucheruuid fills the cvoucheruuid column.
            thirdPartyVoucher.Columns.Add("voucher")
            thirdPartyVoucher.Columns.Add("cvoucheruuid")
            thirdPartyVoucher.Columns.Add("value")
            thirdPartyVoucher.Columns.Add("type")
            thirdPartyVoucher.Columns.Add("remark")
        End If

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim str As String = ""

        str = "select cvoucherno, cpvoucheruuid, cvouchervalue, cvouchertype, cvoucherremark from pos_payment_3voucher ppc" &
            " where posuuid = @posuuid and (ppc.offline != '3' or ppc.offline is null);"

        cmd.CommandText = str
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim cmdReader As SqlDataReader = cmd.ExecuteReader()
        Dim amt As Double = 0
        While cmdReader.Read

            Dim voucher() As String = {cmdReader("cvoucherno").ToString, cmdReader("cpvoucheruuid").ToString, cmdReader("cvouchervalue").ToString, cmdReader("cvouchertype").ToString, cmdReader("cvoucherremark").ToString}
            thirdPartyVoucher.Rows.Add(voucher)
            ' Example: with a grand total of 200, a 10 "Percentage" voucher and a fixed 15 voucher
            ' add 20 + 15 = 35. Any type other than "Percentage" counts as a fixed amount.
            If cmdReader("cvouchertype").ToString = "Percentage" Then
                amt += Val(grandTtl) * (Val(cmdReader("cvouchervalue").ToString) / 100)
            Else
                amt += Val(cmdReader("cvouchervalue").ToString)
            End If
        End While
        cmdReader.Close()

        cmd.Connection.Close()

        Return amt
    End Function
    ''' <summary>
    ''' Recomputes the voucher total from rows already in the table, without touching the database.
    ''' It uses the same percentage and fixed-amount rules as load3rdPartyVoucher. An empty table
    ''' gets its columns and returns 0.
    ''' </summary>
    Public Function calc3rdPartyVoucher(ByRef thirdPartyVoucher As DataTable, grandTtl As Double) As Double
        If thirdPartyVoucher.Columns.Count = 0 Then
            thirdPartyVoucher.Columns.Add("voucher")
            thirdPartyVoucher.Columns.Add("cvoucheruuid")
            thirdPartyVoucher.Columns.Add("value")
            thirdPartyVoucher.Columns.Add("type")
            thirdPartyVoucher.Columns.Add("remark")
        End If


        Dim amt As Double = 0
        For Each rw As Object In thirdPartyVoucher.Rows
            If rw("type").ToString = "Percentage" Then
                amt += Val(grandTtl) * (Val(rw("value").ToString) / 100)
            Else
                amt += Val(rw("value").ToString)
            End If
        Next
        Return amt
    End Function

    ''' <summary>
    ''' Reads every category_display row for the company whose uuid_all contains the root of the
    ''' given category. Each comma-separated path is turned into cumulative prefixes such as "A",
    ''' "A,B", "A,B,C", which are used as dictionary keys. Because of the LIKE pattern, ids that
    ''' merely contain the root id also match.
    ''' </summary>
    Public Sub setCategoryItemCount(categoryuuid As String)
        Dim str As String
        Dim dictItemCount As New Dictionary(Of String, Integer)
        Dim rootCategory As String = category_dll.getRootCategory(categoryuuid)

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        str = "Select uuid_all, category_uuid From category_display i Where i.uuid_all like '%' + @category + '%' and i.companyid=@companyid"
        cmd.CommandText = str
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@category", If(rootCategory, ""))
        cmd.Parameters.AddWithValue("@companyid", "" & WELSALIX3x.companyid)
        Dim cmdReader As SqlDataReader = cmd.ExecuteReader()
        Dim count As Integer = 0
        While cmdReader.Read

            Dim uuid_all As String = cmdReader("uuid_all").ToString

            Dim itemArr() As String = Split(uuid_all, ",", -1)

            Dim catCommaPath As String = ""
            For Each categoryPath As String In itemArr
                If catCommaPath = "" Then
                    catCommaPath = categoryPath
                Else
                    catCommaPath = catCommaPath & "," & categoryPath
                End If

                Dim itemCount As Integer = 0
                Dim catCount As Integer = 0
                ' A prefix already seen replaces the running count with its stored value. A new
                ' prefix is stored with the current running count.
                If Not dictItemCount.TryGetValue(catCommaPath, catCount) Then
                    If categoryPath <> "" Then
                        count += itemCount
                    End If

                    dictItemCount.Add(catCommaPath, count)
                Else
                    count = catCount
                End If
            Next

        End While
        cmdReader.Close()

        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Reports whether any item sits in the given category or below it, returning 0 or 100 rather
    ''' than an exact count. After the first positive count is found, every later row also ends at
    ''' 100.
    ''' </summary>
    Public Function getCategoryItemCount(categoryuuid As String) As Integer
        Dim str As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        str = "Select uuid_all, category_uuid From category_display i Where i.uuid_all like '%' + @category + '%' and i.companyid=@companyid"
        cmd.CommandText = str
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@category", If(categoryuuid, ""))
        cmd.Parameters.AddWithValue("@companyid", "" & WELSALIX3x.companyid)
        Dim cmdReader As SqlDataReader = cmd.ExecuteReader()
        Dim count As Integer = 0
        Dim dictItemCount As New Dictionary(Of String, Integer)
        While cmdReader.Read
            Dim uuid_all As String = cmdReader("uuid_all").ToString
            ' The path is cut to start at this category. For example, "R,C,D" with category C
            ' becomes "C,D". This assumes the id appears in the path.
            uuid_all = uuid_all.Substring(uuid_all.IndexOf(categoryuuid))
            Dim haveMore As Boolean = uuid_all.Contains(",")
            If haveMore Then
                ' When deeper levels exist, the category itself is removed. "C,D" becomes ",D",
                ' which splits into "" and "D", so only descendants are counted. A path ending at
                ' C stays "C" and counts C's own items.
                uuid_all = uuid_all.Replace(categoryuuid, "")
            End If
            Dim itemArr() As String = Split(uuid_all, ",", -1)

            Dim catCommaPath As String = ""
            For Each categoryPath As String In itemArr
                If catCommaPath = "" Then
                    catCommaPath = categoryPath
                Else
                    catCommaPath = catCommaPath & "," & categoryPath
                End If

                Dim itemCount As Integer = 0
                Dim catCount As Integer = 0
                If Not dictItemCount.TryGetValue(catCommaPath, catCount) Then
                    itemCount = 0

                    If categoryPath <> "" Then
                        ' itemCount is added to count right after this call, so the call is relied
                        ' on to fill it through its last argument.
                        pos_cls.populateItemBtn(categoryPath, "", False, "", False, False, Nothing, False, itemCount)

                        count = count + itemCount
                    End If
                Else
                    count = catCount
                End If

                ' The first positive count is saturated to 100 and the rest of this path is
                ' skipped, but the remaining rows are still read.
                If count > 0 Then
                    count = 100
                    Exit For
                End If
            Next

        End While

        cmdReader.Close()
        cmd.Connection.Close()

        Return count
    End Function

End Class
