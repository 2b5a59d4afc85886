' Computes running sales figures that drive automatic member and non-member discounts, and keeps
' the pos_ext side record of each sale. calcSales returns a money total and calcSalesCategory a
' unit total. Both pick a Receipt, Day, Week or Month window from memberDiscountData, read past
' sales in that window through calcSalesDB or calcSalesCategoryDB, and can add what is on the open
' receipt in frmPOS25x. saveInstallmentAndTableOccupied inserts or updates the pos_ext row for a
' sale, and updateInstallment later moves only its reminder date. The count helpers total the
' quantities of matching lines in a grid or DataTable, on top of a base quantity the caller passes
' in.
Imports System.Data.SqlClient
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid
Partial Public Class clsPOS

    ''' <summary>
    ''' A member qualifies when the member auto-discount setting is on or memberDiscountData(0) is
    ''' "1". A non-member qualifies only when the non-member setting is on. When neither applies the
    ''' result stays 0. Elements 6, 7 and 8 are passed on to calcSalesCategoryValueCurrent.
    ''' </summary>
    Public Function calcSales(customeruuid As String, memberDiscountData() As String, GrandTotal As Double, Optional categoryuuid As String = "", Optional ByRef currentAmtToAdd As Double = 0) As Decimal
        calcSales = 0
        Dim rangeType As String = WELSALIXAdmin3x.varAutoDiscountRange
        Dim includeCurrent As String = If(WELSALIXAdmin3x.varAutoDiscountIncludeCurrent, "1", "0")
        ' The range type and include-current flag used below are the ones from elements 5 and 4.
        ' Element 8 is implicitly converted to Integer on the next line, so non-numeric text there
        ' throws.
        rangeType = memberDiscountData(5)
        includeCurrent = memberDiscountData(4)

        Dim amtStart As Integer = memberDiscountData(8)
        Dim divideAmt As String = memberDiscountData(7)
        Dim isMember As Boolean = contact_dll.isMember(customeruuid)

        If WELSALIXAdmin3x.varAutoDiscountMember = True Or memberDiscountData(0) = "1" Or WELSALIXAdmin3x.varAutoDiscountNonMember = True Then
            ' The Receipt range looks only at the open sale. With a category it uses the open
            ' receipt's category figure; otherwise it uses the receipt's grand total.
            If rangeType = "Receipt" Then
                If categoryuuid <> "" Then
                    If (WELSALIXAdmin3x.varAutoDiscountMember = True Or memberDiscountData(0) = "1") And isMember = True Then
                        calcSales = calcSalesCategoryValueCurrent(categoryuuid, Val(memberDiscountData(6)), amtStart, divideAmt)
                    ElseIf WELSALIXAdmin3x.varAutoDiscountNonMember = True And isMember = False Then
                        calcSales = calcSalesCategoryValueCurrent(categoryuuid, Val(memberDiscountData(6)), amtStart, divideAmt)
                    End If
                Else
                    If (WELSALIXAdmin3x.varAutoDiscountMember = True Or memberDiscountData(0) = "1") And isMember = True Then
                        calcSales = frmPOS25x.posReceipt.grandTotal
                    ElseIf WELSALIXAdmin3x.varAutoDiscountNonMember = True And isMember = False Then
                        calcSales = frmPOS25x.posReceipt.grandTotal
                    End If
                End If
            Else
                ' Without a customer, or for a range other than Day, Week or Month, timeStart and
                ' timeEnd stay empty strings and are still passed to calcSalesDB below.
                Dim timeStart As String = ""
                Dim timeEnd As String = ""
                Dim dateNow As DateTime = Date.Today
                If rangeType = "Day" And customeruuid <> "" Then
                    Dim h As String = WELSALIXAdmin3x.varDayStartHour.ToString("00")
                    Dim m As String = WELSALIXAdmin3x.varDayStartMin.ToString("00")
                    ' The default Day window is the calendar day, from midnight to 23:59:59.
                    timeStart = DateTime.Now.ToString("yyyy-MM-dd 00:00:00")
                    timeEnd = DateTime.Now.ToString("yyyy-MM-dd 23:59:59")

                    ' With a forced day start, the window ends at today's configured start time
                    ' and reaches back varDayStartDuration hours. For example, a start of 06:30
                    ' with a duration of 24 gives yesterday 06:30:00 to today 06:30:00. The h and
                    ' m strings are converted to Integer by the TimeSpan constructor.
                    If WELSALIXAdmin3x.varForceDayStart Then
                        Dim ts As TimeSpan

                        ts = New TimeSpan(h, m, 0)
                        Dim startDate As DateTime = dateNow.Add(ts)
                        ts = New TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
                        Dim endDate As DateTime = startDate.Subtract(ts)

                        timeStart = endDate.ToString("yyyy-MM-dd HH:mm:ss")
                        timeEnd = startDate.ToString("yyyy-MM-dd HH:mm:ss")
                    End If

                ElseIf rangeType = "Week" And customeruuid <> "" Then
                    ' DayOfWeek counts Sunday as 0 through Saturday as 6. dow becomes the number
                    ' of days since the configured week start, wrapping past the end of the week.
                    ' For example, today 2 with a start of 5 gives 2 + (7 - 5) = 4 days back, and
                    ' today 5 with a start of 5 gives 0.
                    Dim dow As Integer = Val(dateNow.DayOfWeek)
                    Dim startOfWeekdow As Integer = returnEnumeratedWeek(WELSALIXAdmin3x.varStartOfWeek)

                    If dow > startOfWeekdow Then
                        dow = dow - startOfWeekdow
                    ElseIf dow < startOfWeekdow Then
                        dow = dow + (7 - startOfWeekdow)
                    ElseIf dow = startOfWeekdow Then
                        dow = 0
                    End If
                    Dim ts As New TimeSpan(dow, 0, 0, 0)
                    timeStart = dateNow.Subtract(ts).ToString("yyyy-MM-dd 00:00:00")
                    timeEnd = dateNow.ToString("yyyy-MM-dd 23:59:59")
                ElseIf rangeType = "Month" And customeruuid <> "" Then
                    ' The literal 01 in the format string fixes the day, so the window runs from
                    ' midnight on the 1st of the current month to the end of today.
                    timeStart = dateNow.ToString("yyyy-MM-01 00:00:00")
                    timeEnd = dateNow.ToString("yyyy-MM-dd 23:59:59")
                End If

                ' Past sales in the window come first. When the include-current flag is "1", the
                ' open receipt is added: its category figure or its grand total. The member and
                ' non-member branches compute the same thing and differ only in who qualifies.
                If (WELSALIXAdmin3x.varAutoDiscountMember = True Or memberDiscountData(0) = "1") And isMember = True Then
                    calcSales = calcSalesDB(customeruuid, timeStart, timeEnd)
                    If includeCurrent = "1" Then
                        If categoryuuid <> "" Then

                            calcSales = calcSales + calcSalesCategoryValueCurrent(categoryuuid, Val(memberDiscountData(6)), amtStart, divideAmt)
                        Else
                            calcSales = calcSales + frmPOS25x.posReceipt.grandTotal
                        End If


                    End If
                ElseIf WELSALIXAdmin3x.varAutoDiscountNonMember = True And isMember = False Then
                    calcSales = calcSalesDB(customeruuid, timeStart, timeEnd)
                    If includeCurrent = "1" Then
                        If categoryuuid <> "" Then

                            calcSales = calcSales + calcSalesCategoryValueCurrent(categoryuuid, Val(memberDiscountData(6)), amtStart, divideAmt)
                        Else
                            calcSales = calcSales + frmPOS25x.posReceipt.grandTotal
                        End If
                    End If
                End If
            End If
            ' The first two branches are empty on purpose. A qualifying customer leaves the
            ' caller's ByRef currentAmtToAdd untouched, and any other customer gets 0 written
            ' back.
            If (WELSALIXAdmin3x.varAutoDiscountMember = True Or memberDiscountData(0) = "1") And isMember = True Then
            ElseIf WELSALIXAdmin3x.varAutoDiscountNonMember = True And isMember = False Then
            Else
                currentAmtToAdd = 0
            End If
        Else
            ' No auto-discount source applies, so the ByRef amount is zeroed as well.
            currentAmtToAdd = 0
        End If

    End Function

    ''' <summary>
    ''' Sums qty × price − discount over the detail lines of the customer's non-void sales for the
    ''' current company, with transdate between dateStart and dateEnd inclusive. A sale counts as
    ''' non-void when void is 0, NULL or empty. Because of the left join, a sale with no detail
    ''' lines adds NULL, which SUM skips.
    ''' </summary>
    Public Function calcSalesDB(customeruuid As String, dateStart As String, dateEnd As String) As Decimal
        Dim tbl As New DataTable
        Dim sqlstr As String = "select (sum(posdtl.itemqty * posdtl.price - posdtl.discount)) As sales from pos p left join posdetail posdtl on posdtl.posuuid = p.posuuid where (p.void=0 or p.void is null or p.void='') and p.companyid=@companyid and p.customeruuid = @customeruuid and p.transdate >= @dateStart and p.transdate <= @dateEnd;"
        Dim adp As SqlDataAdapter = getAdp(sqlstr)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@dateStart", If(dateStart, ""))
        adp.SelectCommand.Parameters.AddWithValue("@dateEnd", If(dateEnd, ""))
        adp.Fill(tbl)

        ' An aggregate without GROUP BY yields one row. When nothing matches, its sum is NULL,
        ' which ToString turns into empty text and Val into 0. Zero or negative totals, such as
        ' returns outweighing purchases, are also reported as 0.
        calcSalesDB = 0

        If tbl.Rows.Count = 1 AndAlso Val(tbl.Rows(0).Item("sales").ToString) > 0 Then
            calcSalesDB = Val(tbl.Rows(0).Item("sales").ToString)
        End If
    End Function
    ''' <summary>
    ''' Unit counterpart of calcSales, with the same qualification rules and the same use of
    ''' elements 0, 4 and 5. The open receipt is counted through calcSalesCategoryCurrent with
    ''' selectedCategoryuuid, while history matches the exact categoryuuid only.
    ''' </summary>
    Public Function calcSalesCategory(customeruuid As String, memberDiscountData() As String, categoryuuid As String, selectedCategoryuuid As String, Optional ByRef currentAmtToAdd As Double = 0) As Decimal
        Dim currentSale As Integer = Convert.ToInt32(calcSalesCategoryCurrent(categoryuuid, selectedCategoryuuid))

        calcSalesCategory = 0
        Dim rangeType As String = WELSALIXAdmin3x.varAutoDiscountRange
        Dim includeCurrent As String = If(WELSALIXAdmin3x.varAutoDiscountIncludeCurrent, "1", "0")
        rangeType = memberDiscountData(5)
        includeCurrent = memberDiscountData(4)
        Dim isMember As Boolean = contact_dll.isMember(customeruuid)

        If WELSALIXAdmin3x.varAutoDiscountMember = True Or memberDiscountData(0) = "1" Or WELSALIXAdmin3x.varAutoDiscountNonMember = True Then
            ' With the Receipt range only the units on the open receipt count.
            If rangeType = "Receipt" Then
                If (WELSALIXAdmin3x.varAutoDiscountMember = True Or memberDiscountData(0) = "1") And isMember = True Then
                    calcSalesCategory = currentSale
                ElseIf WELSALIXAdmin3x.varAutoDiscountNonMember = True And isMember = False Then
                    calcSalesCategory = currentSale
                End If
            Else
                ' The time window is built exactly as in calcSales, including empty strings when
                ' there is no customer or the range is unknown.
                Dim timeStart As String = ""
                Dim timeEnd As String = ""
                Dim dateNow As DateTime = Date.Today
                If rangeType = "Day" And customeruuid <> "" Then
                    Dim h As String = WELSALIXAdmin3x.varDayStartHour.ToString("00")
                    Dim m As String = WELSALIXAdmin3x.varDayStartMin.ToString("00")
                    timeStart = DateTime.Now.ToString("yyyy-MM-dd 00:00:00")
                    timeEnd = DateTime.Now.ToString("yyyy-MM-dd 23:59:59")

                    If WELSALIXAdmin3x.varForceDayStart Then
                        Dim ts As TimeSpan
                        ts = New TimeSpan(h, m, 0)
                        Dim startDate As DateTime = dateNow.Add(ts)
                        ts = New TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
                        Dim endDate As DateTime = startDate.Subtract(ts)

                        timeStart = endDate.ToString("yyyy-MM-dd HH:mm:ss")
                        timeEnd = startDate.ToString("yyyy-MM-dd HH:mm:ss")
                    End If

                ElseIf rangeType = "Week" And customeruuid <> "" Then
                    Dim dow As Integer = Val(dateNow.DayOfWeek)
                    Dim startOfWeekdow As Integer = returnEnumeratedWeek(WELSALIXAdmin3x.varStartOfWeek)

                    If dow > startOfWeekdow Then
                        dow = dow - startOfWeekdow
                    ElseIf dow < startOfWeekdow Then
                        dow = dow + (7 - startOfWeekdow)
                    ElseIf dow = startOfWeekdow Then
                        dow = 0
                    End If
                    Dim ts As New TimeSpan(dow, 0, 0, 0)
                    timeStart = dateNow.Subtract(ts).ToString("yyyy-MM-dd 00:00:00")
                    timeEnd = dateNow.ToString("yyyy-MM-dd 23:59:59")
                ElseIf rangeType = "Month" And customeruuid <> "" Then
                    timeStart = dateNow.ToString("yyyy-MM-01 00:00:00")
                    timeEnd = dateNow.ToString("yyyy-MM-dd 23:59:59")
                End If

                ' The result is history units in the window, plus the open receipt's units when
                ' element 4 is "1".
                If (WELSALIXAdmin3x.varAutoDiscountMember = True Or memberDiscountData(0) = "1") And isMember = True Then
                    calcSalesCategory = calcSalesCategoryDB(customeruuid, timeStart, timeEnd, categoryuuid)

                    If includeCurrent = "1" Then
                        calcSalesCategory = calcSalesCategory + currentSale
                    End If
                ElseIf WELSALIXAdmin3x.varAutoDiscountNonMember = True And isMember = False Then
                    calcSalesCategory = calcSalesCategoryDB(customeruuid, timeStart, timeEnd, categoryuuid)

                    If includeCurrent = "1" Then
                        calcSalesCategory = calcSalesCategory + currentSale
                    End If
                End If
            End If
            ' A qualifying customer keeps the caller's ByRef amount; anyone else gets 0.
            If (WELSALIXAdmin3x.varAutoDiscountMember = True Or memberDiscountData(0) = "1") And isMember = True Then
            ElseIf WELSALIXAdmin3x.varAutoDiscountNonMember = True And isMember = False Then
            Else
                currentAmtToAdd = 0
            End If

        Else
            currentAmtToAdd = 0
        End If
    End Function
    ''' <summary>
    ''' Totals the units the customer bought in one category within the window. COALESCE makes an
    ''' empty match 0 rather than NULL. The condition on i.categoryuuid drops lines whose item has
    ''' no inventoryitem row, so that join behaves like an inner join. Subcategories are not rolled
    ''' up here.
    ''' </summary>
    Private Function calcSalesCategoryDB(customeruuid As String, dateStart As String, dateEnd As String, categoryuuid As String) As Decimal
        Dim tbl As New DataTable
        Dim sqlstr As String = "select coalesce(sum(posdtl.itemqty), 0) As sales from pos p left join posdetail posdtl on posdtl.posuuid = p.posuuid left join inventoryitem i on i.itemuuid = posdtl.itemuuid where (p.void=0 or p.void is null or p.void='') and p.companyid=@companyid and p.customeruuid = @customeruuid and p.transdate >= @dateStart and p.transdate <= @dateEnd and i.categoryuuid = @categoryuuid;"
        Dim adp As SqlDataAdapter = getAdp(sqlstr)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@dateStart", If(dateStart, ""))
        adp.SelectCommand.Parameters.AddWithValue("@dateEnd", If(dateEnd, ""))
        adp.SelectCommand.Parameters.AddWithValue("@categoryuuid", If(categoryuuid, ""))
        adp.Fill(tbl)

        calcSalesCategoryDB = 0

        ' A sum of 0 or less, as with net returns, yields 0.
        If tbl.Rows.Count = 1 AndAlso Val(tbl.Rows(0).Item("sales").ToString) > 0 Then
            calcSalesCategoryDB = Val(tbl.Rows(0).Item("sales").ToString)
        End If
    End Function
    ''' <summary>
    ''' Counts units on the open receipt table frmPOS25x.POStbl. A line counts when its category
    ''' equals categoryuuid. It also counts when its main parent from returnMainParentuuid equals
    ''' that of categoryuuid and that main parent occurs as a substring of selectedCategoryuuid.
    ''' VB's Or does not short-circuit, so returnMainParentuuid runs for every row.
    ''' </summary>
    Private Function calcSalesCategoryCurrent(categoryuuid As String, selectedCategoryuuid As String) As Decimal

        Dim qty As Integer = 0

        For r As Integer = 0 To frmPOS25x.POStbl.Rows.Count - 1
            If frmPOS25x.POStbl.Rows(r).Item("categoryuuid") = categoryuuid Or (frmPOS25x.returnMainParentuuid(frmPOS25x.POStbl.Rows(r).Item("categoryuuid")) = frmPOS25x.returnMainParentuuid(categoryuuid) And selectedCategoryuuid.Contains(frmPOS25x.returnMainParentuuid(frmPOS25x.POStbl.Rows(r).Item("categoryuuid")))) Then
                ' qty is an Integer, so each sum is rounded to a whole number with halves going to
                ' even. For example, 0 + 1.5 becomes 2, while 0 + 2.5 also becomes 2.
                qty = qty + Val(frmPOS25x.POStbl.Rows(r).Item("qty"))
            End If
        Next

        calcSalesCategoryCurrent = qty
    End Function
    ''' <summary>
    ''' Writes the pos_ext side record of a sale, updating the row for posuuid if one exists and
    ''' inserting one otherwise. An insert marks offline '1' and an update marks '2'.
    ''' </summary>
    Public Sub saveInstallmentAndTableOccupied(posuuid As String, installment As Boolean, nuInstallRemindFre As Integer, Optional voidReturn As String = "0", Optional prepaid_credit As String = Nothing)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim d1 As Date = DateTime.Now
        ' The four-argument TimeSpan constructor takes days first, so the reminder lands
        ' nuInstallRemindFre days from now. For example, 30 from the 1st at 10:00 gives the 31st
        ' at 10:00.
        Dim addhours As New TimeSpan(nuInstallRemindFre, 0, 0, 0)
        Dim d2 As Date = d1.Add(addhours)
        Dim newdate As String = d2.ToString("yyyy-MM-dd HH:mm:ss")

        Dim installmentString As String = "1"
        ' A non-installment sale stores frequency 0, a reminder date of 1900-01-01 and the flag
        ' "0".
        If installment = False Then
            nuInstallRemindFre = 0
            newdate = "1900-01-01 00:00:00"
            installmentString = "0"
        End If
        Dim tableOccupiedStr As String = "0"
        ' table_occupied is "1" only when manual table clearing is configured.
        If WELSALIXAdmin3x.varManualClearTable Then tableOccupiedStr = "1"

        ' One command object serves both statements. The @posuuid added here stays in its
        ' parameter collection and is reused by the update or insert below.
        cmd.CommandText = "select count(posuuid) from pos_ext where posuuid = @posuuid;"
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim n As Integer = 0
        ' If the count query fails, n stays 0 and the sale gets an insert instead of an update.
        Try
            n = Val(cmd.ExecuteScalar)
        Catch ex As Exception
        End Try

        Dim inventorylocation As String = ""
        Dim timefrom As DateTime = "1900-01-01 00:00:00"
        Dim timeto As DateTime = "1900-01-01 00:00:00"
        ' The location name and time slot are looked up only when a location or slot is selected.
        ' getInventoryLocTimeSlotFromTimeSlotuuid fills timefrom and timeto by reference;
        ' otherwise both keep 1900-01-01.
        If selectedLocation <> "" Or selectedTimeSlot <> "" Then
            inventorylocation = getInventoryLonameFromLocuuid(pos_cls.selectedLocation)
            getInventoryLocTimeSlotFromTimeSlotuuid(pos_cls.selectedTimeSlot, timefrom, timeto)
        End If

        Dim sqlstr As String = ""
        If n > 0 Then
            sqlstr = "update pos_ext set installment = @installment, installment_remind_fre = @installment_remind_fre, installment_next_reminder = @installment_next_reminder, table_occupied = @table_occupied, inventorylocation = @inventorylocation, inv_time_from = @inv_time_from, inv_time_to = @inv_time_to, void_return = @void_return, prepaid_credit = @prepaid_credit, offline = '2' where posuuid = @posuuid;"
        Else
            sqlstr = "insert into pos_ext(companyid, posuuid, installment, installment_remind_fre, installment_next_reminder, table_occupied, inventorylocation, inv_time_from, inv_time_to, void_return,prepaid_credit, offline) values(@companyid, @posuuid, @installment, @installment_remind_fre, @installment_next_reminder, @table_occupied, @inventorylocation, @inv_time_from, @inv_time_to, @void_return, @prepaid_credit, '1');"
        End If

        cmd.CommandText = sqlstr
        ' @companyid is added for both statements, but only the insert uses it.
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@installment", installmentString)
        cmd.Parameters.AddWithValue("@installment_remind_fre", CStr(nuInstallRemindFre))
        cmd.Parameters.AddWithValue("@installment_next_reminder", newdate)
        cmd.Parameters.AddWithValue("@table_occupied", tableOccupiedStr)
        cmd.Parameters.AddWithValue("@inventorylocation", If(inventorylocation, ""))
        cmd.Parameters.AddWithValue("@inv_time_from", timefrom.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@inv_time_to", timeto.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@void_return", If(voidReturn, ""))
        ' Val converts prepaid_credit to a number, so non-numeric text is stored as "0".
        cmd.Parameters.AddWithValue("@prepaid_credit", Val(prepaid_credit).ToString)

        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Moves only the next installment reminder of the pos_ext row for posuuid and marks it offline
    ''' '2'. If no such row exists, the update changes nothing.
    ''' </summary>
    Public Sub updateInstallment(posuuid As String, nextDate As Date)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim newdate As String = nextDate.ToString("yyyy-MM-dd HH:mm:ss")
        Dim sqlstr As String = "update pos_ext set installment_next_reminder = @installment_next_reminder, offline = '2' where posuuid = @posuuid;"

        cmd.CommandText = sqlstr
        cmd.Parameters.AddWithValue("@installment_next_reminder", newdate)
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Returns qty plus the quantities of grid rows holding the same item outside a set (setid 0).
    ''' With countDisc, only rows whose disc_ori_percent is above 0 count. With the default qty of
    ''' 1, rows of 2 and 3 give 6.
    ''' </summary>
    Public Function countSameItemQty(ByVal itemuuid As String, ByRef dgwPOS As GridControl, Optional qty As Double = 1, Optional countDisc As Boolean = False) As Double
        ' Any exception inside the loop, such as a missing column or an unparsable
        ' disc_ori_percent, ends it silently and returns the total so far.
        Try
            For r As Integer = 0 To dgwPOS.MainView.RowCount - 1

                Dim row As DataRow = dgwPOS.MainView.GetRow(r)
                If countDisc = False And row.Item("itemuuid") = itemuuid And row.Item("setid") = 0 Then
                    qty = qty + Val(row.Item("qty"))
                ElseIf countDisc = True And row.Item("itemuuid") = itemuuid And row.Item("setid") = 0 And Double.Parse(row.Item("disc_ori_percent")) > 0 Then
                    qty = qty + Val(row.Item("qty"))
                End If
            Next
        Catch ex As Exception
        End Try
        countSameItemQty = qty
    End Function
    ''' <summary>
    ''' DataTable variant of countSameItemQty that also counts rows with setid 3. It has no error
    ''' trap, so a failed lookup or conversion reaches the caller.
    ''' </summary>
    Public Function countSameItemQty_tbl(ByVal itemuuid As String, ByRef tbl As DataTable, Optional qty As Double = 1, Optional countDisc As Boolean = False) As Double

        For r As Integer = 0 To tbl.Rows.Count - 1

            Dim row As DataRow = tbl.Rows(r)
            If countDisc = False And row.Item("itemuuid") = itemuuid And (row.Item("setid") = 0 Or row.Item("setid") = 3) Then
                qty = qty + row.Item("qty")
            ElseIf countDisc = True And row.Item("itemuuid") = itemuuid And (row.Item("setid") = 0 Or row.Item("setid") = 3) And row.Item("disc_ori_percent") > 0 Then
                qty = qty + row.Item("qty")
            End If
        Next
        countSameItemQty_tbl = qty
    End Function
    ''' <summary>
    ''' Looks up the category in dic_cateuuid_uuid_all and keeps the text before the first "|". It
    ''' then adds the qty of every setid-0 row whose categoryuuid occurs as a substring of that
    ''' text. An unknown category returns qty unchanged, which is 1 by default.
    ''' </summary>
    Public Function countItemSameCategoryAndSubCategory_tbl(ByVal categoryuuid As String, ByRef tbl As DataTable, Optional qty As Double = 1) As Double

        If dic_cateuuid_uuid_all.ContainsKey(categoryuuid) Then
            Dim categoryuuid_all As String = dic_cateuuid_uuid_all(categoryuuid)
            Dim categoryuuid_all_separate() As String = categoryuuid_all.Split("|")
            Dim categoryuuid_main As String = categoryuuid_all_separate(0)

            For r As Integer = 0 To tbl.Rows.Count - 1
                Dim row As DataRow = tbl.Rows(r)
                If categoryuuid_main.Contains(row.Item("categoryuuid")) And row.Item("setid") = 0 Then
                    qty = qty + row.Item("qty")
                End If
            Next
        End If

        countItemSameCategoryAndSubCategory_tbl = qty
    End Function


End Class
