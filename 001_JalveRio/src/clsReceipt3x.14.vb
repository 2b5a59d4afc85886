' Records what voiding a receipt does to customer prepaid credit and to affiliate points, and
' serves several receipt lookups for the point-of-sale class. Voiding adds ledger rows: negative
' prepaid lines are credited back, and the standard value of sold lines is taken off the
' customer's balance. Redeemed points get negative rows that offset them. Other methods log
' progress status rows, build a payment history table, print an order sticker through the
' class-level peekableReader and printDoc fields, pick extra printers per category from a setting
' list split on ';' and '~', and work out item costs. Most database methods open a command from
' getCmd, run all their statements on that one connection, and close it at the end.
Imports System.Data.SqlClient
Imports ixlavel
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions
Imports System.Web

Partial Public Class clsReceipt3x

    ''' <summary>
    ''' Gives credit back for prepaid lines sold at a negative price on the given receipt. Each such
    ''' line with a customer adds a cust_credit_trans row for the absolute price and raises the
    ''' customer's credit_balance_decimal by the same amount. For example, a line price of -50 is
    ''' written as price and credit 50, and the balance grows by 50.
    ''' </summary>
    Public Sub refundVoidedReceiptPrepaidCredit(ByVal posuuid As String)
        Dim itemDt As New DataTable
        Dim itemRw As DataRow
        Dim sql As String
        Dim cmd As SqlCommand = getCmd()
        Dim adp As SqlDataAdapter

        cmd.Connection.Open()

        Dim prepaidItemuuid As String
        prepaidItemuuid = WELSALIX3x.getConfigPara("PREPAID_ITEM")

        sql = ""
        ' The item filter sits in the WHERE clause on the left-joined posdetail, so only receipts
        ' that really have a line for the configured prepaid item return rows.
        sql = "select p.customeruuid, pd.itemuuid, i.standard_price, pd.price from pos p left join posdetail pd on pd.posuuid = p.posuuid left join inventoryitem i on i.itemuuid = pd.itemuuid where p.posuuid = @posuuid and pd.itemuuid = @itemuuid;"
        adp = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@itemuuid", If(prepaidItemuuid, ""))
        adp.Fill(itemDt)

        For Each itemRw In itemDt.Rows
            Dim voidedPrice As Decimal
            voidedPrice = CDec(itemRw("price"))
            Dim custCreditUuid As String
            Dim deductedCredit As Decimal
            ' Lines with no customer, and lines whose price is zero or positive, are skipped.
            If itemRw("customeruuid").ToString <> "" And voidedPrice < 0D Then
                custCreditUuid = Guid.NewGuid().ToString
                ' The price is read again through Val and its sign is flipped if negative, so the
                ' amount written and added is positive.
                deductedCredit = Val(itemRw("price"))
                If deductedCredit < 0D Then
                    deductedCredit = deductedCredit * (-1)
                End If
                ' One command is reused for the insert and the update, so its parameters are
                ' cleared before each statement and then hold only that statement's values.
                cmd.Parameters.Clear()
                ' The insert time is the local clock, formatted into the SQL text. Currency, rate
                ' and offline are fixed literals.
                sql = "insert into cust_credit_trans(transactionuuid, companyid, customeruuid, itemuuid, priceuuid, currency_code, currency_rate, price, credit, insertdate, offline) values(@transactionuuid, @companyid, @customeruuid, @itemuuid, '', 'MYR', '1', @price, @credit, '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@transactionuuid", custCreditUuid)
                cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                cmd.Parameters.AddWithValue("@customeruuid", itemRw("customeruuid").ToString)
                cmd.Parameters.AddWithValue("@itemuuid", itemRw("itemuuid").ToString)
                cmd.Parameters.AddWithValue("@price", deductedCredit)
                cmd.Parameters.AddWithValue("@credit", deductedCredit)
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
                sql = "update customer set credit_balance_decimal = credit_balance_decimal + @credit where customeruuid = @customeruuid;"
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@credit", deductedCredit)
                cmd.Parameters.AddWithValue("@customeruuid", itemRw("customeruuid").ToString)
                cmd.ExecuteNonQuery()
            End If
        Next
        ' The local connection is closed before the optional upload. The upload runs only when
        ' both the online prepaid control and the internet flag are True.
        cmd.Connection.Close()

        ' Any error during upload is swallowed, so the local credit rows stay written even if the
        ' upload fails.
        Try
            If WELSALIXAdmin3x.varPrepaidCtrlOnline = True And internet = True Then
                WELSALIX3x.uploadCustomerCreditTrans(tLabel)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Takes prepaid value back off the customer when a receipt is voided. Every line of the
    ''' receipt is read. Standard price times quantity gives the line's standard value, and coalesce
    ''' turns missing values into '' or 0. For example, standard price 20, quantity 3 and line price
    ''' 55 give standard_price 60. The method writes a transaction with price -55 and credit -60,
    ''' then lowers the balance by 60.
    ''' </summary>
    Public Sub deductVoidedReceiptPrepaidCredit(ByVal posuuid As String)
        Dim itemDt As New DataTable
        Dim itemRw As DataRow
        Dim sql As String
        Dim cmd As SqlCommand = getCmd()
        Dim adp As SqlDataAdapter

        cmd.Connection.Open()
        sql = ""
        ' No item filter is applied here. Any line with a customer and a positive extended
        ' standard price is deducted, whatever the item.
        sql = "select coalesce(p.customeruuid, '') as customeruuid, coalesce(pd.itemuuid, '') as itemuuid, coalesce(i.standard_price, 0) * coalesce(pd.itemqty, 0) as standard_price, coalesce(pd.price, 0) as price from pos p left join posdetail pd on pd.posuuid = p.posuuid left join inventoryitem i on i.itemuuid = pd.itemuuid where p.posuuid = @posuuid;"
        adp = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        adp.Fill(itemDt)

        For Each itemRw In itemDt.Rows
            Dim standardPrice As Decimal
            standardPrice = CDec(itemRw("standard_price"))
            Dim custCreditUuid As String
            ' A line whose item has no inventory record gets standard_price 0 and is skipped.
            If itemRw("customeruuid").ToString <> "" And standardPrice > 0 Then
                custCreditUuid = Guid.NewGuid().ToString
                cmd.Parameters.Clear()
                sql = "insert into cust_credit_trans(transactionuuid, companyid, customeruuid, itemuuid, priceuuid, currency_code, currency_rate, price, credit, insertdate, offline) values(@transactionuuid, @companyid, @customeruuid, @itemuuid, '', 'MYR', '1', @price, @credit, '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@transactionuuid", custCreditUuid)
                cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                cmd.Parameters.AddWithValue("@customeruuid", itemRw("customeruuid").ToString)
                cmd.Parameters.AddWithValue("@itemuuid", itemRw("itemuuid").ToString)
                cmd.Parameters.AddWithValue("@price", -CDec(itemRw("price")))
                cmd.Parameters.AddWithValue("@credit", -standardPrice)
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
                sql = "update customer set credit_balance_decimal = credit_balance_decimal - @standard_price where customeruuid = @customeruuid;"
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@standard_price", standardPrice)
                cmd.Parameters.AddWithValue("@customeruuid", itemRw("customeruuid").ToString)
                cmd.ExecuteNonQuery()
            End If
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Offsets affiliate points earned on a voided receipt. History rows for the receipt are summed
    ''' per receiver, commission type and date. Each positive total gets a new row with negative
    ''' amount_given and paidamount, status 'Paid', and the same refuuid and date. For example, two
    ''' rows of 10 and 5 for one receiver, type and date produce one row of -15.
    ''' </summary>
    Public Sub deductVoidedReceiptRedeemPoint(ByVal posuuid As String, ByVal remark As String)
        Dim tranDt As New DataTable
        Dim tranRw As DataRow
        Dim sql As String
        Dim cmd As SqlCommand = getCmd()
        Dim adp As SqlDataAdapter

        cmd.Connection.Open()
        sql = ""
        ' Style 20 turns date_obtain into 'yyyy-mm-dd hh:mi:ss' text, so it can be written back as
        ' it is into the offsetting row.
        sql = "Select ach.receiver_uuid, sum(amount_given) as total_points, commission_type, CONVERT(nvarchar(50), date_obtain, 20) as date_obtain, c.comname, refuuid "
        sql += "From affiliate_commission_history ach left join customer c on c.customeruuid = ach.receiver_uuid "
        sql += "where refuuid = @posuuid "
        sql += "group by ach.refuuid, ach.receiver_uuid, commission_type, c.comname, date_obtain;"
        sql = tsql_mysql.t_my_select(sql)
        adp = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        adp.Fill(tranDt)

        For Each tranRw In tranDt.Rows
            Dim remainingPoint As Decimal
            remainingPoint = CDec(tranRw("total_points"))
            Dim affcommUuid As String
            ' Receivers with an empty uuid, or with a total of zero or less, get no offsetting
            ' row.
            If tranRw("receiver_uuid") <> "" And remainingPoint > 0D Then
                affcommUuid = Guid.NewGuid().ToString
                cmd.Parameters.Clear()
                sql = "insert into affiliate_commission_history(affcommuuid, companyid, receiver_uuid, itemuuid, commission, commission_type, comm_source, quantity, price, amount_given, date_obtain, level, calc, amt, refuuid, status, paidamount, remark, offline) values(@affcommuuid, @companyid, @receiver_uuid, '', " & "'0', @commission_type, 'buyer', '1', " & "'0', @amount_given, @date_obtain, '1', " & "'0', '0', @refuuid, 'Paid', " & "@paidamount, @remark, '1');"
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@affcommuuid", affcommUuid)
                cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                cmd.Parameters.AddWithValue("@receiver_uuid", tranRw("receiver_uuid").ToString)
                cmd.Parameters.AddWithValue("@commission_type", tranRw("commission_type").ToString)
                cmd.Parameters.AddWithValue("@amount_given", -remainingPoint)
                cmd.Parameters.AddWithValue("@date_obtain", tranRw("date_obtain").ToString)
                cmd.Parameters.AddWithValue("@refuuid", tranRw("refuuid").ToString)
                cmd.Parameters.AddWithValue("@paidamount", -remainingPoint)
                cmd.Parameters.AddWithValue("@remark", If(remark, ""))
                cmd.ExecuteNonQuery()
            End If
        Next

        cmd.Parameters.Clear()
        ' This runs after the loop, so the new offsetting rows share the refuuid and are updated
        ' here too. Only rows with offline '3' are left unchanged.
        sql = "update affiliate_commission_history set refuuid2 = '', offline = '2' where refuuid = @posuuid and (offline != '3' or offline is null);"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Logs one pos_progress_status row for a receipt line. A posuuid that is empty or Nothing
    ''' returns without touching the database. cancelnotice is '0' only for progress 'ADD'; any
    ''' other value, Nothing included, gives '1'.
    ''' </summary>
    Public Sub insertCancelProgress(ByVal progress As String, ByVal posuuid As String, ByVal posdetailuuid As String, ByVal itemuuid As String, ByVal itemcode As String, ByVal itemqty As String)
        If posuuid = "" Then
            Exit Sub
        End If

        Dim sql As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim cancelnotice = "1"
        If progress = "ADD" Then
            cancelnotice = "0"
        End If

        Dim PosProgUuid As Guid
        PosProgUuid = Guid.NewGuid()
        Dim PosProgUuidStr As String
        PosProgUuidStr = PosProgUuid.ToString

        ' The create date is the local clock formatted into the SQL text. insert_by and offline
        ' are fixed literals.
        sql = "insert into pos_progress_status(pos_prog_uuid, companyid, posuuid, posdtluuid, status, itemuuid, itemcode, itemqty, cancelnotice, create_date, insert_by, offline) values(@pos_prog_uuid, @companyid, @posuuid, @posdtluuid, @status, @itemuuid, @itemcode, @itemqty, @cancelnotice, '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '0', '1');"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@pos_prog_uuid", PosProgUuidStr)
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        cmd.Parameters.AddWithValue("@posdtluuid", If(posdetailuuid, ""))
        cmd.Parameters.AddWithValue("@status", If(progress, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cmd.Parameters.AddWithValue("@itemcode", If(itemcode, ""))
        cmd.Parameters.AddWithValue("@itemqty", If(itemqty, ""))
        cmd.Parameters.AddWithValue("@cancelnotice", cancelnotice)
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Builds a 22-column string table of payment history, either for one receipt or for an
    ''' insert-date range. The temp array below fills the columns by position, so its indexes must
    ''' stay in the same order as the Columns.Add calls.
    ''' </summary>
    Public Function populatePaymentHistory(ByVal posuuid As String, Optional ByVal receiptNo As String = "", Optional ByVal dateFrom As Date = Nothing, Optional ByVal dateTo As Date = Nothing, Optional ByVal paymentType As Integer = 0, Optional ByVal paymentTypeOther As String = "") As DataTable
        Dim historyTable As New DataTable

        ' An omitted dateFrom is the default Date, year 1. With no posuuid as well, the method
        ' returns an empty table that has no columns.
        If posuuid = "" And Not dateFrom.Year > 2000 Then
            Return historyTable
        End If

        historyTable.Columns.Add("posuuid")
        historyTable.Columns.Add("pos_payment_hist_uuid")
        historyTable.Columns.Add("transnono", GetType(Integer))
        historyTable.Columns.Add("transno")
        historyTable.Columns.Add("payment_type")
        historyTable.Columns.Add("paidamount")
        historyTable.Columns.Add("tendered")
        historyTable.Columns.Add("cc_no")
        historyTable.Columns.Add("card_type")
        historyTable.Columns.Add("bank_name")
        historyTable.Columns.Add("cc_service_percent")
        historyTable.Columns.Add("cc_service_amount")
        historyTable.Columns.Add("cc_trace_no")
        historyTable.Columns.Add("cc_approval_code")
        historyTable.Columns.Add("check_no")
        historyTable.Columns.Add("cc_expiration")
        historyTable.Columns.Add("insertdate")
        historyTable.Columns.Add("remark")
        historyTable.Columns.Add("amount")
        historyTable.Columns.Add("privilege_card_no")
        historyTable.Columns.Add("other_percent")
        historyTable.Columns.Add("other_amount")

        Dim sql As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        sql = ""
        ' A posuuid takes priority. When one is given, the date, receipt number and payment type
        ' filters are ignored.
        If posuuid <> "" Then
            sql += " and pph.posuuid = @posuuid "
            cmd.Parameters.AddWithValue("@posuuid", posuuid)
        Else
            sql += " and pph.insertdate >= @dateFrom and pph.insertdate <= @dateTo "
            cmd.Parameters.AddWithValue("@dateFrom", dateFrom.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@dateTo", dateTo.ToString("yyyy-MM-dd HH:mm:ss"))
            If receiptNo <> "" Then
                sql += " and pph.transno like @receiptNo "
                ' The receipt number is matched as a substring anywhere in transno.
                cmd.Parameters.AddWithValue("@receiptNo", "%" & receiptNo & "%")
            End If
            If paymentType > 0 Then
                sql += " and pph.payment_type = @payment_type "
                cmd.Parameters.AddWithValue("@payment_type", paymentType.ToString)
            End If
        End If

        ' This check is outside the branch above, so the payment_type_name filter also applies
        ' when searching by posuuid.
        If paymentType = 18 And paymentTypeOther <> "" Then
            sql += " and pph.payment_type_name = @payment_type_name "
            cmd.Parameters.AddWithValue("@payment_type_name", paymentTypeOther)
        End If
        ' The filter fragment built above is appended after the company condition, and rows are
        ' sorted by transno as text.
        cmd.CommandText = "select pph.posuuid, pph.pos_payment_hist_uuid, pph.transno, ppt.payment_type, pph.paidamount, pph.cc_no, pph.card_type, pph.bank_name, pph.insertdate, pph.remark, pph.tendered, ppy.amount, pph.check_no, pph.privilege_card_no, pph.payment_type_name, pph.cc_service_percent, pph.cc_service_amount, pph.cc_trace_no, pph.cc_approval_code, pph.cc_expiration, datepart(year, pph.cc_expiration) as cc_expiration_year, coalesce(pph.other_percent, 0) as other_percent, coalesce(pph.other_amount, 0) as other_amount from pos_payment_hist pph left join pos_payment_type ppt on ppt.payment_type_id = pph.payment_type left join pos_payment ppy on ppy.posuuid = pph.posuuid where pph.companyid = @companyid " & sql & " order by pph.transno;"
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        Dim rd As SqlDataReader = cmd.ExecuteReader()

        Do While rd.Read()
            Dim temp(21) As String
            temp(0) = rd("posuuid").ToString
            temp(1) = rd("pos_payment_hist_uuid").ToString
            ' transnono keeps only the digits of transno for numeric sorting. For example,
            ' 'R00123' becomes 123.
            temp(2) = If(rd("transno").ToString <> "", CInt(Regex.Replace(rd("transno").ToString, "[^0-9]", "")), "")
            temp(3) = rd("transno").ToString
            ' For the 'Other' payment type, the free-text payment_type_name is shown instead of
            ' the type label.
            temp(4) = If(rd("payment_type").ToString = "Other", rd("payment_type_name").ToString, rd("payment_type").ToString)
            temp(5) = rd("paidamount").ToString
            temp(6) = rd("tendered").ToString
            temp(7) = rd("cc_no").ToString
            temp(8) = rd("card_type").ToString
            temp(9) = rd("bank_name").ToString
            temp(10) = rd("cc_service_percent").ToString
            temp(11) = rd("cc_service_amount").ToString
            temp(12) = rd("cc_trace_no").ToString
            temp(13) = rd("cc_approval_code").ToString
            temp(14) = rd("check_no").ToString
            ' Expiry dates before 2010 are blanked. A null expiry gives Val("") = 0 and is blanked
            ' too.
            temp(15) = If(Val(rd("cc_expiration_year").ToString) < 2010D, "", rd("cc_expiration").ToString)
            temp(16) = rd("insertdate").ToString
            temp(17) = rd("remark").ToString
            temp(18) = rd("amount").ToString
            temp(19) = rd("privilege_card_no").ToString
            temp(20) = rd("other_percent").ToString
            temp(21) = rd("other_amount").ToString
            historyTable.Rows.Add(temp)
        Loop

        rd.Close()
        cmd.Connection.Close()
        Return historyTable
    End Function

    ''' <summary>
    ''' Prints or previews an order sticker for a receipt. An empty id returns False at once. The
    ''' sticker text goes into the class-level peekableReader, and a new printDoc is made each call,
    ''' with the configured sticker printer if one is set.
    ''' </summary>
    Public Function printOrderSticker(ByVal pouuid As String, Optional ByRef prtPreview As PrintPreviewControl = Nothing) As Boolean
        If pouuid = "" Then
            Return False
        End If

        Dim receiptContent As New clsReportPrinter3x.receiptContent
        With receiptContent
            .Header = True
            .Footer = True
            .ItemDetails = True
            .PaymentInfo = True
            .TransInfo = True
        End With

        Dim receipt As String = ""
        receipt = prepareOrderSticker(pouuid)

        peekableReader = New clsPeakableStream(receipt)

        printDoc = New PrintDocument
        If WELSALIXAdmin3x.varOrderStickerPrinterSetting IsNot Nothing Then
            printDoc.PrinterSettings = WELSALIXAdmin3x.varOrderStickerPrinterSetting
        End If

        ' With a preview control, the document is attached and the preview is invalidated so it
        ' redraws. Otherwise the sticker prints varOrderStickerCopy times, and a count of zero or
        ' less prints nothing.
        If prtPreview IsNot Nothing Then
            prtPreview.Document = printDoc
            prtPreview.InvalidatePreview()
        Else
            Dim i As Integer
            For i = 1 To WELSALIXAdmin3x.varOrderStickerCopy
                printDoc.Print()
            Next
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds the sticker text: the receipt's transno, a blank line, then the currency and the paid
    ''' amount to two decimals. For example, 'A12' and 8.5 give "A12", an empty line and
    ''' "&lt;currency&gt; 8.50". The query must return at least one row, because row 0 is read
    ''' directly.
    ''' </summary>
    Public Function prepareOrderSticker(ByVal posuuid As String) As String
        Dim dt As DataTable
        Dim sql As String
        sql = ""

        sql = "select p.transno, pp.amount from pos p left join pos_payment pp on pp.posuuid = p.posuuid where p.companyid = @companyid and p.posuuid = @posuuid;"
        dt = New DataTable
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        adp.Fill(dt)

        Dim receipt As String
        receipt = ""

        Dim transno As String
        transno = dt(0)("transno")
        Dim amount As Double
        amount = Val(dt(0)("amount"))

        Dim strTransno As String
        strTransno = ""

        receipt += transno & strTransno & vbCrLf & vbCrLf
        receipt += WELSALIXAdmin3x.varCurrency & " " & amount.ToString("0.00") & strTransno & vbCrLf

        Return receipt
    End Function

    ''' <summary>
    ''' Each non-empty ';' entry of the setting list is split on '~'. Field 0 is passed to
    ''' getMorePrinterSetting and field 1 is compared with category ids. This returns the field-1
    ''' values joined by commas, so "P1~catA;P2~catB;" gives "catA,catB". Every non-empty entry must
    ''' contain a '~'.
    ''' </summary>
    Private Function getMorePrinterCategories() As String
        Dim result As String
        result = ""

        Dim morePrinterStr As String
        morePrinterStr = WELSALIXAdmin3x.varMorePrintersSettingList

        Dim allPrinterArr As String()

        allPrinterArr = morePrinterStr.Split(";")

        Dim counter As Integer
        counter = 1
        For Each onePr As String In allPrinterArr
            If onePr <> "" Then
                Dim onePrArr As String()
                onePrArr = onePr.Split("~")

                If result = "" Then
                    result = onePrArr(1)
                Else
                    result += "," & onePrArr(1)
                End If
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Returns the printer settings of the first entry whose category matches, or Nothing if none
    ''' matches.
    ''' </summary>
    Private Function returnMorePrinterCategoryPrinter(ByVal categoryuuid As String) As PrinterSettings
        Dim result As String
        result = ""

        Dim morePrinterStr As String
        morePrinterStr = WELSALIXAdmin3x.varMorePrintersSettingList

        Dim allPrinterArr As String()

        allPrinterArr = morePrinterStr.Split(";")

        For Each onePr As String In allPrinterArr
            If onePr <> "" Then
                Dim onePrArr As String()
                onePrArr = onePr.Split("~")

                If categoryuuid = onePrArr(1) Then
                    Return WELSALIXAdmin3x.getMorePrinterSetting(onePrArr(0))
                End If
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Collects the settings of every entry whose category matches, using arrayAdd. The result
    ''' stays Nothing, not an empty array, when nothing matches.
    ''' </summary>
    Private Function returnMorePrinterCategoryPrinter_arr(ByVal categoryuuid As String) As PrinterSettings()
        Dim result As String
        result = ""

        Dim morePrinterStr As String
        morePrinterStr = WELSALIXAdmin3x.varMorePrintersSettingList

        Dim allPrinterArr As String()

        allPrinterArr = morePrinterStr.Split(";")

        Dim printerArr As PrinterSettings()
        printerArr = Nothing

        For Each onePr As String In allPrinterArr
            If onePr <> "" Then
                Dim onePrArr As String()
                onePrArr = onePr.Split("~")

                If categoryuuid = onePrArr(1) Then
                    arrayAdd(printerArr, WELSALIXAdmin3x.getMorePrinterSetting(onePrArr(0)))
                End If
            End If
        Next

        Return printerArr
    End Function

    ''' <summary>
    ''' Reads the unit cost of a stock balance as itemcost / initialqty and copies it into
    ''' itemprice.cost for the item. If no balance row matches, ExecuteScalar gives Nothing, CDbl
    ''' turns that into 0, and the cost is set to 0.
    ''' </summary>
    Public Function getItemCostBalanceuuid(ByVal balanceuuid As String, ByVal itemuuid As String) As Double
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()

        cmd.CommandText = "select coalesce(itemcost/initialqty, 0) as itemcost from inventoryitem_balance where balanceuuid = @balanceuuid and (offline is null or offline != '3');"
        cmd.Parameters.AddWithValue("@balanceuuid", If(balanceuuid, ""))
        Dim itemcost As Double
        itemcost = 0D
        ' An error in either statement is swallowed. The update is skipped if the read fails, and
        ' the value read so far, 0 on failure, is returned.
        Try
            itemcost = CDbl(cmd.ExecuteScalar())
            cmd.Parameters.Clear()
            cmd.CommandText = "update itemprice set cost = @cost where itemuuid = @itemuuid;"
            cmd.Parameters.AddWithValue("@cost", itemcost)
            cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        cmd.Connection.Close()

        Return itemcost
    End Function

    ''' <summary>
    ''' Works out a quantity-weighted average unit cost over several balances. Entries are separated
    ''' by ',', and each must have at least five '|' fields, starting with the balanceuuid and the
    ''' quantity. Quantities are used as absolute values. For example, 'B1|-2|..' at cost 10 and
    ''' 'B2|3|..' at cost 20 give (20 + 60) / 5 = 16.
    ''' </summary>
    Public Function getItemCostBalanceuuidList(ByVal balanceuuidList As String, ByVal itemuuid As String) As Double
        Dim balanceuuidArr() As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim totalCost As Double = 0D
        Dim totalVal As Double = 0D

        balanceuuidArr = Split(balanceuuidList, ",")

        For Each balanceStr In balanceuuidArr
            Dim detailArr() As String = Split(balanceStr, "|")
            Dim balanceuuid As String = detailArr(0)
            Dim vval As String = detailArr(1)
            If Val(vval) < 0D Then
                vval = (Val(vval) * (-1)).ToString
            End If

            Dim varItemcode As String = detailArr(2)
            Dim expdate As String = detailArr(3)
            Dim varItemName As String = detailArr(4)

            cmd.Parameters.Clear()
            cmd.CommandText = "select coalesce(itemcost/initialqty, 0) as itemcost from inventoryitem_balance where balanceuuid = @balanceuuid and (offline is null or offline != '3');"
            cmd.Parameters.AddWithValue("@balanceuuid", If(balanceuuid, ""))
            Dim itemcost As Double = 0D
            Try
                ' A failed cost lookup adds nothing to the cost total, but its quantity still
                ' counts in the total below.
                itemcost = CDbl(cmd.ExecuteScalar())
            Catch ex As Exception

            End Try
            totalCost += itemcost * Val(vval)
            totalVal += Val(vval)
        Next

        cmd.Connection.Close()

        getItemCostBalanceuuidList = 0D
        ' A total cost of zero or less, or a zero total quantity, gives 0 rather than an average.
        If totalCost > 0D And totalVal <> 0D Then
            getItemCostBalanceuuidList = totalCost / totalVal
        Else
            getItemCostBalanceuuidList = 0D
        End If

        Return getItemCostBalanceuuidList
    End Function

    ''' <summary>
    ''' Sums the card service charges across all payments of the receipt. With no payments, the SUM
    ''' is null, ToString gives "" and Val turns it into 0.
    ''' </summary>
    Public Function getTotalCCBankCharges(ByVal posuuid As String) As Double
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select sum(pph.cc_service_amount) as cc_service_amount From pos_payment_hist pph where pph.posuuid=@posuuid"
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim cc_service_amount As Double
        cc_service_amount = 0D

        Try
            cc_service_amount = Val(cmd.ExecuteScalar.ToString)
        Catch ex As Exception

        End Try

        cmd.Connection.Close()

        Return cc_service_amount
    End Function

    ''' <summary>
    ''' Returns the receipt's table number. An empty posuuid returns 0 without a query, a null
    ''' tableno becomes 0 through COALESCE, and any error leaves the result at 0.
    ''' </summary>
    Public Function getReceiptTable(ByVal posuuid As String) As Integer
        Dim cmd As SqlCommand = getCmd()
        Dim result As Integer = 0

        Try
            If posuuid <> "" Then
                cmd.Connection.Open()
                cmd.CommandText = "Select COALESCE(p.tableno, 0) From pos p Where p.posuuid =@posuuid"
                cmd.Parameters.AddWithValue("@posuuid", posuuid)
                result = Val(cmd.ExecuteScalar)
                cmd.Connection.Close()
            End If
        Catch ex As Exception

        End Try

        Return result
    End Function

End Class
