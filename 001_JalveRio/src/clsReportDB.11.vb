' Builds profit-and-loss and retained-profit figures for book reports from general ledger sums.
' Two query helpers sum ledger amounts for a list of account types over a date window, one as
' debit minus credit and one as credit minus debit. The retained-profit and net-income methods
' call them once per month or year window, then reverse and accumulate the results into arrays for
' report columns. getNetIncome instead merges per-category tables that already carry per-period
' columns. generateRow turns such values into a row of the caller's report table.
Imports JalveRio.clsTools2
Imports Winsoft.Ocr
Imports System.Windows.Forms
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports JalveRio.Library_Classes
Imports JalveRio.clsSecurityDB

Partial Public Class clsReportDB
#Region "Book report"

    'GENERAL LEDGER PARAMETERS
    '9,17,37,35,36,38,39,13,34 - net Income

    Private Function glReport_dr_minus_cr_fr_to(ByVal from_date As Date, ByVal to_date As Date, ByVal acctypeid_csv As String, ByVal groupbByGlaccuuid As Boolean) As DataTable
        ' When grouping is off, group_by stays Nothing, which VB concatenates as empty text. The
        ' query then sums every matching account into one row. When grouping is on, it returns one
        ' row per ledger account, ordered by account code.
        Dim group_by As String
        If groupbByGlaccuuid = True Then group_by = " GROUP BY a.glaccuuid ORDER BY GLacc"
        ' ydr is debit minus credit. acctypeid_csv is placed as text inside IN(...), so it must be
        ' a non-empty comma-separated id list such as "9,17,37". Ledger rows with no matching
        ' glacc row drop out, because the WHERE clause tests b.acctypeid.
        Dim sql As String = "SELECT SUM(a.dr-a.cr) AS ydr, b.GLacc,b.accdesc,a.glaccuuid" _
        & " FROM generalledger a" _
        & " LEFT JOIN glacc b ON(b.glaccuuid=a.glaccuuid AND a.companyid=b.companyid)" _
        & " WHERE a.companyid=@companyid AND b.acctypeid IN(" & acctypeid_csv & ") AND refdate" _
        & " BETWEEN @from_date AND @to_date " & group_by & ";"

        Dim cm As SqlClient.SqlCommand = getCmd()
        ' Clearing first means only the three parameters below are bound, whatever the command
        ' from getCmd already held.
        cm.Parameters.Clear()
        ' A Nothing company id is bound as an empty string.
        cm.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        ' Both ends are widened to whole days and passed as text: midnight of from_date to
        ' 23:59:59 of to_date. Entries at any time on the last day are therefore counted.
        cm.Parameters.AddWithValue("@from_date", from_date.ToString("yyyy-MM-dd 00:00:00"))
        cm.Parameters.AddWithValue("@to_date", to_date.ToString("yyyy-MM-dd 23:59:59"))
        cm.Connection.Open()
        cm.CommandText = sql
        Dim dr As SqlClient.SqlDataReader = cm.ExecuteReader
        Dim DT As New DataTable
        ' Load reads the reader to its end, so the table stays usable after the connection closes.
        DT.Load(dr)
        cm.Connection.Close()
        Return DT
    End Function
    ''' <summary>
    ''' Same query, parameters and rules as the debit version, with the sign reversed: ydr is credit
    ''' minus debit.
    ''' </summary>
    Private Function glReport_cr_minus_dr_fr_to(ByVal from As Date, ByVal to_date As Date, ByVal acctypeid_csv As String, ByVal groupbByGlaccuuid As Boolean) As DataTable
        Dim group_by As String = ""
        Dim sql As String = ""
        If groupbByGlaccuuid = True Then group_by = " GROUP BY a.glaccuuid ORDER BY GLacc"
        sql = "SELECT SUM(a.cr-a.dr) AS ydr, b.GLacc,b.accdesc,a.glaccuuid FROM generalledger a LEFT JOIN glacc b ON (b.glaccuuid=a.glaccuuid AND a.companyid=b.companyid) WHERE a.companyid=@companyid AND b.acctypeid IN (" & acctypeid_csv.ToString & ") AND refdate BETWEEN @from_date AND @to_date " & group_by & ";"

        Dim cm As SqlClient.SqlCommand = getCmd()
        cm.Parameters.Clear()
        cm.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cm.Parameters.AddWithValue("@from_date", from.ToString("yyyy-MM-dd 00:00:00"))
        cm.Parameters.AddWithValue("@to_date", to_date.ToString("yyyy-MM-dd 23:59:59"))
        cm.Connection.Open()
        cm.CommandText = sql
        Dim dr As SqlClient.SqlDataReader = cm.ExecuteReader
        Dim DT As New DataTable
        DT.Load(dr)
        cm.Connection.Close()
        Return DT
    End Function

    Private Function getRetainedTotal(ByVal from_date As Date, ByVal to_date As Date) As DataTable
        ' Account type 16 is summed as credit minus debit with no grouping. Callers read
        ' Rows(0)("ydr") as the window's total.
        Dim acctypeid As Integer = 16
        Dim DT As DataTable = glReport_cr_minus_dr_fr_to(from_date, to_date, acctypeid.ToString, False)
        Return DT
    End Function
    ''' <summary>
    ''' month is a numeric string. The result has Val(month)+1 elements. When month is empty, the
    ''' function ends without a Return, so the result is Nothing.
    ''' </summary>
    Private Function getRetainedProfit(ByVal ToDate As Date, ByVal format As String, ByVal month As String) As Double()
        'Loop current month
        Dim retProArr1 As Double()
        Dim retProArr2 As Double()

        Dim pcoun As Integer = 0
        ' New Double(n){} has upper bound n, giving n+1 elements. The loops fill 0 to n-1, and the
        ' last slot stays 0.
        retProArr1 = New Double(Val(month)) {}
        Dim dday As Date
        Dim dday2 As Date
        If month <> "" Then
            Dim DT As DataTable
            Dim lastyeardr As Double
            If format = "m" Then
                For cur_month As Double = 0 To Val(month) - 1 Step 1
                    If cur_month = 0 Then
                        ' dday becomes the first instant of ToDate's month. dday2 becomes its last
                        ' second, built by formatting with DaysInMonth and parsing back.
                        Date.TryParse(ToDate.ToString("yyyy-MM-01 00:00:00"), dday)
                        Date.TryParse(ToDate.ToString("yyyy-MM-" & Date.DaysInMonth(ToDate.Year, ToDate.Month).ToString & " 23:59:59"), dday2)
                    Else
                        Date.TryParse(ToDate.ToString("yyyy-MM-01 00:00:00"), dday)
                        dday.AddMonths(-cur_month)
                        Date.TryParse(ToDate.ToString("yyyy-MM-" & Date.DaysInMonth(ToDate.Year, ToDate.Month).ToString & " 23:59:59"), dday2)
                        dday2.AddMonths(-cur_month)
                    End If

                    'Desc To prevent void reporting error in v1.8.4.6
                    DT = getRetainedTotal(dday, dday2)
                    ' If the table has no rows, lastyeardr keeps the value from the previous pass.
                    If DT.Rows.Count > 0 Then
                        lastyeardr = DT.Rows(0)("ydr")
                    End If
                    retProArr1(cur_month) = lastyeardr
                Next

                pcoun = 0
                ' Slot 0 is overwritten with the running total from the fixed 1950 start to the
                ' last day of ToDate's month. The 00:00:00 here does not cut the day short,
                ' because the query helper reformats the end to 23:59:59.
                Date.TryParse(ToDate.ToString("yyyy-MM-" & Date.DaysInMonth(ToDate.Year, ToDate.Month).ToString & " 00:00:00"), dday2)
                dday2.AddMonths(-pcoun)
                DT = getRetainedTotal(CDate("1950-1-1"), dday2)
                lastyeardr = DT.Rows(0)("ydr")
                retProArr1(pcoun) = lastyeardr

            ElseIf format = "y" Then
                For cur_month As Double = 0 To Val(month) - 1 Step 1
                    If cur_month = 0 Then
                        Date.TryParse(ToDate.ToString("yyyy-MM-01 00:00:00"), dday)
                        Date.TryParse(ToDate.ToString("yyyy-MM-" & Date.DaysInMonth(ToDate.Year, ToDate.Month).ToString & " 23:59:59"), dday2)
                    Else
                        Date.TryParse(ToDate.ToString("yyyy-MM-01 00:00:00"), dday)
                        dday.AddYears(-cur_month)
                        ' In yearly mode the window's end becomes year-end of ToDate's year, while
                        ' the start stays the first of ToDate's month.
                        Date.TryParse(ToDate.ToString("yyyy-12-31 23:59:59"), dday2)
                        dday2.AddYears(-cur_month)
                    End If
                    DT = getRetainedTotal(dday, dday2)
                    lastyeardr = DT.Rows(0)("ydr")
                    retProArr1(cur_month) = lastyeardr
                Next

                pcoun = 0
                ' As in monthly mode, slot 0 ends up holding the running total, here up to
                ' year-end.
                Date.TryParse(ToDate.ToString("yyyy-12-31 00:00:00"), dday2)
                DT = getRetainedTotal(CDate("1950-1-1"), dday2)
                lastyeardr = DT.Rows(0)("ydr")
                retProArr1(pcoun) = lastyeardr
            End If
            'end generate 1950 by month
            retProArr2 = New Double(Val(month)) {}

            ' Worked example with month "3": before reversal [running total, p1, p2, 0], after it
            ' [0, p2, p1, running total]. The running total therefore lands in the last slot.
            For o As Integer = 0 To retProArr1.Length - 1
                retProArr2(o) = retProArr1(retProArr1.Length - o - 1)
            Next
            Return retProArr2
        End If
    End Function

    ''' <summary>
    ''' Types 21 and 33 are summed as credit minus debit, then reduced by the region comment's
    ''' expense types (debit minus credit) and by opening and closing stock. Only the first entry of
    ''' each stock list is used. Example: 1000 - 600 - 50 - 30 = 320.
    ''' </summary>
    Private Function getNetIncomeFromTo(ByVal from_date As Date, ByVal to_date As Date, ByVal format As String) As Double
        Dim acctypeid As String = "21,33"
        Dim DT As DataTable = glReport_cr_minus_dr_fr_to(from_date, to_date, acctypeid, False)
        acctypeid = "9,17,37,35,36,38,39,13,34"
        Dim DT2 As DataTable = glReport_dr_minus_cr_fr_to(from_date, to_date, acctypeid, False)
        Dim total As Double
        Dim stockArr As stock_array = getStock_fr_to(from_date, to_date, format)
        Dim openStock As Double = stockArr.open_stock_value(0)
        Dim closeStock As Double = stockArr.close_stock_value(0)
        total = DT.Rows(0)("ydr") - DT2.Rows(0)("ydr") - openStock - closeStock
        Return total
    End Function
    ''' <summary>
    ''' Uses the same month rules and array size as getRetainedProfit, but all slots stay 0 when
    ''' month is empty.
    ''' </summary>
    Private Function getRetainedProfitBF(ByVal ToDate As Date, ByVal format As String, ByVal month As String) As Double()
        'For Retainned profit BF starts
        Dim retProArr1 As Double()
        Dim retProArr2 As Double()
        ' This is computed before the month check, but only read inside it.
        Dim retProArr0 As Double() = getRetainedProfit(ToDate, format, month)

        retProArr1 = New Double(Val(month)) {}
        retProArr2 = New Double(Val(month)) {}

        Dim dday As Date
        Dim dday2 As Date
        If month <> "" Then
            If format = "m" Then
                For cur_month As Double = 0 To Val(month) - 1 Step 1
                    If cur_month = 0 Then
                        Date.TryParse(ToDate.ToString("yyyy-MM-01 00:00:00"), dday)
                        Date.TryParse(ToDate.ToString("yyyy-MM-" & Date.DaysInMonth(ToDate.Year, ToDate.Month).ToString & " 23:59:59"), dday2)
                    Else
                        Date.TryParse(ToDate.ToString("yyyy-MM-01 00:00:00"), dday)
                        dday.AddMonths(-cur_month)
                        Date.TryParse(ToDate.ToString("yyyy-MM-" & Date.DaysInMonth(ToDate.Year, ToDate.Month).ToString & " 23:59:59"), dday2)
                        dday2.AddMonths(-cur_month)

                    End If
                    retProArr1(cur_month) = getNetIncomeFromTo(dday, dday2, format)
                Next

                ' In monthly mode the extra slot gets net income from the 1950 start to the first
                ' day of the month before ToDate.
                Date.TryParse(ToDate.AddMonths(-1).ToString("yyyy-MM-01 00:00:00"), dday2)
                retProArr1(Val(month)) = getNetIncomeFromTo(CDate("1950-1-1"), dday2, format)

            ElseIf format = "y" Then
                For cur_month As Double = 0 To Val(month) - 1 Step 1
                    If cur_month = 0 Then
                        Date.TryParse(ToDate.ToString("yyyy-01-01 00:00:00"), dday)
                        Date.TryParse(ToDate.ToString("yyyy-12-31 23:59:59"), dday2)
                    Else
                        ' Yearly windows step back one calendar year per pass: pass 0 covers
                        ' ToDate's year, pass 1 the year before, and so on.
                        Date.TryParse(ToDate.AddYears(-cur_month).ToString("yyyy-01-01 00:00:00"), dday)
                        Date.TryParse(ToDate.AddYears(-cur_month).ToString("yyyy-12-31 23:59:59"), dday2)
                    End If
                    retProArr1(cur_month) = getNetIncomeFromTo(dday, dday2, format)
                Next

                ' The extra slot covers the 1950 start up to the first of ToDate's month,
                ' Val(month) years earlier.
                Date.TryParse(ToDate.AddYears(-Val(month)).ToString("yyyy-MM-01 00:00:00"), dday2)
                retProArr1(Val(month)) = getNetIncomeFromTo(CDate("1950-1-1"), dday2, format)
            End If

            'end generate 1950 by month
            Dim retProArrRev As Double() = New Double(Val(month)) {}

            ' Reversal moves the long-range figure from the last slot to slot 0.
            For o As Integer = 0 To retProArr1.Length - 1
                retProArrRev(o) = retProArr1(retProArr1.Length - o - 1)
            Next

            ' Each output slot co is a suffix sum of retProArrRev and retProArr0 over indices co+1
            ' to month. With month 2, slot 0 adds indices 1 and 2, slot 1 adds index 2, and slot 2
            ' stays 0. For a format other than "m" or "y", every input is 0, so the output is all
            ' zeros.
            For co As Double = 0 To Val(month) - 1 Step 1
                For o As Integer = co + 1 To retProArr1.Count - 1

                    retProArr2(co) += retProArrRev(o)

                    retProArr2(co) += retProArr0(o)
                Next
            Next
        End If

        Return retProArr2
        'end retainedProfitBF
    End Function
    ''' <summary>
    ''' Each get...Total helper must return a table with a ydr column and columns bal0 to
    ''' bal(month-1). The result is an ArrayList of month+1 Doubles: the whole-range net income
    ''' first, then one value per period.
    ''' </summary>
    Private Function getNetIncome(ByVal to_date As Date, ByVal format As String, ByVal month As Integer) As ArrayList
        Dim revenueDT As DataTable = getRevenueTotal(to_date, format, month)

        'Dataset get adjustment
        Dim adjustDT As DataTable = getAdjustmentTotal(to_date, format, month)

        'Dataset get Other Incomes
        Dim otherIncomeDT As DataTable = getOtherIncomeTotal(to_date, format, month)

        Dim fixedOverheadDT As DataTable = getFixedOverheadTotal(to_date, format, month)

        'Dataset get G/Admin Expences
        Dim generalAdminExpensesDT As DataTable = getGeneralAdminExpensesTotal(to_date, format, month)

        Dim salesDistributionDT As DataTable = getSalesDistriTotal(to_date, format, month)

        Dim financeDT As DataTable = getFinanceTotal(to_date, format, month)

        Dim cogDT As DataTable = getCOGTotal(to_date, format, month)

        Dim otherExpensesDT As DataTable = getOtherExpensesTotal(to_date, format, month)

        Dim appro_incom As DataTable = getAppropriationTotal(to_date, format, month)

        Dim taxDT As DataTable = getTaxTotal(to_date, format, month)

        Dim stockBalArr As stock_array = getStock(to_date, format, month)

        Dim Stock_bal_o As System.Collections.Generic.List(Of Double) = stockBalArr.open_stock_value
        Dim Stock_bal_c As System.Collections.Generic.List(Of Double) = stockBalArr.close_stock_value

        Dim bal_openstock, bal_closestock As Double
        ' The stock lists may be shorter than month. Missing periods count as zero, both in these
        ' totals and in the per-period formula below.
        For k = 0 To month - 1 Step 1
            If Stock_bal_o.Count > k Then
                bal_openstock += Stock_bal_o.Item(k)
            End If
        Next
        For k = 0 To month - 1 Step 1
            If Stock_bal_c.Count > k Then
                bal_closestock += Stock_bal_c.Item(k)
            End If
        Next

        Dim revenueYBal As Double
        ' Declared with upper bound month, so each array has one slot past the last period, which
        ' is never filled.
        Dim revenueBal(month) As Double
        'revenue
        For row = 0 To revenueDT.Rows.Count - 1

            revenueYBal += revenueDT.Rows(row)("ydr")
            For j = 0 To month - 1
                revenueBal(j) += revenueDT.Rows(row)("bal" + j.ToString)
            Next
        Next

        Dim adjustYbal As Double
        Dim adjustBal(month) As Double
        For row = 0 To adjustDT.Rows.Count - 1
            adjustYbal += adjustDT.Rows(row)("ydr")
            For j = 0 To month - 1
                adjustBal(j) += adjustDT.Rows(row)("bal" + j.ToString)
            Next
        Next

        Dim otherIncomeYbal As Double
        Dim otherIncomeBal(month) As Double
        For i = 0 To otherIncomeDT.Rows.Count - 1
            otherIncomeYbal += otherIncomeDT.Rows(i)("ydr")
            For j = 0 To month - 1
                otherIncomeBal(j) += otherIncomeDT.Rows(i)("bal" & j.ToString)
            Next
        Next

        Dim fixedOverheadYBal As Double
        Dim fixedOverheadBal(month) As Double
        For row = 0 To fixedOverheadDT.Rows.Count - 1
            fixedOverheadYBal += fixedOverheadDT.Rows(row)("ydr")
            For j = 0 To month - 1
                fixedOverheadBal(j) += fixedOverheadDT.Rows(row)("bal" + j.ToString)
            Next
        Next

        Dim generalAdminExpensesYBal As Double
        Dim generalAdminExpensesBal(month) As Double
        For row = 0 To generalAdminExpensesDT.Rows.Count - 1
            generalAdminExpensesYBal += generalAdminExpensesDT.Rows(row)("ydr")
            For j = 0 To month - 1
                generalAdminExpensesBal(j) += generalAdminExpensesDT.Rows(row)("bal" + j.ToString)
            Next
        Next

        Dim salesDistributionYBal As Double
        Dim salesDistributionBal(month) As Double
        For row = 0 To salesDistributionDT.Rows.Count - 1
            salesDistributionYBal += salesDistributionDT.Rows(row)("ydr")
            For j = 0 To month - 1
                salesDistributionBal(j) += salesDistributionDT.Rows(row)("bal" + j.ToString)
            Next
        Next

        Dim financeYBal As Double
        Dim financeBal(month) As Double
        For row = 0 To financeDT.Rows.Count - 1
            financeYBal += financeDT.Rows(row)("ydr")
            For j = 0 To month - 1
                financeBal(j) += financeDT.Rows(row)("bal" + j.ToString)
            Next
        Next

        Dim cogYBal As Double
        Dim cogBal(month) As Double
        For row = 0 To cogDT.Rows.Count - 1
            cogYBal += cogDT.Rows(row)("ydr")
            For j = 0 To month - 1
                cogBal(j) += cogDT.Rows(row)("bal" + j.ToString)
            Next
        Next

        Dim otherExpensesYBal As Double
        Dim otherExpensesBal(month) As Double
        For row = 0 To otherExpensesDT.Rows.Count - 1
            otherExpensesYBal += otherExpensesDT.Rows(row)("ydr")
            For j = 0 To month - 1
                otherExpensesBal(j) += otherExpensesDT.Rows(row)("bal" + j.ToString)
            Next
        Next

        Dim appro_incomYBal As Double
        Dim appro_income(month) As Double
        For row = 0 To appro_incom.Rows.Count - 1
            appro_incomYBal += appro_incom.Rows(row)("ydr")
            For j = 0 To month - 1
                appro_income(j) += appro_incom.Rows(row)("bal" + j.ToString)
            Next
        Next

        Dim taxYBal As Double
        Dim taxBal(month) As Double
        For row = 0 To taxDT.Rows.Count - 1
            taxYBal += taxDT.Rows(row)("ydr")
            For j = 0 To month - 1
                taxBal(j) += taxDT.Rows(row)("bal" + j.ToString)
            Next
        Next

        Dim netincomelist As New ArrayList()
        ' Revenue and other income add. Adjustments, the expense categories, appropriation, tax
        ' and both stock totals subtract. Example: 500 - 20 + 30 - 300 - 10 - 40 = 160.
        Dim netresult As Double = revenueYBal - adjustYbal + otherIncomeYbal - fixedOverheadYBal - generalAdminExpensesYBal - salesDistributionYBal - financeYBal - cogYBal - otherExpensesYBal - appro_incomYBal - taxYBal - bal_openstock - bal_closestock
        netincomelist.Add(netresult)
        For i As Integer = 0 To month - 1 Step 1
            ' This is the same formula per period, with stock read from the lists directly and
            ' zero where a list has no entry.
            Dim netResultArr As Double = revenueBal(i) - adjustBal(i) + otherIncomeBal(i) - fixedOverheadBal(i) - generalAdminExpensesBal(i) - salesDistributionBal(i) - financeBal(i) - cogBal(i) - If(Stock_bal_o.Count > i, Stock_bal_o.Item(i), 0) - If(Stock_bal_c.Count > i, Stock_bal_c.Item(i), 0) - otherExpensesBal(i) - appro_income(i) - taxBal(i)
            netincomelist.Add(netResultArr)
        Next
        Return netincomelist
    End Function
    ''' <summary>
    ''' Adds one row to the caller's table. GLacc, accdesc and ydr come from col1 to col3, and the
    ''' function returns no value.
    ''' </summary>
    Private Function generateRow(ByRef dt As DataTable, ByVal year As String, ByVal col1 As String, ByVal col2 As String, ByVal col3 As String, ByVal col_arr As Array, ByVal col_arr_line As Boolean)
        Dim dr As DataRow = dt.NewRow
        dr("GLacc") = col1
        dr("accdesc") = col2
        'convert array into monthly fields
        If col_arr_line Then
            ' Both branches store col3 in ydr. The flag only decides whether the per-period
            ' columns are filled.
            dr("ydr") = col3
        Else
            dr("ydr") = col3
        End If
        ' The loop runs from 0 to Val(year) inclusive. col_arr therefore needs year+1 elements,
        ' and dt needs columns named "0" through year; whole Double values format as "0", "1" and
        ' so on.
        For i As Double = 0 To Val(year) Step 1
            If col_arr_line Then
                dr(i.ToString) = col_arr(i)
            End If
        Next
        ' Because dt is ByRef and the row is added here, the caller's table grows by exactly one
        ' row per call.
        dt.Rows.Add(dr)
    End Function
#End Region

End Class
