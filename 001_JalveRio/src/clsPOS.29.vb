' Holds the POS screen's session state (population guards, sync and startup flags, LED queue
' lists, payment lookups) and a set of database helpers. The constructor fills the payment-name
' tables that other code uses to turn a tender name into a numeric code or an e-payment value. The
' helpers repair today's transactions whose table number no longer matches a layout, total a
' customer's prepaid or redeem usage for today or the month, decide whether RFID payment is open
' at the current time, and read commission and last-payment amounts. Each query helper builds its
' own command through getCmd, opens its connection and closes it before returning. The two
' member-redeem helpers share dic_redemption_item, which splits redemption rows from earned rows.
Imports System.Drawing.Printing
Imports MySql.Data.MySqlClient
Imports WinSCPnet
Imports System.Data.SqlClient
Imports DevExpress.Data.ExpressionEditor
Imports DevExpress.Charts.Native
Imports System.Web.HttpUtility
Imports Ionic.Zip
Imports Microsoft.Win32.TaskScheduler
Imports System.Web
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Security.Cryptography
Imports ReportingCloud.API
Imports ReportingCloud.API.Criteria
Imports System.Deployment.Application

Partial Public Class clsPOS
    Public populatingSet As Boolean = False
    Dim populatingType As Boolean = False
    Dim populatingGroup As Boolean = False
    Public populatingEmployee As Boolean = False
    Public populatingTableName As Boolean = False
    Public populatingPOS As Boolean = False
    Public populatingPOSFromLayout As Boolean = False
    Public populatingPOSFromReceipt As Boolean = False
    Public firstSync As Boolean = False
    Dim outOfStock As Boolean = False
    Public onChangeFlyQtyValue As Double = 0
    Public onChangeFlyQtyValuePrice As String = ""
    Public forceQty As Boolean = False
    Dim updateReceipt As Integer = 0
    Dim itemKeyBindings As New Dictionary(Of String, String)
    Dim setKeyBindings As New Dictionary(Of String, String)
    Public autoSyncStart As Boolean = False

    ''' <summary>
    ''' These three values are copied from the admin settings when the instance is created, so later
    ''' changes to those settings do not reach these fields.
    ''' </summary>
    Dim autoSyncOriHour As String = WELSALIXAdmin3x.varAutoSyncHour
    Dim autoSyncOriMin As String = WELSALIXAdmin3x.varAutoSyncMin
    Dim autoSyncOriAMPM As String = WELSALIXAdmin3x.varAutoSyncAMPM

    Public tenderedCalcAction As String = ""
    Public cvoucheroffline As New DataTable
    Public bulkPayment As Boolean = False
    Public paymentTypeBulk As Integer = 0
    Public paymentTypeBulkName As String = ""
    Public bulk_paygroupuuid As String = ""
    Public thirdPartyVoucher As New DataTable
    Public ccBankCharges As New DataTable
    Public otherExtraCharges As Double = 0
    Public autoLogoutAndClose As Boolean = False

    '1=cash, 2=cheque, 3=credit card, 4=debit card, 5= redeem
    Public paymentTypes As New List(Of KeyValuePair(Of String, Integer))

    ''' <summary>
    ''' Keyed by the same merchant-scan and customer-scan names used in paymentTypes. Dictionary.Add
    ''' throws on a repeated key, so every name here must be unique, though values may repeat: both
    ''' Unified entries hold "0".
    ''' </summary>
    Public epaymentTypes As New Dictionary(Of String, String)
    Dim frmmultipleitemOpened As Boolean = False
    ''' <summary>
    ''' Built once per instance from db_conn and the decimal-places setting as they stand when the
    ''' object is constructed.
    ''' </summary>
    Dim tax_cls As New ixlavel.clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)


    Public PDFExported As Boolean = False
    Dim todaysReceiptCount As Integer = 0
    Public bgStartUpComplete As Boolean = False
    Public bgStartUpPettyCashTotal As Double = 0
    Public bgStartUpProcess As String = ""
    Public fgStartUpComplate As Boolean = False
    Public dic_prepaid_item As String = ""
    Public dic_redemption_item As String = ""
    Dim dic_pos_discount_count As Integer = 0
    Dim dic_overall_tax_enabled As Boolean = False
    Dim dic_overall_Tax_type As String = ""
    Dim dic_overall_srvc_enabled As Boolean = False
    Dim dic_overall_srvc_txt As String = ""
    Public selectedLocation As String = ""
    Public selectedTimeSlot As String = ""
    Public close2ndTransWindow As Boolean = False
    Public firstRun As Boolean = False
    Public lastUnreadAlert As Integer = 0

    Public ledComm As Boolean = False
    Public ledHoldComm As Boolean = False
    Public ledQueue As New List(Of String)
    Public ledQueueDisplay1stRow As New List(Of String)
    Public ledQueueDisplay2ndRow As New List(Of String)
    ''' <summary>
    ''' Scales the admin refresh setting by ten; a setting of 3 gives 30.
    ''' </summary>
    Public ledQueueDisplayRefresh As Integer = WELSALIXAdmin3x.varQmngRefreshT * 10
    Public ledQueueManager As New List(Of String)
    Public ledCommQueue As Boolean = False
    Public reportData As String = ""
    Public txt2InsPublic As String = ""
    Public receiptSnapshotLoc As String = ""
    Public receiptSnapshotName As String = ""
    Public isScanner As Boolean = False
    Public receiptNoUpdateLock As Boolean = False
    Public defaultOtherPaymentType As String = ""
    Public haveMissingDataStartup As Boolean = False

    Public Sub New()
        ' paymentTypes is a list of pairs, not a dictionary, so lookups by name or code must scan
        ' it and nothing stops duplicates. Codes are not in entry order: Multi is 0, Voucher (8)
        ' follows Groupon (10), 7 is absent and the last two jump to 100 and 101.
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Cash", 1))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Cheque", 2))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Credit Card", 3))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Debit Card", 4))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Redeem", 5))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Online Transfer", 6))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Groupon", 10))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Voucher", 8))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Multi", 0))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Prepaid Credit", 9))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Allowance (OC)", 11))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Allowance (Entertainment)", 12))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Room Service", 13))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Coupon", 14))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Member Card", 15))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Privilege Card", 16))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("3rd Party Voucher", 17))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Other", 18))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("NETS", 19))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Points", 20))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("EFTPOS", 21))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Credit Term", 22))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Alipay", 23))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Boost Merchant Scan", 24))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Touch N Go Merchant Scan", 25))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("MCash Merchant Scan", 26))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Wechat Merchant Scan", 27))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Alipay Merchant Scan", 28))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("UnionPay Merchant Scan", 29))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("MBB Merchant Scan", 30))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Grabpay Merchant Scan", 31))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Boost Customer Scan", 32))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Touch N Go Customer Scan", 33))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("MCash Customer Scan", 34))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Wechat Customer Scan", 35))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Alipay Customer Scan", 36))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("UnionPay Customer Scan", 37))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("MBB Customer Scan", 38))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Grabpay Customer Scan", 39))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("PrestoPay Merchant Scan", 40))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("ShopeePay Merchant Scan", 41))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("MyRapidTap Merchant Scan", 42))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("MyRapidTap Customer Scan", 43))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Unified Merchant Scan", 44))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Unified Customer Scan", 45))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Ipay88 Terminal", 46))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("QR Payment", 47))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("RFID Pay", 100))
        paymentTypes.Add(New KeyValuePair(Of String, Integer)("Pay", 101))

        epaymentTypes.Add("Boost Merchant Scan", "320")
        epaymentTypes.Add("Touch N Go Merchant Scan", "336")
        epaymentTypes.Add("MCash Merchant Scan", "329")
        epaymentTypes.Add("Wechat Merchant Scan", "343")
        epaymentTypes.Add("Alipay Merchant Scan", "234")
        epaymentTypes.Add("UnionPay Merchant Scan", "338")
        epaymentTypes.Add("MBB Merchant Scan", "354")
        epaymentTypes.Add("Grabpay Merchant Scan", "379")
        epaymentTypes.Add("PrestoPay Merchant Scan", "164")
        epaymentTypes.Add("ShopeePay Merchant Scan", "19")
        epaymentTypes.Add("MyRapidTap Merchant Scan", "520")
        epaymentTypes.Add("Unified Merchant Scan", "0")
        epaymentTypes.Add("Boost Customer Scan", "327")
        epaymentTypes.Add("Touch N Go Customer Scan", "337")
        epaymentTypes.Add("MCash Customer Scan", "328")
        epaymentTypes.Add("Wechat Customer Scan", "344")
        epaymentTypes.Add("Alipay Customer Scan", "233")
        epaymentTypes.Add("UnionPay Customer Scan", "339")
        epaymentTypes.Add("MBB Customer Scan", "345")
        epaymentTypes.Add("Grabpay Customer Scan", "347")
        epaymentTypes.Add("MyRapidTap Customer Scan", "521")
        epaymentTypes.Add("Unified Customer Scan", "0")
    End Sub

    ''' <summary>
    ''' Runs only when a table number is compulsory. It re-points today's transactions whose tableno
    ''' matches no layout row, using the layout id recorded for them in pos_layout_log.
    ''' </summary>
    Public Sub checkPosLayoutIntegrity()
        If WELSALIXAdmin3x.varPosCompulTableNo Then
            Dim q_select_cmd As SqlClient.SqlCommand = getCmd()
            q_select_cmd.Connection.Open()

            ' A second command on its own connection is needed because the first keeps an open
            ' reader during the loop, and its connection cannot run the updates until that reader
            ' is closed.
            Dim q_select_cmd2 As SqlClient.SqlCommand = getCmd()
            q_select_cmd2.Connection.Open()

            ' Clears log rows created before midnight today, so only today's layout records can be
            ' used for repairs.
            Dim q_str As String = "delete from pos_layout_log where created_on < '" & Date.Now.ToString("yyyy-MM-dd") & "';"
            q_select_cmd.CommandText = q_str
            q_select_cmd.ExecuteNonQuery()

            ' The left join yields a null pos_layout_name when tableno matches no layout, so only
            ' orphaned transactions dated today or later come back.
            q_str = "select posuuid, tableno from pos p left join pos_layout pl on pl.pos_layout_id = p.tableno where pl.pos_layout_name is null and transdate >= '" & Date.Now.ToString("yyyy-MM-dd 00:00:00") & "';"
            q_select_cmd.CommandText = q_str
            Dim rdr As SqlClient.SqlDataReader = q_select_cmd.ExecuteReader
            Dim dt As DataTable
            While rdr.Read
                q_str = "select pos_layout_id from pos_layout_log where posuuid = @posuuid;"
                Dim adp As SqlClient.SqlDataAdapter = getAdp(q_str)
                adp.SelectCommand.Parameters.AddWithValue("@posuuid", rdr("posuuid").ToString)
                dt = New DataTable
                adp.Fill(dt)
                ' Only the first log row is used. With no ordering in the query, which row that is
                ' when a transaction has several entries is left to the database.
                If dt.Rows.Count > 0 Then
                    If dt(0)("pos_layout_id").ToString() <> "" Then
                        q_str = "update pos set tableno = @tableno where posuuid = @posuuid;"
                        q_select_cmd2.CommandText = q_str
                        ' The same command object is reused for every row, so its parameters must
                        ' be cleared or each pass would add a second set with the same names.
                        q_select_cmd2.Parameters.Clear()
                        q_select_cmd2.Parameters.AddWithValue("@tableno", dt(0)("pos_layout_id").ToString())
                        q_select_cmd2.Parameters.AddWithValue("@posuuid", rdr("posuuid").ToString())
                        q_select_cmd2.ExecuteNonQuery()
                        ' Records the transaction id, its old table number and the layout id it
                        ' was set to.
                        writeLog("error " & rdr("posuuid").ToString() & " " & rdr("tableno").ToString() & " " & dt(0)("pos_layout_id").ToString(), "pos_layout_log.txt")
                    End If
                End If
            End While
            rdr.Close()
            q_select_cmd.Connection.Close()
            q_select_cmd2.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' An empty customer id returns 0 without touching the database.
    ''' </summary>
    Public Function getTotalPrepaidUsedToday(ByVal customeruuid As String) As Double
        Dim totalPrepaidUsed As Double = 0
        If customeruuid <> "" Then
            Dim q_string As String
            Dim q_cmd As SqlClient.SqlCommand = getCmd()
            q_cmd.Connection.Open()

            'payment received today
            q_string = "select sum(prepaid_value) as total_prepaid_used from pos p left join pos_payment pp on pp.posuuid = p.posuuid where p.companyid = @companyid and p.customeruuid = @customeruuid and p.transdate >= '" & Date.Now.ToString("yyyy-MM-dd") & " 00:00:00' and p.transdate <= '" & Date.Now.ToString("yyyy-MM-dd") & " 23:59:59';"
            q_cmd.CommandText = q_string
            q_cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            q_cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
            ' When no rows match, ExecuteScalar returns DBNull, and converting that to Double
            ' throws. The catch turns that case, and any query failure, into 0.
            Try
                totalPrepaidUsed = q_cmd.ExecuteScalar()
            Catch ex As Exception
                totalPrepaidUsed = 0
            End Try
            q_cmd.Connection.Close()
        End If
        Return totalPrepaidUsed
    End Function

    ''' <summary>
    ''' Same calculation as the daily version, except the window starts at the 1st of the current
    ''' month.
    ''' </summary>
    Public Function getTotalPrepaidUsedThisMonth(ByVal customeruuid As String) As Double
        Dim totalPrepaidUsed As Double = 0
        If customeruuid <> "" Then
            Dim q_string As String
            Dim q_cmd As SqlClient.SqlCommand = getCmd()
            q_cmd.Connection.Open()

            ' The "01" in the format string is literal, so on the 17th the range runs from the 1st
            ' at 00:00:00 to the 17th at 23:59:59.
            q_string = "select sum(prepaid_value) as total_prepaid_used from pos p left join pos_payment pp on pp.posuuid = p.posuuid where p.companyid = @companyid and p.customeruuid = @customeruuid and p.transdate >= '" & Date.Now.ToString("yyyy-MM-01") & " 00:00:00' and p.transdate <= '" & Date.Now.ToString("yyyy-MM-dd") & " 23:59:59';"
            q_cmd.CommandText = q_string
            q_cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            q_cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
            ' A DBNull sum from no matching rows fails the Double conversion and ends up as 0
            ' here.
            Try
                totalPrepaidUsed = q_cmd.ExecuteScalar()
            Catch ex As Exception
                totalPrepaidUsed = 0
            End Try
            q_cmd.Connection.Close()
        End If
        Return totalPrepaidUsed
    End Function

    ''' <summary>
    ''' Same pattern as getTotalPrepaidUsedToday, but it sums redeem_value. An empty id returns 0,
    ''' and a null sum or a failed query also gives 0.
    ''' </summary>
    Public Function getTotalRedeemUsedToday(ByVal customeruuid As String) As Double
        Dim totalRedeemUsed As Double = 0
        If customeruuid <> "" Then
            Dim q_string As String
            Dim q_cmd As SqlClient.SqlCommand = getCmd()
            q_cmd.Connection.Open()

            'payment received today
            q_string = "select sum(redeem_value) as total_redeem_used from pos p left join pos_payment pp on pp.posuuid = p.posuuid where p.companyid = @companyid and p.customeruuid = @customeruuid and p.transdate >= '" & Date.Now.ToString("yyyy-MM-dd") & " 00:00:00' and p.transdate <= '" & Date.Now.ToString("yyyy-MM-dd") & " 23:59:59';"
            q_cmd.CommandText = q_string
            q_cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            q_cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
            Try
                totalRedeemUsed = q_cmd.ExecuteScalar()
            Catch ex As Exception
                totalRedeemUsed = 0
            End Try
            q_cmd.Connection.Close()
        End If
        Return totalRedeemUsed
    End Function

    ''' <summary>
    ''' A DateTime parsed from a time-only string carries the minimum date, so its Ticks equal the
    ''' time of day. Both ends are inclusive. When start is later than end, as in 22:00 and 02:00,
    ''' no time passes both tests and the result is False.
    ''' </summary>
    Public Function IsDayTime(startTime As DateTime, endTime As DateTime) As Boolean
        Return DateTime.Now.TimeOfDay >= New TimeSpan(startTime.Ticks) AndAlso DateTime.Now.TimeOfDay <= New TimeSpan(endTime.Ticks)
    End Function
    Public Function checkIsRFIDAvailable() As Boolean
        ' The setting is a ";"-separated list of "from~to" windows. With "08:00~12:00;14:00~18:00"
        ' at 15:30, the first block fails, the second passes and the method returns True.
        Dim RFIDAllowedTimeListBlocks As String() = WELSALIXAdmin3x.varRFIDAllowedTimeList.Split(";")

        For Each RFIDAllowedTimeListBlock As String In RFIDAllowedTimeListBlocks
            ' Empty blocks, such as the one left by a trailing ";" or by an empty setting, are
            ' skipped. An empty list therefore returns False.
            If RFIDAllowedTimeListBlock <> "" Then
                ' Each non-empty block must contain "~" and two text values CDate can parse.
                ' Otherwise indexing element 1 or parsing throws, and nothing here catches it.
                Dim RFIDAllowedTime As String() = RFIDAllowedTimeListBlock.Split("~")
                Dim FromTimeSlot, EndTimeSlot As DateTime
                FromTimeSlot = CDate(RFIDAllowedTime(0))
                EndTimeSlot = CDate(RFIDAllowedTime(1))

                If IsDayTime(FromTimeSlot, EndTimeSlot) Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Totals the commission history for one transaction that is tied to the configured redemption
    ''' item, formatted to two decimals, for example 12.5 becomes "12.50".
    ''' </summary>
    Public Function getMemberRedeemUsed(posuuid As String) As String
        If posuuid <> "" Then
            Dim q_select_cmd As SqlClient.SqlCommand = getCmd()
            q_select_cmd.Connection.Open()

            q_select_cmd.CommandText = "Select sum(amount_given) From affiliate_commission_history ach where ach.refuuid = @posuuid and itemuuid = @itemuuid;"
            q_select_cmd.Parameters.AddWithValue("@posuuid", posuuid)
            ' A null dic_redemption_item is passed as an empty string, so only rows with an empty
            ' itemuuid can match.
            q_select_cmd.Parameters.AddWithValue("@itemuuid", If(dic_redemption_item, ""))
            Dim mr_paid As String = ""
            Try
                ' A sum over no rows comes back as DBNull, whose ToString is "". Val of that gives
                ' 0, so the result is "0.00" rather than "". The result stays "" only if the query
                ' itself throws.
                mr_paid = Val(q_select_cmd.ExecuteScalar.ToString).ToString
            Catch ex As Exception

            End Try
            q_select_cmd.Connection.Close()
            If mr_paid <> "" Then
                Return Val(mr_paid).ToString("0.00")
            Else
                Return ""
            End If
        End If

        Return ""
    End Function

    ''' <summary>
    ''' The complement of getMemberRedeemUsed: it totals commission rows for the transaction whose
    ''' item is not the redemption item.
    ''' </summary>
    Public Function getMemberRedeemEarned(posuuid As String) As String
        If posuuid <> "" Then
            Dim q_select_cmd As SqlClient.SqlCommand = getCmd()
            q_select_cmd.Connection.Open()

            ' Under SQL comparison rules, rows with a null itemuuid satisfy neither "=" nor "!=",
            ' so they are counted by neither method.
            q_select_cmd.CommandText = "Select sum(amount_given) From affiliate_commission_history ach where ach.refuuid = @posuuid and itemuuid != @itemuuid;"
            q_select_cmd.Parameters.AddWithValue("@posuuid", posuuid)
            q_select_cmd.Parameters.AddWithValue("@itemuuid", If(dic_redemption_item, ""))
            Dim mr_paid As String = ""
            Try
                mr_paid = Val(q_select_cmd.ExecuteScalar.ToString).ToString
            Catch ex As Exception

            End Try
            q_select_cmd.Connection.Close()
            If mr_paid <> "" Then
                Return Val(mr_paid).ToString("0.00")
            Else
                Return ""
            End If
        End If

        Return ""
    End Function

    Public Function appendSystemRemark(ByVal currentRemark As String, ByVal newSystemRemark As String) As String
        Return newSystemRemark
    End Function

    ''' <summary>
    ''' Returns the most recent non-zero payment recorded in the payment history for a transaction,
    ''' by insert date. Unlike the other helpers, it does not check for an empty id first.
    ''' </summary>
    Public Function getLastPaymentAmount(ByVal posuuid As String) As Double
        Dim last_amount As Double
        Dim q_str As String = "select top(1) paidamount from pos_payment_hist where posuuid = @posuuid and paidamount <> '0' order by insertdate desc;"
        ' The T-SQL text goes through t_my_select before it runs. The command itself still
        ' executes through SqlClient.
        q_str = ixlavel.tsql_mysql.t_my_select(q_str)
        last_amount = 0
        Dim q_select_cmd As SqlClient.SqlCommand = getCmd()
        q_select_cmd.Connection.Open()
        q_select_cmd.CommandText = q_str
        q_select_cmd.Parameters.AddWithValue("@posuuid", posuuid)
        ' With no matching row, ExecuteScalar returns Nothing, which converts to 0. A null
        ' paidamount would fail the conversion and fall into the catch, which also gives 0.
        Try
            last_amount = q_select_cmd.ExecuteScalar
        Catch ex As Exception
            last_amount = 0
        End Try
        q_select_cmd.Connection.Close()
        Return last_amount
    End Function

End Class
