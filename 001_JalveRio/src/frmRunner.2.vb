' Runs the runner form's background upkeep. It starts worker threads for attendance and receipt
' sync, and raises membership alerts from the customer and recurrence_item tables. It also resets
' prepaid credit balances on a schedule. The sync starters read their syncdb rows, hand work to a
' thread and then start tSync, but only while WELSALIX3x.expirydate is still in the future. The
' two prepaid reset routines ask checkJobFinished whether a period's reset has already run, call
' resetCredits to post the reset, and then record a completion alert that the next
' checkJobFinished call can see. Progress lines are written to lstTasks.
Imports System.Threading
Imports System.Data.SqlClient
Imports ixlavel
Imports ixlavel.clsAlert3x
Partial Public Class frmRunner
    Inherits Form

    ''' <summary>
    ''' Running count raised by each Timer1 tick and shown in lstTasks.
    ''' </summary>
    Private qr As Integer

    ''' <summary>
    ''' Loads the uploadAttendance rows from syncdb and passes them to a new worker thread, then
    ''' starts the tSync timer.
    ''' </summary>
    Private Sub syncAttn()
        Dim cmdSql As String
        Dim rdr As SqlClient.SqlDataReader
        Dim dt As New DataTable

        ' Once the expiry date has been reached, the method returns before any database work, so
        ' no thread is created and tSync is not started.
        If WELSALIX3x.expirydate <= Now Then
            Exit Sub
        End If

        Dim Command As SqlClient.SqlCommand
        Command = getCmd()

        ' The ordering by sync_status, then stepno, then lastsync decides the order in which
        ' syncTaskContact receives the rows.
        cmdSql = "select stepno, label, function_name, sync_status, lastsync from syncdb where function_name ='uploadAttendance' order by sync_status, stepno, lastsync"
        ' The query text goes through tsql_mysql.t_my_select before it is assigned to the command.
        cmdSql = tsql_mysql.t_my_select(cmdSql)
        Command.CommandText = cmdSql

        ' The connection is open only for this read. DataTable.Load consumes the whole reader
        ' before Close, so the worker gets a table that needs no open connection.
        Command.Connection.Open()
        rdr = Command.ExecuteReader
        dt.Load(rdr)
        Command.Connection.Close()

        ' The lambda captures the local dt, and the thread is kept in the dbsyncAttn field.
        dbsyncAttn = New Thread(Sub() syncTaskContact(dt))
        dbsyncAttn.Start()
        ' The timer is started only after the worker thread has been launched.
        tSync.Start()
    End Sub

    ''' <summary>
    ''' Reads the syncReceipt rows from syncdb, clears the receipt-import flag, launches syncReceipt
    ''' on a worker thread and starts tSync.
    ''' </summary>
    Private Sub syncdb_receipt()
        Dim r1 As New Random
        Dim Maximum As Integer
        Dim randomNumber As Integer
        Dim cmdSql As String
        Dim rdr As SqlClient.SqlDataReader
        Dim dt As New DataTable

        Randomize()
        Maximum = 100
        randomNumber = r1.Next(0, Maximum)

        ' The same expiry gate as syncAttn. Past the expiry date, no query runs, the flag is left
        ' unchanged and no thread is started.
        If WELSALIX3x.expirydate <= Now Then
            Exit Sub
        End If
        Dim Command As SqlClient.SqlCommand
        Command = getCmd()

        ' There is no ORDER BY here, so the row order is whatever the database returns.
        cmdSql = "select stepno, label, function_name, sync_status, lastsync from syncdb where function_name ='syncReceipt'"
        cmdSql = tsql_mysql.t_my_select(cmdSql)
        Command.CommandText = cmdSql

        Command.Connection.Open()
        rdr = Command.ExecuteReader
        dt.Load(rdr)
        Command.Connection.Close()
        ' The receipt-import flag is set to False before the worker thread starts.
        WELSALIXAdmin3x.varImportReceiptList = False
        ' The connection is already closed at this point; the worker uploads the receipts.
        dbsync_receipt = New Thread(Sub() syncReceipt())
        dbsync_receipt.Start()

        tSync.Start()
    End Sub
    ''' <summary>
    ''' Raises "membership expire in N days" alerts for memberships whose end date falls on the
    ''' calendar day that is days from now. alertCount picks the alert level (1, 2 or 3), and a
    ''' membership already holding a notice of that level is skipped.
    ''' </summary>
    Private Sub Member_expired_daysAlert(ByVal days As Integer, ByVal alertCount As Integer)
        Dim dtAlert As New DataTable
        Dim alertList As ArrayList
        Dim alertType As clsAlert3x.alertType
        Dim strSql As String = ""
        Dim autouuid As String
        Dim dr As DataRow
        Dim i As Integer

        dtAlert.Rows.Clear()
        dtAlert.Columns.Clear()
        ' Customers with this non-active status id are left out. The query below also keeps
        ' customers whose member_status is null.
        autouuid = contact_dll.getMemberNonActiveStatusID
        ' The inner query groups customer and recurrence_item rows per customer, end date, item
        ' and start date. The outer query left-joins ac_notice on the recurrence item to expose
        ' any existing notices, then keeps only end dates within one whole day. For example, days
        ' = 7 gives a window from 00:00:00 to 23:59:59 of the date seven days ahead. The final
        ' grouping yields one row per customer, item and notice_type, and a row with no notice
        ' gets '' from COALESCE.
        strSql = "SELECT recurr.customeruuid, max(recurr.comname) as comname, min(COALESCE(CONVERT(NVARCHAR(50), recurr.startdate, 23), '')) AS startdate ,max(COALESCE(CONVERT(NVARCHAR(50), recurr.enddate, 23), '')) AS enddate,max(recurr.recurrence_item_uuid) as recurrence_item_uuid ,itemuuid,max(COALESCE(ac.notice_uuid,'')) as notice_uuid,max(COALESCE(ac.notice_type,'')) as notice_type" &
                           " FROM (Select c.customeruuid,c.comname ,max(startdate) AS startdate ,max(enddate) AS enddate ,r.recurrence_item_uuid,r.itemuuid" &
                           " FROM customer c" &
                           " LEFT JOIN recurrence_item r" &
                           " ON r.customeruuid = c.customeruuid where enddate <> '' and (c.member_status != '" & autouuid & "' or c.member_status is null)" &
                           " group by c.customeruuid, c.comname, enddate, recurrence_item_uuid,startdate, r.itemuuid) recurr" &
                           " Left Join ac_notice ac On recurr.recurrence_item_uuid = ac.refuuid" &
                           " where (enddate >= '" & Now.AddDays(days).ToString("yyyy-MM-dd 00:00:00") & "' and enddate <= '" & Now.AddDays(days).ToString("yyyy-MM-dd 23:59:59") & "')" &
                           " group by recurr.customeruuid, itemuuid, ac.notice_type;"
        strSql = tsql_mysql.t_my_select(strSql)
        Dim adp As SqlDataAdapter = getAdp(strSql)
        Try
            ' A failed fill only shows a message box. The method then carries on with whatever
            ' rows were loaded, and an empty table raises no alerts.
            adp.Fill(dtAlert)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Only the values 1, 2 and 3 set alertType. Any other value leaves it at the enum's
        ' default value.
        If alertCount = 1 Then alertType = clsAlert3x.alertType.alert_membership_alert_one
        If alertCount = 2 Then alertType = clsAlert3x.alertType.alert_membership_alert_two
        If alertCount = 3 Then alertType = clsAlert3x.alertType.alert_membership_alert_three
        ' The first pass collects "recurrence_item_uuid notice_type" keys for the rows that
        ' already carry this level's notice.
        alertList = New ArrayList
        For i = 0 To dtAlert.Rows.Count - 1
            If dtAlert.Rows(i)("notice_type") = alertType.ToString Then
                alertList.Add(dtAlert.Rows(i)("recurrence_item_uuid") & " " & dtAlert.Rows(i)("notice_type"))
            End If
        Next

        ' The second pass inserts an alert for each row whose notice is not of this level. Because
        ' the SQL returns one row per notice_type, a membership holding both a level-one and a
        ' level-two notice appears twice when alertCount is 2. The level-one row would insert
        ' again if the key list did not already contain that item with the level-two type.
        For Each dr In dtAlert.Rows
            ' Rows with an empty customer id produce no alert.
            If dr("customeruuid") <> "" Then
                If dr("notice_type") <> alertType.ToString Then
                    If alertList Is Nothing Then
                        alert_dll.insertAlert(dr("customeruuid"), dr("recurrence_item_uuid"), "recurrence_item", dr("comname") & " membership expire in " & days.ToString & " days on " & dr("enddate"),
                                          alertType, WELSALIX3x.currentAdminUUID, "", 1, False)
                    Else
                        If Not alertList.Contains(dr("recurrence_item_uuid") & " " & alertType.ToString) Then 'table insert duplicate record. This one can avoid duplicate.
                            alert_dll.insertAlert(dr("customeruuid"), dr("recurrence_item_uuid"), "recurrence_item", dr("comname") & " membership expire in " & days.ToString & " days on " & dr("enddate"),
                                          alertType, WELSALIX3x.currentAdminUUID, "", 1, False)
                        End If
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Finds active members whose latest membership end date is already past, deactivates each one
    ''' and records a "Member ... expired" alert.
    ''' </summary>
    Private Sub Member_deactivate()
        Dim dtDeActivate As New DataTable
        Dim strSql As String = ""
        Dim autouuid As String
        Dim dr As DataRow

        ' The table is freshly created, so clearing its rows and columns leaves it empty before
        ' the fill.
        dtDeActivate.Rows.Clear()
        dtDeActivate.Columns.Clear()
        ' Same non-active status id as in the expiry alert query. Here it is tested only with !=,
        ' and in SQL a null member_status fails that test, so customers with a null status are not
        ' selected.
        autouuid = contact_dll.getMemberNonActiveStatusID
        ' Per customer, the inner query takes the latest end date and the largest
        ' recurrence_item_uuid. The outer query formats the end date with style 20 and keeps only
        ' end dates earlier than the current time.
        strSql = "select customeruuid, comname, COALESCE(CONVERT(nvarchar(50), enddate, 20),'') as enddate, recurrence_item_uuid from" &
                 " (Select c.customeruuid, c.comname, max(enddate) as enddate, max(r.recurrence_item_uuid) as recurrence_item_uuid" &
                 " From customer c" &
                 " left join recurrence_item r" &
                 " on r.customeruuid = c.customeruuid where enddate <> '' and c.member_status != '" & autouuid & "'" &
                 " group by c.customeruuid, c.comname) a where enddate < '" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "';"
        strSql = tsql_mysql.t_my_select(strSql)
        Dim adp As SqlDataAdapter = getAdp(strSql)
        ' As in the alert method, a fill failure is shown and processing continues with the rows
        ' loaded so far.
        Try
            adp.Fill(dtDeActivate)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Each customer is handled separately. A failure in deActivateMembership is shown in a
        ' message box, but the expired alert is still inserted for that customer.
        For Each dr In dtDeActivate.Rows
            If dr("customeruuid") <> "" Then
                Try
                    inventory3x_cls.deActivateMembership("", dr("customeruuid"))
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                alert_dll.insertAlert(dr("customeruuid"), dr("recurrence_item_uuid"), "recurrence_item", "Member " & dr("comname") & " expired",
                                  clsAlert3x.alertType.alert_membership_expired, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each tick raises the counter and appends a "Found n alerts" line.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        qr += 1
        lstTasks.Items.Add("Found " & qr & " alerts")
        ' Setting TopIndex to the last item scrolls the list so the newest line stays visible.
        lstTasks.TopIndex = lstTasks.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Opens the settings dialog only when the account is not flagged as expired and the password
    ''' dialog confirms the setting permission.
    ''' </summary>
    Private Sub SettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired") : Exit Sub
        End If
        ' The permission must be set on frmPassword3x before ShowDialog, and
        ' permission_authenticated is read afterwards to decide whether settings may open.
        frmPassword3x.permission_to_verify = WELSALIX3x.perm_Setting
        frmPassword3x.ShowDialog()
        If frmPassword3x.permission_authenticated = False Then Exit Sub
        frmSetting3x.ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs the single reset frequency configured in WELSALIXAdmin3x.varPrepaidResetFrequency for
    ''' all customers at once. The empty If branch means the method continues only when resets are
    ''' enabled and are not tied to member expiry.
    ''' </summary>
    Private Sub prepaidCreditResetCollectively()

        If WELSALIXAdmin3x.varPrepaidCreditsResetEnable = True And WELSALIXAdmin3x.varPrepaidResetWhenMemberExpire = False Then
        Else
            Exit Sub
        End If
        lstTasks.Items.Add("Checking for prepaid reset queue")
        ' Each frequency maps to its own alertType and task_frequency. checkJobFinished is asked
        ' whether that alert's job is already done for the current period. If not, resetCredits
        ' runs with no frequency filter, so every customer not marked offline '3' is reset, and a
        ' completion alert naming the frequency is inserted. A frequency string that matches no
        ' branch does nothing except log the two progress lines.
        If WELSALIXAdmin3x.varPrepaidResetFrequency = "Annually" Then
            Dim alert As alertType
            alert = alertType.credit_bal_reset_yearly
            If checkJobFinished(task_frequency.annually, alert.ToString) = False Then
                resetCredits()
                alert_dll.insertAlert("", "", "cust_credit_trans", WELSALIXAdmin3x.varPrepaidResetFrequency + " prepaid credit reset completed.",
                                    alert, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If
        ElseIf WELSALIXAdmin3x.varPrepaidResetFrequency = "Quarterly" Then
            Dim alert As alertType
            alert = alertType.credit_bal_reset_quarterly
            If checkJobFinished(task_frequency.quarterly, alert.ToString) = False Then
                resetCredits()
                alert_dll.insertAlert("", "", "cust_credit_trans", WELSALIXAdmin3x.varPrepaidResetFrequency + " prepaid credit reset completed.",
                                    alert, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If
        ElseIf WELSALIXAdmin3x.varPrepaidResetFrequency = "Monthly" Then
            Dim alert As alertType
            alert = alertType.credit_bal_reset_monthly
            If checkJobFinished(task_frequency.monthly, alert.ToString) = False Then
                resetCredits()
                alert_dll.insertAlert("", "", "cust_credit_trans", WELSALIXAdmin3x.varPrepaidResetFrequency + " prepaid credit reset completed.",
                                    alert, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If
        ElseIf WELSALIXAdmin3x.varPrepaidResetFrequency = "Weekly" Then
            Dim alert As alertType
            alert = alertType.credit_bal_reset_weekly
            ' For weekly resets the week boundary comes from varStartOfWeek. Values other than
            ' Sunday or Monday skip the weekly reset entirely.
            If WELSALIXAdmin3x.varStartOfWeek = "Sunday" Then
                If checkJobFinished(task_frequency.weekly_sunday, alert.ToString) = False Then
                    resetCredits()
                    alert_dll.insertAlert("", "", "cust_credit_trans", WELSALIXAdmin3x.varPrepaidResetFrequency + " prepaid credit reset completed.",
                                        alert, WELSALIX3x.currentAdminUUID, "", 1, False)
                End If
            ElseIf WELSALIXAdmin3x.varStartOfWeek = "Monday" Then
                If checkJobFinished(task_frequency.weekly_monday, alert.ToString) = False Then
                    resetCredits()
                    alert_dll.insertAlert("", "", "cust_credit_trans", WELSALIXAdmin3x.varPrepaidResetFrequency + " prepaid credit reset completed.",
                                        alert, WELSALIX3x.currentAdminUUID, "", 1, False)
                End If
            End If
        ElseIf WELSALIXAdmin3x.varPrepaidResetFrequency = "Daily" Then
            Dim alert As alertType
            alert = alertType.credit_bal_reset_daily
            If checkJobFinished(task_frequency.daily, alert.ToString) = False Then
                resetCredits()
                alert_dll.insertAlert("", "", "cust_credit_trans", WELSALIXAdmin3x.varPrepaidResetFrequency + " prepaid credit reset completed.",
                                    alert, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If
        End If
        lstTasks.Items.Add("Checking for prepaid reset queue ... Done")
    End Sub

    ''' <summary>
    ''' Checks every frequency in turn under the same enable guard. Each pending period calls
    ''' resetCredits with that frequency name, so only customers whose
    ''' credit_balance_reset_frequency equals it are reset. For example, a customer set to Monthly
    ''' is touched only by the monthly pass.
    ''' </summary>
    Private Sub prepaidCreditResetIndividually()

        If WELSALIXAdmin3x.varPrepaidCreditsResetEnable = True And WELSALIXAdmin3x.varPrepaidResetWhenMemberExpire = False Then
        Else
            Exit Sub
        End If
        lstTasks.Items.Add("Checking for prepaid reset queue")

        Dim alert As alertType
        alert = alertType.credit_bal_reset_yearly
        If checkJobFinished(task_frequency.annually, alert.ToString) = False Then
            resetCredits("Annually")
            alert_dll.insertAlert("", "", "cust_credit_trans", "Yearly prepaid credit reset completed.",
                                    alert, WELSALIX3x.currentAdminUUID, "", 1, False)
        End If
        alert = alertType.credit_bal_reset_quarterly
        If checkJobFinished(task_frequency.quarterly, alert.ToString) = False Then
            resetCredits("Quarterly")
            alert_dll.insertAlert("", "", "cust_credit_trans", "Quarterly prepaid credit reset completed.",
                                    alert, WELSALIX3x.currentAdminUUID, "", 1, False)
        End If
        alert = alertType.credit_bal_reset_monthly
        If checkJobFinished(task_frequency.monthly, alert.ToString) = False Then
            resetCredits("Monthly")
            alert_dll.insertAlert("", "", "cust_credit_trans", "Monthly prepaid credit reset completed.",
                                    alert, WELSALIX3x.currentAdminUUID, "", 1, False)
        End If
        ' The weekly pass uses the same start-of-week rule as the collective method, and other
        ' values skip it.
        alert = alertType.credit_bal_reset_weekly
        If WELSALIXAdmin3x.varStartOfWeek = "Sunday" Then
            If checkJobFinished(task_frequency.weekly_sunday, alert.ToString) = False Then
                resetCredits("Weekly")
                alert_dll.insertAlert("", "", "cust_credit_trans", "Weekly prepaid credit reset completed.",
                                        alert, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If
        ElseIf WELSALIXAdmin3x.varStartOfWeek = "Monday" Then
            If checkJobFinished(task_frequency.weekly_monday, alert.ToString) = False Then
                resetCredits("Weekly")
                alert_dll.insertAlert("", "", "cust_credit_trans", "Weekly prepaid credit reset completed.",
                                        alert, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If
        End If
        alert = alertType.credit_bal_reset_daily
        If checkJobFinished(task_frequency.daily, alert.ToString) = False Then
            resetCredits("Daily")
            alert_dll.insertAlert("", "", "cust_credit_trans", "Daily prepaid credit reset completed.",
                                    alert, WELSALIX3x.currentAdminUUID, "", 1, False)
        End If

        lstTasks.Items.Add("Checking for prepaid reset queue ... Done")
    End Sub

    ''' <summary>
    ''' Resets the prepaid credit of each selected customer. The current balance is written off, the
    ''' company-funded part is reversed, a fresh credit is posted as paired company and customer
    ''' transactions, and the customer row is updated. An empty frequency selects all customers who
    ''' are not offline '3'.
    ''' </summary>
    Private Sub resetCredits(Optional creditBalanceResetFrequency As String = "")
        Dim strSql As String
        Dim strSqlcondition As String
        ' Two commands with separate connections are needed because cmd's reader stays open for
        ' the whole loop while cmdX runs the per-customer statements. One SqlConnection cannot run
        ' another command while a reader is open, unless multiple active result sets are enabled.
        Dim cmd As SqlCommand = getCmd()
        Dim cmdX As SqlCommand = getCmd()
        Dim dr As SqlDataReader
        Dim deductionBalance, totalCreditBalance, creditBalanceCompany, predefineCredit, companyRecord As Double
        Dim transactionType, tuuid, transactionuid As String

        cmd.Connection.Open()
        cmdX.Connection.Open()
        strSqlcondition = ""
        ' The @frequency filter is added only when a frequency was given.
        If creditBalanceResetFrequency <> "" Then
            strSqlcondition = strSqlcondition & " and credit_balance_reset_frequency = @frequency "
            cmd.Parameters.AddWithValue("@frequency", creditBalanceResetFrequency)
        End If
        strSql = ""
        ' Customers with offline = '3' are excluded, while a null offline value is kept.
        strSql = "select customeruuid, credit_balance_decimal, credit_balance_company, credit_balance_reset_value" &
                 " from customer" &
                 " where (offline <> '3' or offline is null) " & strSqlcondition & ";"
        cmd.CommandText = strSql
        dr = cmd.ExecuteReader

        While dr.Read()
            ' The current balance is the sum of the customer's credit transactions, rounded to 6
            ' places. Any failure in reading it leaves the balance at 0.
            strSql = "select sum(credit) from cust_credit_trans where customeruuid= @customeruuid;"
            cmdX.CommandText = strSql
            cmdX.Parameters.Clear()
            cmdX.Parameters.AddWithValue("@customeruuid", dr("customeruuid").ToString)
            totalCreditBalance = 0
            Try
                totalCreditBalance = Math.Round(Val(cmdX.ExecuteScalar.ToString), 6, MidpointRounding.AwayFromZero)
            Catch ex As Exception

            End Try
            ' This query reuses the @customeruuid parameter still set from the sum query. At most
            ' 10 rows are counted, because only whether any company credit record exists matters.
            strSql = "select count(customeruuid) from (select top(10) customeruuid from cust_credit_trans_company where customeruuid = @customeruuid) a;"
            cmdX.CommandText = strSql
            companyRecord = 0
            Try
                companyRecord = cmdX.ExecuteScalar
            Catch ex As Exception

            End Try

            creditBalanceCompany = Math.Round(Val(dr("credit_balance_company").ToString), 6, MidpointRounding.AwayFromZero)
            transactionuid = ""
            deductionBalance = 0
            tuuid = ""
            ' In VB, And binds tighter than Or, so this reads as (company balance > 0 And total >=
            ' company balance) Or (company records exist And company balance = 0). For example,
            ' with total 50 and company 30, the deduction becomes 20, the total becomes 30 and a
            ' -30 company row is written. With total 20 and company 30, the condition is false,
            ' the deduction stays 0 and all 20 is reversed below.
            If creditBalanceCompany > 0 And totalCreditBalance >= creditBalanceCompany Or
                companyRecord > 0 And creditBalanceCompany = 0 Then
                deductionBalance = totalCreditBalance - creditBalanceCompany
                totalCreditBalance = creditBalanceCompany

                If creditBalanceCompany > 0 Then
                    tuuid = Guid.NewGuid.ToString
                    strSql = "insert into cust_credit_trans_company(transactionuuid, companyid, customeruuid, posuuid, credit, insertdate, offline) values(" &
                             "@transactionuuid, @companyid, @customeruuid, '', @credit, @insertdate, '1');"
                    cmdX.CommandText = strSql
                    cmdX.Parameters.Clear()
                    cmdX.Parameters.AddWithValue("@transactionuuid", tuuid)
                    cmdX.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                    cmdX.Parameters.AddWithValue("@customeruuid", dr("customeruuid").ToString)
                    ' The credit is negated by prefixing "-" to the formatted amount.
                    cmdX.Parameters.AddWithValue("@credit", "-" & creditBalanceCompany.ToString)
                    cmdX.Parameters.AddWithValue("@insertdate", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                    cmdX.ExecuteNonQuery()
                End If
            End If

            ' Writes off whatever remains of the total as a RESET row with negative price and
            ' credit. It is linked to the company reversal through tuuid, which stays empty if no
            ' company row was written.
            If totalCreditBalance > 0 Then
                transactionuid = Guid.NewGuid.ToString
                strSql = "insert into cust_credit_trans(transactionuuid, companyid, customeruuid, itemuuid, priceuuid, currency_code, currency_rate, price, credit, insertdate, transtype, company_transactionuuid, offline) values(" &
                         "@transactionuuid, @companyid, @customeruuid, '', '', " &
                         "@currency, '1', " &
                         "@price, @credit, @insertdate, '" & "RESET" & "', @company_transactionuuid, '1');"
                cmdX.CommandText = strSql
                cmdX.Parameters.Clear()
                cmdX.Parameters.AddWithValue("@transactionuuid", transactionuid)
                cmdX.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                cmdX.Parameters.AddWithValue("@customeruuid", dr("customeruuid").ToString)
                cmdX.Parameters.AddWithValue("@currency", If(WELSALIXAdmin3x.varCurrency, ""))
                cmdX.Parameters.AddWithValue("@price", "-" & totalCreditBalance.ToString)
                cmdX.Parameters.AddWithValue("@credit", "-" & totalCreditBalance.ToString)
                cmdX.Parameters.AddWithValue("@insertdate", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                cmdX.Parameters.AddWithValue("@company_transactionuuid", tuuid)
                cmdX.ExecuteNonQuery()
            End If
            transactionuid = Guid.NewGuid.ToString
            transactionType = "RESET"
            predefineCredit = 0
            ' The collective setting takes precedence. If neither collective nor individual resets
            ' are set, the new credit is 0.
            If WELSALIXAdmin3x.varPrepaidResetCollectively = True Then
                predefineCredit = WELSALIXAdmin3x.varPrepaidResetValue
            ElseIf WELSALIXAdmin3x.varPrepaidResetIndividually = True Then
                predefineCredit = Math.Round(Val(dr("credit_balance_reset_value").ToString), 6, MidpointRounding.AwayFromZero)
            End If

            tuuid = Guid.NewGuid.ToString
            ' A company row and a customer RESET row with the new credit are always written, even
            ' when predefineCredit is 0.
            strSql = "insert into cust_credit_trans_company(transactionuuid, companyid, customeruuid, posuuid, credit, insertdate, offline) values(" &
                     "@transactionuuid, @companyid, @customeruuid, '', @credit, @insertdate, '1');"
            cmdX.CommandText = strSql
            cmdX.Parameters.Clear()
            cmdX.Parameters.AddWithValue("@transactionuuid", tuuid)
            cmdX.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            cmdX.Parameters.AddWithValue("@customeruuid", dr("customeruuid").ToString)
            cmdX.Parameters.AddWithValue("@credit", predefineCredit.ToString)
            cmdX.Parameters.AddWithValue("@insertdate", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmdX.ExecuteNonQuery()

            strSql = "insert into cust_credit_trans(transactionuuid, companyid, customeruuid, itemuuid, priceuuid, currency_code, currency_rate, price, credit, insertdate,transtype, company_transactionuuid, offline) values(" &
                     "@transactionuuid, @companyid, @customeruuid, '', '', " &
                     "@currency, '1', @price, @credit, @insertdate,@transtype, @company_transactionuuid, '1');"
            cmdX.CommandText = strSql
            cmdX.Parameters.Clear()
            cmdX.Parameters.AddWithValue("@transactionuuid", transactionuid)
            cmdX.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            cmdX.Parameters.AddWithValue("@customeruuid", dr("customeruuid").ToString)
            cmdX.Parameters.AddWithValue("@currency", If(WELSALIXAdmin3x.varCurrency, ""))
            cmdX.Parameters.AddWithValue("@price", predefineCredit.ToString)
            cmdX.Parameters.AddWithValue("@credit", predefineCredit.ToString)
            ' The new credit is stamped one second later than the deduction rows written moments
            ' earlier, so it sorts after them by insertdate.
            cmdX.Parameters.AddWithValue("@insertdate", DateTime.Now.AddSeconds(1).ToString("yyyy-MM-dd HH:mm:ss"))
            cmdX.Parameters.AddWithValue("@transtype", transactionType)
            cmdX.Parameters.AddWithValue("@company_transactionuuid", tuuid)
            cmdX.ExecuteNonQuery()
            strSql = "update customer set credit_balance_decimal = @balance, credit_balance_company = @balance_company where customeruuid = @customeruuid;"
            cmdX.CommandText = strSql
            cmdX.Parameters.Clear()
            ' The carried-over amount is added back. Continuing the example with a new credit of
            ' 100, credit_balance_decimal becomes 120 and credit_balance_company becomes 100.
            cmdX.Parameters.AddWithValue("@balance", (predefineCredit + deductionBalance).ToString)
            cmdX.Parameters.AddWithValue("@balance_company", predefineCredit.ToString)
            cmdX.Parameters.AddWithValue("@customeruuid", dr("customeruuid").ToString)
            cmdX.ExecuteNonQuery()
        End While
        ' The reader must be closed before the connections that serve the loop are closed.
        dr.Close()
        cmd.Connection.Close()
        cmdX.Connection.Close()
        ' With online prepaid control on and an internet connection, the code syncs contacts, then
        ' uploads the new credit transactions, then imports the remote ones, reporting through
        ' tLabel.
        If WELSALIXAdmin3x.varPrepaidCtrlOnline = True And generalFile.checkInternet() = True Then
            WELSALIX3x.syncContact(tLabel)
            WELSALIX3x.uploadCustomerCreditTrans(tLabel)
            WELSALIX3x.importCustomerCreditTrans(tLabel)
        End If
    End Sub

End Class
