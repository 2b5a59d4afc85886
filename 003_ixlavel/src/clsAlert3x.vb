' Maintains the ac_notice alert table. It counts unread alerts for the current company and finds
' their date range, changes read state, inserts and deletes rows, and checks whether an alert type
' was already raised today. Every database method takes a command from db.getCmd, opens its
' connection, runs one statement and closes it, so the methods can be called in any order. The
' first insertAlert overload writes the row and then, on separate threads, may e-mail it using
' SMTP settings from bmoadmin3x and post it to the push endpoint; the second overload only writes.
' A failed push is recorded through the second overload, so it never starts another push.
Imports System.Web

''' <summary>
''' Reads and writes staff alerts in ac_notice. Counts and reads are limited to the current
''' welsalix3x.companyid. After an insert it can also e-mail the alert and send it as a push
''' notification.
''' </summary>
Public Class clsAlert3x
    ''' <summary>
    ''' Every database method takes its command from db.getCmd and opens and closes that command's
    ''' connection itself.
    ''' </summary>
    Dim db As dbComm
    ''' <summary>
    ''' Supplies companyid, which scopes most queries and is stored on inserts. It also supplies
    ''' currentAdminID and currentAdminUUID for the creator columns and the branch name for the
    ''' e-mail subject.
    ''' </summary>
    Dim welsalix3x As WelsalixOnline
    ''' <summary>
    ''' Holds the alert e-mail switch, the SMTP and recipient settings, the API key and the push
    ''' link read by insertAlert and WELSALIXPushNotification.
    ''' </summary>
    Dim bmoadmin3x As clsAdmin3x

    ''' <summary>
    ''' sqlceloc_str and sqlServerloc_str are only passed on to the Email constructor in
    ''' insertAlert.
    ''' </summary>
    Dim sqlceloc_str As String
    Dim sqlServerloc_str As String
    ''' <summary>
    ''' When True, the first insertAlert overload starts a push notification for each new alert,
    ''' whatever the e-mail settings are.
    ''' </summary>
    Dim pushNotification As Boolean
    Public Sub New(db_ As dbComm, welsalix3x_ As WelsalixOnline, bmoadmin3x_ As clsAdmin3x, sqlceloc_str_ As String, sqlServerloc_str_ As String, pushNotification_ As Boolean)
        db = db_
        welsalix3x = welsalix3x_
        bmoadmin3x = bmoadmin3x_
        sqlceloc_str = sqlceloc_str_
        sqlServerloc_str = sqlServerloc_str_
        pushNotification = pushNotification_
    End Sub
    ''' <summary>
    ''' Returns created_on of the oldest unread alert for the current company; together with
    ''' getUnreadToDate it gives a range to pass to getUnreadAlerts. With no unread row,
    ''' ExecuteScalar returns Nothing, which converts to the default Date.
    ''' </summary>
    Public Function getUnreadFromDate() As Date
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        Dim sql As String = Nothing
        ' TOP(1) with ascending order picks the earliest row. A Nothing companyid is bound as ""
        ' and then matches only rows stored with that value.
        sql = "Select top(1)created_on From ac_notice n where notice_read=0 and companyid = @companyid order by created_on ASC"
        sql = tsql_mysql.t_my_select(sql)
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        getUnreadFromDate = cmd.ExecuteScalar
        cmd.Connection.Close()
    End Function
    ''' <summary>
    ''' Mirror of getUnreadFromDate: descending order makes TOP(1) return the newest unread
    ''' created_on for the company.
    ''' </summary>
    Public Function getUnreadToDate() As Date
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        Dim sql As String = Nothing
        sql = "Select top(1)created_on From ac_notice n where notice_read=0 and companyid = @companyid order by created_on DESC"
        sql = tsql_mysql.t_my_select(sql)
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        getUnreadToDate = cmd.ExecuteScalar
        cmd.Connection.Close()
    End Function
    ''' <summary>
    ''' Counts unread alerts for the company but leaves out Open_Drawer rows. count(n.status) counts
    ''' only rows whose status is not null, and Val turns the scalar into a number.
    ''' </summary>
    Public Function getUnreadAlertCount_All() As Integer
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "Select count(n.status) as alertCount From ac_notice n where notice_read=0 and companyid = @companyid and notice_type != 'Open_Drawer' "
        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        getUnreadAlertCount_All = Val(cmd.ExecuteScalar)
        cmd.Connection.Close()
    End Function
    ''' <summary>
    ''' Counts only unread sync_error rows for the company; the text matches the
    ''' alertType.sync_error member name that insertAlert stores.
    ''' </summary>
    Public Function getUnreadSyncErrorAlertCount_All() As Integer
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        Dim sql As String = Nothing
        sql = "Select count(n.status) as alertCount From ac_notice n where notice_read=0 and companyid = @companyid and notice_type = 'sync_error' "
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        getUnreadSyncErrorAlertCount_All = Val(cmd.ExecuteScalar)
        cmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Marks one alert as read. It sets notice_read to 1, status to 'read', the read date to the
    ''' local time to the second, and records the admin who read it. An empty or Nothing alertuuid
    ''' does nothing, because VB compares Nothing as equal to "".
    ''' </summary>
    Public Sub updateRead(alertuuid As String, adminuuid As String)

        Dim cmd As SqlClient.SqlCommand = db.getCmd
        If alertuuid <> "" Then
            cmd.Connection.Open()
            Dim sql As String = Nothing
            Dim read_date As String = ""
            read_date = Now().ToString("yyyy-MM-dd HH:mm:ss")
            sql = "update ac_notice set notice_read=1,notice_read_date='" & read_date & "',[status]='read', by_adminuuid = @adminuuid where notice_uuid=@alertuuid"
            sql = tsql_mysql.t_my_insert(sql)
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
            cmd.Parameters.AddWithValue("@alertuuid", alertuuid)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()

        End If

    End Sub
    ''' <summary>
    ''' Reverses only updateRead's flag: notice_read goes back to 0 and the read date is stamped
    ''' with the current time. status keeps its 'read' value, so status alone cannot tell a read row
    ''' from an unread one after this call.
    ''' </summary>
    Public Sub updateUnRead(alertuuid As String, adminuuid As String)

        Dim cmd As SqlClient.SqlCommand = db.getCmd
        If alertuuid <> "" Then
            cmd.Connection.Open()
            Dim sql As String = Nothing
            Dim read_date As String = ""
            read_date = Now().ToString("yyyy-MM-dd HH:mm:ss")
            sql = "update ac_notice set notice_read=0,notice_read_date='" & read_date & "', by_adminuuid = @adminuuid where notice_uuid=@alertuuid"
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
            cmd.Parameters.AddWithValue("@alertuuid", alertuuid)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()

        End If

    End Sub
    ''' <summary>
    ''' Counts the company's unread alerts created between dateFr and dateTo, both ends inclusive,
    ''' optionally of one notice_type. Unlike the other counts, this one also treats a null
    ''' notice_read as unread.
    ''' </summary>
    Public Function getUnreadAlerts(dateFr As Date, dateTo As Date, Optional notice_type As String = "") As Integer


        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        Dim wsql As String = ""
        ' Both bounds are cut to whole seconds. Because insertAlert also stores whole-second
        ' times, a row stamped at 10:00:00 is still counted when dateTo is 10:00:00.500.
        wsql = " and (created_on >='" & dateFr.ToString("yyyy-MM-dd HH:mm:ss") & "' and created_on <='" & dateTo.ToString("yyyy-MM-dd HH:mm:ss") & "')"
        ' An empty notice_type means no type filter, and @notice_type is only bound when the
        ' condition is added.
        If notice_type <> "" Then
            wsql += " and notice_type = @notice_type "
            cmd.Parameters.AddWithValue("@notice_type", notice_type)
        End If
        wsql += " and (notice_read = 0 or notice_read is null) "
        ' "where 1=1" lets every condition above be appended with a leading " and ".
        cmd.CommandText = "Select count(n.status) as alertCount From ac_notice n where 1=1 " & wsql & " and companyid = @companyid"
        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        getUnreadAlerts = Val(cmd.ExecuteScalar)
        cmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Returns True only when the row exists and its notice_read is non-zero. COALESCE turns a null
    ''' flag into 0. A missing row makes ExecuteScalar return Nothing, so .ToString throws and the
    ''' Catch returns False. An empty alertuuid returns False without running a query.
    ''' </summary>
    Public Function isRead(alertuuid As String) As Boolean
        Dim netcmd As SqlClient.SqlCommand = db.getCmd
        isRead = False
        If alertuuid <> "" Then
            netcmd.Connection.Open()

            Dim sql = "", wsql = ""
            sql = "Select COALESCE(notice_read,0) from ac_notice where notice_uuid=@alertuuid"
            netcmd.CommandText = sql
            netcmd.Parameters.AddWithValue("@alertuuid", alertuuid)
            Try
                ' For example, a scalar of 1 gives Val("1") = 1 and CBool(1) = True, while 0 gives
                ' False.
                isRead = CBool(Val(netcmd.ExecuteScalar.ToString))
            Catch ex As Exception
                isRead = False
            End Try

            netcmd.Connection.Close()
        End If

    End Function
    ''' <summary>
    ''' The member names, not their numbers, are written to notice_type through ToString and
    ''' compared as text by the queries, such as 'Open_Drawer' and 'sync_error'. Renaming a member
    ''' therefore changes what is stored and matched, while reordering members does not.
    ''' </summary>
    Public Enum alertType
        Activity_Log
        alert_welsalix_push_notification
        Assign_Contact
        Assign_SR
        Assign_SR_GRP
        Attendance_Clock
        auto_backup
        auto_email_report
        auto_email_report_weekly
        auto_email_report_monthly
        auto_generate_report
        birthday_reminder_first_alert
        birthday_reminder_second_alert
        birthday_reminder_third_alert
        bulk_update_price_with_type
        cash_welsalix_push_notification
        close_shift
        countdown_reminder
        Contact
        custom_expired_1
        custom_expired_2
        custom_expired_3
        customer_aging_alert_1
        customer_aging_alert_2
        customer_aging_alert_3
        customer_sales_1
        customer_sales_2
        customer_sales_3
        email_error
        Events
        export_sqlaccounting_new_data
        FTP_Report
        Installment
        internal_credit_adjustment
        item_under_sales_email_alert
        Member
        Membership_expired_1
        Membership_expired_2
        Membership_expired_3
        Membership
        mfg_expired_1
        mfg_expired_2
        mfg_expired_3
        occupy_table_reminder
        One_Utama_VPN
        one_utama_zero_sales
        online_cloud_expired_alert
        Open_Drawer
        Petty_Cash
        posuuid_refresh_from_online
        Prepaid_credit_reset_annually
        Prepaid_credit_reset_quarterly
        Prepaid_credit_reset_monthly
        Prepaid_credit_reset_weekly
        Prepaid_credit_reset_daily
        printer_error
        Receipt
        Report
        Reorder_Level
        road_tax_expired_5_days
        road_tax_expired_3_days
        road_tax_expired_1_days
        Sales_Alert
        Serial_expiry
        stock_summary_alert
        service_history_alert
        service_history_email_customer
        service_history_email_admin
        service_history_sms_customer
        service_history_sms_admin
        service_history_task_due_date
        sync_error
        teq_solutions
        upload_attendance_device
        vehicle_next_service_date
        vehicle_next_service_alert_1
        vehicle_next_service_alert_2
        vehicle_next_service_alert_3
        vendor_reorder_email_alert
        activate_membership_item_from_purchase
        add_pos_temp_data_refresh
        AdminAdjustInternal
        alert_membership_alert_one
        alert_membership_alert_three
        alert_membership_alert_two
        alert_membership_expired
        ATTEMPTRESET
        Attendance_Alert
        auto_generated_report
        BACKUP_ALERT
        cashier_in_out
        COMMERCIAL
        contact_history_service_request
        contact_history_service_request_group
        credit_bal_reset_daily
        credit_bal_reset_monthly
        credit_bal_reset_quarterly
        credit_bal_reset_weekly
        credit_bal_reset_yearly
        customer_aging_1
        customer_aging_2
        customer_aging_3
        customer_not_tran_1
        customer_not_tran_2
        customer_not_tran_3
        CustomerBirthday1
        CustomerBirthday2
        CustomerBirthday3
        data
        DataChanged
        De_info
        drawer
        DueDate
        email_customised
        email_send_monthly_report
        email_send_weekly_report
        EventReminder
        FREQ_MONTHLY_REPORT
        FREQ_WEEKLY_REPORT
        ftp_upload_failed
        FTPReport
        GeneralAlert
        InstallmentReminder
        item_custom_expired1
        item_custom_expired14
        item_custom_expired7
        item_low_In_stock
        item_mfg_expired1
        item_mfg_expired14
        item_mfg_expired7
        Item_Price_Update
        MEMBER_DEACTIVATE
        MemberExpire
        monthly_email_report
        NewOnlineContact
        notDoneOneUtamaUpdate
        OccupyTable
        OnlineCloudExpired
        OpenDrawerAfterCashout
        otherDialog
        others
        pos_sales
        post_sql_account
        PrinterError
        PrintError
        sales
        setPaidAmountTo0
        Stock_Item_Under_Sales
        StockSummary
        SYNC_END_WITH_ERROR
        SystemError
        thisSqcHaveTask
        updatePrice
        VEHICLE_EXPIRY_1DAYS
        VEHICLE_EXPIRY_3DAYS
        VEHICLE_EXPIRY_5DAYS
        vehicle_next_service_dateline_1
        vehicle_next_service_dateline_2
        vehicle_next_service_dateline_3
        Vendor_Item_Reorder
        vpn_upload
        Warning
        weekly_email_report
    End Enum

    ''' <summary>
    ''' Writes a new alert row and may then notify. The row gets a new GUID, notice_read 0, a fixed
    ''' placeholder read date, status 'new', offline 1 and created_on from the local clock; adminid
    ''' and created_by both take currentAdminID. forceNoEmail stops the e-mail but not the push.
    ''' </summary>
    Public Sub insertAlert(customeruuid As String, refuuid As String, reftable As String, alertText As String, alertType As alertType, by_adminuuid As String, target_adminuuid As String, no_target As Integer, Optional forceNoEmail As Boolean = False)
        Dim netcmd As SqlClient.SqlCommand = db.getCmd
        netcmd.Connection.Open()

        Dim sql As String
        Dim notice_uuid As String = System.Guid.NewGuid.ToString
        Dim created_on As String = ""
        created_on = Now().ToString("yyyy-MM-dd HH:mm:ss")
        ' The GUID, the enum name, created_on and no_target are written into the text. All other
        ' values are bound parameters, with Nothing replaced by "".
        sql = "INSERT INTO ac_notice ( notice_uuid, companyid, notice_text, notice_type, adminid, customeruuid, refuuid, reftable, notice_read, notice_read_date, status, created_by,created_on, offline,by_adminuuid,target_adminuuid, no_target) " _
            & "values ('" & notice_uuid & "',@companyid,@notice_text,'" & alertType.ToString & "'," _
            & "@adminid,@customeruuid,@refuuid,@reftable,0,'1900-01-01 00:00:00','" & "new"
        sql = sql & "',@created_by,'" & created_on & "', 1,@by_adminuuid,@target_adminuuid,'" & no_target.ToString & "')"
        netcmd.CommandText = sql
        netcmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        netcmd.Parameters.AddWithValue("@notice_text", If(alertText, ""))
        netcmd.Parameters.AddWithValue("@adminid", If(welsalix3x.currentAdminID, ""))
        netcmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        netcmd.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
        netcmd.Parameters.AddWithValue("@reftable", If(reftable, ""))
        netcmd.Parameters.AddWithValue("@created_by", If(welsalix3x.currentAdminID, ""))
        netcmd.Parameters.AddWithValue("@by_adminuuid", If(by_adminuuid, ""))
        netcmd.Parameters.AddWithValue("@target_adminuuid", If(target_adminuuid, ""))
        netcmd.ExecuteNonQuery()

        ' The connection is closed before any notification starts, so the background threads never
        ' use this command.
        netcmd.Connection.Close()

        ' E-mail is sent only when the admin setting is on and the caller did not pass
        ' forceNoEmail = True.
        If bmoadmin3x.varAlertEmailToAdmin And forceNoEmail = False Then
            Dim eml As New Email(db, welsalix3x, bmoadmin3x.varAPIKey, bmoadmin3x.varCurrency, sqlceloc_str, sqlServerloc_str, bmoadmin3x)

            Dim strPort As String = bmoadmin3x.varSMTPPort
            ' An empty configured port falls back to the Email object's own SMTPPort.
            If bmoadmin3x.varSMTPPort = "" Then
                strPort = eml.SMTPPort
            End If
            ' Ends up equal to varSMTPSSL, and is passed to sendEmail in its
            ' use-default-credentials position.
            Dim strUseDefaultCredentials As Boolean = False
            If bmoadmin3x.varSMTPSSL = True Then
                strUseDefaultCredentials = bmoadmin3x.varSMTPSSL
            End If
            Dim strDNSHost As String = bmoadmin3x.varSMTPHost
            Dim strEmailUsername As String = bmoadmin3x.varSMTPUsername
            Dim strEmailPassword As String = bmoadmin3x.varSMTPPassword
            Dim report_content As New Email.email_content

            report_content.receiver_semicolon = bmoadmin3x.varEmailReportSendTo
            report_content.cc = bmoadmin3x.varEmailCc
            report_content.bcc = bmoadmin3x.varEmailBcc
            ' The subject has the form "Alert From POS(<branch name>) On yyyy-MM-dd HH:mm:ss". The
            ' branch name is looked up from bmoadmin3x.getBranchID.
            report_content.subject = "Alert From POS(" & welsalix3x.getBranchName(Val(bmoadmin3x.getBranchID)) & ") On " & Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
            ' The alert text becomes the HTML body unchanged.
            report_content.innerHTML = alertText
            Dim thread As Threading.Thread
            ' The lambda captures the locals prepared above, and insertAlert returns without
            ' waiting for the send to finish.
            thread = New Threading.Thread(Sub() eml.sendEmail(strDNSHost, strEmailUsername, strEmailPassword, strPort, strUseDefaultCredentials, report_content, clsEmail.mailingGroup.no_template))
            thread.Start()
        End If

        ' The push depends only on the constructor flag, not on the e-mail setting or
        ' forceNoEmail.
        If pushNotification = True Then
            Dim thread_push As Threading.Thread
            ' The push runs on a separate thread. Its failures are recorded by
            ' WELSALIXPushNotification itself.
            thread_push = New Threading.Thread(Sub() WELSALIXPushNotification(alertText))
            thread_push.Start()
        End If

    End Sub


    ''' <summary>
    ''' Runs the same insert as the first overload, but created_on comes from the caller and no
    ''' e-mail or push follows. WELSALIXPushNotification logs its failures through this overload, so
    ''' a failed push cannot trigger another push.
    ''' </summary>
    Public Sub insertAlert(customeruuid As String, refuuid As String, reftable As String, alertText As String, alertType As alertType, by_adminuuid As String, target_adminuuid As String, no_target As Integer, created_on As Date)
        Dim netcmd As SqlClient.SqlCommand = db.getCmd
        netcmd.Connection.Open()

        Dim sql As String
        Dim notice_uuid As String = System.Guid.NewGuid.ToString
        Dim strCreatedOn As String = ""
        strCreatedOn = created_on.ToString("yyyy-MM-dd HH:mm:ss")
        sql = "INSERT INTO ac_notice ( notice_uuid, companyid, notice_text, notice_type, adminid, customeruuid, refuuid, reftable, notice_read, notice_read_date, status, created_by,created_on, offline,by_adminuuid,target_adminuuid, no_target) " _
            & "values ('" & notice_uuid & "',@companyid,@notice_text,'" & alertType.ToString & "'," _
            & "@adminid,@customeruuid,@refuuid,@reftable,0,'1900-01-01 00:00:00','" & "new"
        sql = sql & "',@created_by,'" & strCreatedOn & "', 1,@by_adminuuid,@target_adminuuid,'" & no_target.ToString & "')"
        netcmd.CommandText = sql
        netcmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        netcmd.Parameters.AddWithValue("@notice_text", If(alertText, ""))
        netcmd.Parameters.AddWithValue("@adminid", If(welsalix3x.currentAdminID, ""))
        netcmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        netcmd.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
        netcmd.Parameters.AddWithValue("@reftable", If(reftable, ""))
        netcmd.Parameters.AddWithValue("@created_by", If(welsalix3x.currentAdminID, ""))
        netcmd.Parameters.AddWithValue("@by_adminuuid", If(by_adminuuid, ""))
        netcmd.Parameters.AddWithValue("@target_adminuuid", If(target_adminuuid, ""))
        netcmd.ExecuteNonQuery()

        netcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Marks every row whose notice_read is '0' as read, with the current time as the read date.
    ''' The statement has no companyid condition, and status and by_adminuuid are left as they are.
    ''' </summary>
    Public Sub updateAllRead()
        Dim netcmd As SqlClient.SqlCommand = db.getCmd
        netcmd.Connection.Open()
        Dim sql As String
        Dim created_on As String = ""
        created_on = Now().ToString("yyyy-MM-dd HH:mm:ss")
        sql = "update ac_notice set notice_read=1,notice_read_date='" & created_on & "' where notice_read='0';"
        netcmd.CommandText = sql
        netcmd.ExecuteNonQuery()
        netcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Returns True if any alert of this type has created_on at or after local midnight today, so
    ''' callers can raise a daily alert only once. The query has no companyid condition. If
    ''' ExecuteScalar throws, the count stays 0 and the result is False.
    ''' </summary>
    Public Function getAlertInsertedToday(alertType As alertType) As Boolean
        Dim netcmd As SqlClient.SqlCommand = db.getCmd()
        Dim cmdType As Integer

        netcmd.Connection.Open()
        Dim sql As String = ""
        ' At 15:30, for example, the lower bound is today's date with time 00:00:00.
        sql = "select count(notice_uuid) from ac_notice where notice_type = '" & alertType.ToString & "' and created_on >= '" & Date.Now.ToString("yyyy-MM-dd 00:00:00") & "';"

        netcmd.CommandText = sql
        cmdType = 0
        Try
            cmdType = netcmd.ExecuteScalar()
        Catch ex As Exception

        End Try
        netcmd.Connection.Close()

        If cmdType > 0 Then
            getAlertInsertedToday = True
        Else
            getAlertInsertedToday = False
        End If

    End Function

    ''' <summary>
    ''' Removes the row outright, unlike the offline = 3 marking used for family relations. An empty
    ''' or Nothing alertuuid does nothing.
    ''' </summary>
    Public Sub deleteAlert(alertuuid As String)
        Dim netcmd As SqlClient.SqlCommand = db.getCmd()

        If alertuuid <> "" Then
            netcmd.Connection.Open()
            Dim sql As String = Nothing
            sql = "delete from ac_notice where notice_uuid=@alertuuid"
            netcmd.CommandText = sql
            netcmd.Parameters.AddWithValue("@alertuuid", alertuuid)
            netcmd.ExecuteNonQuery()
            netcmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Posts the message as form data to varWELSALIXLink plus a fixed path, so the link must end
    ''' with "/". The key is sent as is, while the title and message are URL-encoded.
    ''' </summary>
    Private Sub WELSALIXPushNotification(msg As String)

        Dim uriString_ As String = bmoadmin3x.varWELSALIXLink & "API/API_push_pos_notification.php"

        Dim uri__ As New Uri(uriString_)
        Dim webRequest As Net.WebRequest = Net.WebRequest.Create(uri__)

        webRequest.ContentType = "application/x-www-form-urlencoded"
        webRequest.Method = "POST"


        'Turn our request string into a byte stream

        Dim postBytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & bmoadmin3x.varAPIKey & "&title=" & (System.Web.HttpUtility.UrlEncode("POS Alert Notifiation")) & "&message=" & (System.Web.HttpUtility.UrlEncode(msg)))
        Dim requestStream As System.IO.Stream = Nothing

        ' The body is pure ASCII because UrlEncode turns other characters into percent escapes.
        ' Any exception from connecting, writing, sending or reading leads to the Catch.
        Try
            'the content length must be set before writing
            webRequest.ContentLength = postBytes.Length

            'here we get request stream and write into it what we want to send
            requestStream = webRequest.GetRequestStream()
            ' Writes the whole body. GetResponse below completes the request and waits for the
            ' server; it throws for HTTP error statuses, which also lands in the Catch.
            requestStream.Write(postBytes, 0, postBytes.Length)


            'get response headers
            Dim myWebResponse As Net.WebResponse = webRequest.GetResponse()

            'so we can read response content  and convert it to string var
            Dim responseReader As IO.StreamReader = New IO.StreamReader(myWebResponse.GetResponseStream())
            ' The response text is read but not inspected, so any reply that does not throw counts
            ' as a success.
            Dim responseData As String = Trim(responseReader.ReadToEnd().Trim())

            myWebResponse.Close()
            requestStream.Close()

            webRequest = Nothing

        Catch ex As Exception
            webRequest = Nothing
            ' Records the failure as an alert_welsalix_push_notification row with no_target 1, by
            ' the current admin UUID and stamped now, through the overload that sends nothing.
            Call insertAlert("", "", "", "Alert push notification failed", alertType.alert_welsalix_push_notification, welsalix3x.currentAdminUUID, "", 1, Now())
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the main ac_notice columns, with created_on and notice_read_date held as strings and
    ''' notice_read as a Boolean.
    ''' </summary>
    Public Structure alertItem
        Dim created_on As String
        Dim notice_uuid As String
        Dim companyid As Integer
        Dim notice_text As String
        Dim notice_type As String
        Dim adminid As String
        Dim customeruuid As String
        Dim refuuid As String
        Dim reftable As String
        Dim notice_read As Boolean
        Dim notice_read_date As String
        Dim status As String
        Dim created_by As String
    End Structure
End Class
