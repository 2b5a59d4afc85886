' Runs one pass of scheduled POS housekeeping on each timer tick. Each block is switched by a
' setting in WELSALIXAdmin3x and queries the local database for rows whose expiry or reminder time
' falls in the current minute. Each hit becomes an alert through alert_dll.insertAlert, followed
' by refreshPOSAlert. Later blocks handle a timed report upload, periodic or daily auto sync,
' online QR order exchange, kiosk payment checks and an alert sound. One DataTable is reused by
' every query block, so each block clears it before filling it again. Blocks run in a fixed order,
' and the due-date block decides whether the alert dialog opens at the very end.
Imports System.Data.SqlClient
Imports ixlavel
Imports System.IO

Partial Public Class clsPOS

    ''' <summary>
    ''' Every window query matches only the minute of timeNow. A reminder is therefore raised only
    ''' if some tick falls inside that minute, and raised again for each further tick in the same
    ''' minute.
    ''' </summary>
    Public Sub pos_tmrPickUpTimeTick()
        If bgStartUpComplete = False Then
            Exit Sub
        End If

        ' Returns without work while isSynchronizing is set, so no query, upload or dialog below
        ' runs during a sync.
        If isSynchronizing = True Then
            Exit Sub
        End If

        Dim cmd As SqlCommand
        Dim SQL, dtfrom, dtto, memberdtfrom, memberdtto As String
        Dim da As SqlDataAdapter
        Dim dt As New DataTable
        Dim timeNow As DateTime = DateTime.Now

        ' A zero span makes dueTimeNow equal timeNow, so the member and due-date windows cover the
        ' same minute as dtfrom and dtto. Giving ts a value would shift those windows ahead and
        ' raise those alerts early.
        Dim ts As New TimeSpan(0, 0, 0)
        Dim dueTimeNow As DateTime = timeNow.Add(ts)

        ' Example: at 14:37:22, dtfrom is that day at 14:37:00 and dtto is that day at 14:37:59,
        ' giving an inclusive one-minute window for text comparison against stored datetimes.
        dtfrom = timeNow.ToString("yyyy-MM-dd HH:mm:00")
        dtto = timeNow.ToString("yyyy-MM-dd HH:mm:59")
        memberdtfrom = dueTimeNow.ToString("yyyy-MM-dd HH:mm:00")
        memberdtto = dueTimeNow.ToString("yyyy-MM-dd HH:mm:59")
        ' Counts only due-date alerts. A nonzero value opens the alert dialog after every other
        ' block has run.
        Dim alertCount As Integer = 0

        If WELSALIXAdmin3x.varDisableMembershipExpiryChecks = False Then
            'expired membership alert, does not need internet. ----------------------------------------------------------------------------------------------------
            dt.Rows.Clear()
            ' Columns are cleared as well as rows because each block fills dt from a different
            ' query. Otherwise Fill would keep the earlier schema and add new columns beside it.
            dt.Columns.Clear()
            Dim nonactivecustomerstatus As String = contact_dll.getMemberNonActiveStatusID()
            ' The inner query gives one row per customer and end date, and the outer query takes
            ' each customer's latest end date, formatted by CONVERT style 20 as yyyy-mm-dd
            ' hh:mi:ss. Comparing that text with the first ten characters of memberdtfrom selects
            ' members whose latest end date is before today. A membership ending today sorts after
            ' the bare date and is not yet treated as expired.
            SQL = "select * from (select max(customeruuid) as customeruuid, max(comname) as comname, COALESCE(CONVERT(nvarchar(50), max(enddate), 20),'') as enddate from (Select c.customeruuid, c.comname, max(enddate) as enddate From customer c left join recurrence_item r on r.customeruuid = c.customeruuid where enddate <> '' and c.member_status != '" & nonactivecustomerstatus & "' group by c.customeruuid, c.comname, enddate) a group by customeruuid) a where enddate < '" & memberdtfrom.Substring(0, 10) & "';"
            SQL = t_my_select(SQL)
            da = getAdp(SQL)
            Try
                ' A failed fill is only reported in a message box. The loop then runs over
                ' whatever rows the table holds, possibly none; the same pattern repeats in each
                ' query block.
                da.Fill(dt)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            For Each dr1 As DataRow In dt.Rows
                ' A row with an empty customeruuid gets neither deactivation nor an alert.
                If dr1("customeruuid") <> "" Then
                    Try
                        ' If deactivation throws, the message is shown but the expiry alert below
                        ' is still inserted.
                        inventory3x_cls.deActivateMembership("", dr1("customeruuid"))
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                    'insert alert
                    alert_dll.insertAlert(dr1("customeruuid"), "", "", "Member " & dr1("comname") & " expired", clsAlert3x.alertType.MemberExpire, WELSALIX3x.currentAdminUUID, "", 1, False)
                    ' refreshPOSAlert runs after each insert, so the display refreshes once per
                    ' expired member rather than once per block.
                    refreshPOSAlert()
                End If
            Next
        End If

        If WELSALIXAdmin3x.varDisableComboboxContactUpdate = False Then
            'refresh contacts in the pos form when new contacts exist
            cmd = getCmd()
            cmd.Connection.Open()
            ' Counts customers treated as live: no delete date or one dated before 2010, and a
            ' status that is empty, null or Active.
            SQL = "Select count(c.customeruuid) From customer c where (DATEPART(year, c.datedelete) < 2010 or c.datedelete is null) and (c.[status] = '' or c.[status] is null or c.[status] = 'Active');"
            SQL = t_my_select(SQL)
            cmd.CommandText = SQL
            Dim countContact As Integer = cmd.ExecuteScalar()
            ' Example: with 50 live contacts and 50 grid rows (49 contacts plus the entry row), 50
            ' < 51, so the combo is repopulated; with 51 rows nothing happens. Only growth in the
            ' count triggers a reload, not edits or deletions.
            If frmPOS25x.GridLookUpEdit1View.RowCount < countContact + 1 Then 'need to plus 1 for default 1 row for entering new value
                populateContacttoCbo(True, frmPOS25x.leContacts, frmPOS25x.GridLookUpEdit1View)
            End If
            cmd.Connection.Close()
        End If

        If WELSALIXAdmin3x.varDisableEventReminder = False Then
            'event reminder alert, does not need internet. -------------------------------------------------------------------------------------------------------------
            dt.Rows.Clear()
            dt.Columns.Clear()
            Dim dtfromEvent As String = timeNow.ToString("yyyy-MM-dd HH:mm:00")
            Dim dttoEvent As String = timeNow.ToString("yyyy-MM-dd HH:mm:59")
            ' Each event has three reminder slots, each with its own enable flag and datetime. A
            ' row matches when any enabled slot falls in the current minute, so one event can
            ' raise alerts at up to three different times.
            SQL = "SELECT e.customeruuid, e.events_time, e.events_body, e.reminder_sms, e.reminder_email, c.email, c.office_no, c.comname FROM events e left join customer c on c.customeruuid = e.customeruuid " & _
                    " WHERE e.company_id=" & WELSALIX3x.companyid & " and ((e.e_reminder_chk = '1' and e.events_reminder_date >= '" & dtfromEvent & "' and e.events_reminder_date <= '" & dttoEvent & "') or (e.e_reminder_chk2 = '1' and e.e_reminder2 >= '" & dtfromEvent & "' and e.e_reminder2 <= '" & dttoEvent & "') or (e.e_reminder_chk3 = '1' and e.e_reminder3 >= '" & dtfromEvent & "' and e.e_reminder3 <= '" & dttoEvent & "'));"
            da = getAdp(SQL)
            Try
                da.Fill(dt)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            For Each dr1 As DataRow In dt.Rows
                'insert event reminder alert, it require internet if there is sms but we will do internet checking and sms sending before disabling the button
                alert_dll.insertAlert(dr1("customeruuid"), "", "", "Event: " & dr1("events_body") & " on " & dr1("events_time"), clsAlert3x.alertType.EventReminder, WELSALIX3x.currentAdminUUID, "", 1, False)
                refreshPOSAlert()
                '******do email sending if got internet and customer has email ID ****
                'Requirement: email ID need to be enabled and activated to send using this email server.
                If checkInternet() Then
                    ' Val gives 0 for an empty or non-numeric flag, which skips the email, as does
                    ' an empty address.
                    If Val(dr1("reminder_email")) = 1 And dr1("email").ToString <> "" Then
                        Dim emaily As New Email(db_conn, WELSALIX3x, WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x)
                        ' The port is fixed here, while host, user name, password and SSL come
                        ' from WELSALIXAdmin3x.
                        Dim _varSMTPPort = "587"
                        Dim email_snd As New Email.email_content
                        email_snd.subject = "Appointment Reminder For " & dr1("customeruuid")
                        email_snd.receiver_semicolon = dr1("email")
                        email_snd.innerHTML = "Reminder: " & dr1("events_body") & " on " & dr1("events_time") 'send custom html format
                        email_snd.cc = WELSALIXAdmin3x.varEmailCc
                        email_snd.bcc = WELSALIXAdmin3x.varEmailBcc
                        emaily.sendEmail(WELSALIXAdmin3x.varSMTPHost, WELSALIXAdmin3x.varSMTPUsername, WELSALIXAdmin3x.varSMTPPassword, _varSMTPPort, WELSALIXAdmin3x.varSMTPSSL, email_snd, 0)
                    End If

                    ' SMS needs the event flag, a number in office_no, stored SMS credentials and
                    ' the internet field set, on top of the checkInternet result above.
                    If Val(dr1("reminder_sms")) = 1 And dr1("office_no").ToString <> "" And WELSALIXAdmin3x.variSMSusername <> "" And WELSALIXAdmin3x.variSMSpassword <> "" And internet = True Then
                        ismscls = New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, _
                                          WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, _
                                          WELSALIXAdmin3x.varARKey, WELSALIXAdmin3x.varSMSheader)
                        ' The balance is fetched before each message, so every reminder costs one
                        ' balance request. A non-numeric reply becomes 0 under Val and no SMS is
                        ' sent.
                        Dim credit As String = ismscls.getBalance(WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword)
                        If Val(credit) > 0 Then
                            'send SMS reminder.
                            ismscls.SendSMS("", dr1("office_no"), dr1("customeruuid"), "Reminder: " & dr1("events_body") & " on " & dr1("events_time"), "Appointment Reminder", "1", False, DateTime.MinValue, 0, WELSALIXAdmin3x.variSMSUserAgreement)
                        End If
                    End If
                End If
            Next
        End If

        If WELSALIXAdmin3x.varDisableInstallmentAlert = False Then
            'installment alert. does not need internet -----------------------------------------------------------------------------------------------------------------
            dt.Rows.Clear()
            dt.Columns.Clear()
            ' Selects installment receipts with a short payment whose next reminder falls in this
            ' minute. A receipt appears once for each of its pos_payment rows where paidamount is
            ' below amount.
            SQL = "select p.posuuid, p.transno, p.customeruuid, pe.installment_remind_fre, pe.installment_next_reminder " & _
                  "from pos_ext pe " & _
                  "left join pos p on p.posuuid = pe.posuuid " & _
                  "left join pos_payment pp on pp.posuuid = p.posuuid " & _
                  "where pe.installment = '1' and p.companyid = '" & WELSALIX3x.companyid & "' and pp.paidamount < pp.amount and pe.installment_next_reminder >= '" & dtfrom & "' and pe.installment_next_reminder <= '" & dtto & "';"
            da = getAdp(SQL)
            Try
                da.Fill(dt)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            For Each pdr As DataRow In dt.Rows
                'postpone next reminder time
                Dim dueInstallmentDate As Date = pdr("installment_next_reminder")
                ' Example: a next reminder at 10:00 with installment_remind_fre "7" becomes 10:00
                ' seven days later. A frequency of 0 or non-numeric text gives a zero span, so the
                ' stored time is rewritten unchanged.
                Dim _ts As New TimeSpan(Val(pdr("installment_remind_fre")), 0, 0, 0)     'wait for installment_remind_fre day(s) to receive next reminder
                Dim dueTimeNow1 As Date = dueInstallmentDate.Add(_ts)
                ' The reminder is pushed forward before the alert is inserted. The row leaves the
                ' window only if the new time lies beyond the current minute.
                pos_cls.updateInstallment(pdr("posuuid"), dueTimeNow1)

                'insert alert
                alert_dll.insertAlert(pdr("customeruuid"), pdr("posuuid"), "", "Installment: Receipt " & pdr("transno"), clsAlert3x.alertType.InstallmentReminder, WELSALIX3x.currentAdminUUID, "", 1, False)
                refreshPOSAlert()
            Next
        End If

        If WELSALIXAdmin3x.varFTPEnable And WELSALIXAdmin3x.varDisableFTPUpload = False Then
            ' The rpt folder under SettingLoc is created on any tick while upload is enabled,
            ' before the time check, whether or not an upload is due.
            Dim erDir As DirectoryInfo = New DirectoryInfo(SettingLoc & "rpt")
            If erDir.Exists = False Then
                System.IO.Directory.CreateDirectory(SettingLoc & "rpt")
            End If

            'ftp upload ------------------------------------------------------------------------------------------------------------------------------------------------
            'trigger when the time tick matches the configured hour and minute.
            Dim h As Integer = Val(WELSALIXAdmin3x.varFTPHour)
            Dim m As Integer = Val(WELSALIXAdmin3x.varFTPMinute)
            ' Converts the 12-hour setting to 24-hour form: 3 PM gives 15, 12 PM stays 12 and 12
            ' AM gives 0. Any other AMPM text leaves the hour as entered.
            If WELSALIXAdmin3x.varFTPAMPM = "PM" Then
                If h <> 12 Then
                    h = h + 12
                End If
            ElseIf WELSALIXAdmin3x.varFTPAMPM = "AM" Then
                If h = 12 Then
                    h = 0 'midnight
                End If
            End If
            ' Matches hour and minute only, so the upload runs on every tick inside that one
            ' minute of each day.
            If Val(timeNow.Hour) = h And Val(timeNow.Minute) = m Then
                If checkInternet() Then
                    Dim rp As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
                    ' At most one branch runs, chosen by the configured report name. A name that
                    ' matches none of them uploads nothing.
                    If WELSALIXAdmin3x.varFTPReport = "JalraVan Hourly Report" Then
                        rp.ftpUploadJalraVanReport(DateTime.MinValue)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Far East Organization" Then
                        rp.ftpUploadFarEastReport(DateTime.MinValue)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "The Quill City Mall" Then
                        rp.ftpUploadQuillCityReport(DateTime.MinValue)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Paradigm Mall" Then
                        rp.ftpUploadParadigmMallReport(DateTime.MinValue)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Sungei Wang Plaza" Then
                        rp.ftpUploadSgWangReport(DateTime.MinValue)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Capitaland" Then
                        rp.ftpUploadCapitalandReport(DateTime.MinValue)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "1Utama" Then
                        rp.ftpUploadOneUtamaReport(DateTime.MinValue, 0, 0, False)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Dpulze mall" Then
                        rp.ftpUploadDpulzeMallReport(DateTime.MinValue)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Atria Mall" Then
                        rp.ftpUploadAtriaMallReport(DateTime.MinValue)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Design Village" Then
                        rp.ftpUploadDesignVillageReport(DateTime.MinValue)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Gateway@KLIA2" Then   'one day batch report
                        rp.ftpUploadGatewayAtKLIA2Report(DateTime.MinValue)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Kuantan City Mall" Then
                        rp.ftpUploadKuantanCityMallReport(DateTime.MinValue)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Melawati Mall" Then
                        rp.ftpUploadMelawatiMallReport(DateTime.MinValue)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "West Coast Plaza" Then
                        rp.ftpUploadWestCoastPlazaReport(DateTime.MinValue, False)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "The Seletar Mall" Then
                        rp.ftpUploadTheSeletarMallReport(DateTime.MinValue)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Jurong Point" Then
                        rp.ftpUploadJurongPointReport(DateTime.MinValue)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "City Square" Then
                        rp.ftpUploadCitySquareReport(DateTime.MinValue)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "IOI City Mall" Then
                        rp.ftpUploadDesignVillageReport(DateTime.MinValue)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Tangent 360 JSON" Then
                        rp.ftpUploadDCSSynthesisTangent360JSONReport(DateTime.MinValue)
                    End If
                End If
            End If
        End If

        If WELSALIXAdmin3x.varDisableReceiptAlert = False Then
            'alert before due dates ----------------------------------------------------------------------------------------------------------------------------------------
            dt.Rows.Clear()
            dt.Columns.Clear()
            ' COALESCE puts 1900-01-01 in any missing date, so the year tests below treat that
            ' date as unset rather than failing on a null.
            Dim txtsql_temp As String = "SELECT p.posuuid, p.customeruuid, c.comname, " & _
                    " coalesce(duedate, '1900-01-01') as duedate, coalesce(pickup_donedate, '1900-01-01') as pickup_donedate, " & _
                    " coalesce(servicedate, '1900-01-01') as servicedate, coalesce(service_donedate, '1900-01-01') as service_donedate, " & _
                    " coalesce(warrantydate, '1900-01-01') as warrantydate, coalesce(warranty_donedate, '1900-01-01') as warranty_donedate" & _
        " FROM pos p " & _
        " LEFT JOIN customer c ON c.customeruuid = p.customeruuid " & _
        " WHERE p.companyid = " & WELSALIX3x.companyid & " AND (  " & _
        "(p.<<alert#>> >= '" & dueTimeNow.ToString("yyyy-MM-dd HH:mm:00") & "' AND p.<<alert#>> <= '" & dueTimeNow.ToString("yyyy-MM-dd HH:mm:59") & "')  )"


            ' The placeholder is replaced once per alert column to build three queries. UNION
            ' drops identical rows, so a receipt whose alert times share this minute yields one
            ' row.
            SQL = txtsql_temp.Replace("<<alert#>>", "alert1") & " union " & txtsql_temp.Replace("<<alert#>>", "alert2") & " union " & txtsql_temp.Replace("<<alert#>>", "alert3")
            Dim pickDate As Date
            Dim warrantyDate As Date
            Dim comments As String
            da = getAdp(SQL)
            Try
                da.Fill(dt)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            For Each dr1 As DataRow In dt.Rows
                ' comments is reset for each receipt. The three checks append lines joined by
                ' vbCrLf, giving one alert per receipt that lists every pending item.
                comments = ""

                pickDate = dr1("duedate")
                Dim pickDoneDate As Date = dr1("pickup_donedate")
                ' A done date before 2010, including the 1900 default, means not yet done, and a
                ' scheduled date after 2010 means one was set. The string "2010" is converted for
                ' a numeric comparison, so a date within 2010 passes neither side.
                If dr1("customeruuid") <> "" And pickDoneDate.Year < "2010" And pickDate.Year > "2010" Then
                    'pick up
                    If comments = "" Then
                        comments = "Pick up for customer " & dr1("comname") & " on " & pickDate.ToString()
                    Else
                        comments = comments & vbCrLf & "Pick up for customer " & dr1("comname") & " on " & pickDate.ToString()
                    End If
                End If

                Dim serviceDate As Date = dr1("servicedate")
                Dim serviceDoneDate As Date = dr1("service_donedate")
                If dr1("customeruuid") <> "" And serviceDoneDate.Year < "2010" And serviceDate.Year > "2010" Then
                    'service
                    If comments = "" Then
                        comments = "Service for customer " & dr1("comname") & " on " & serviceDate.ToString()
                    Else
                        comments = comments & vbCrLf & "Service for customer " & dr1("comname") & " on " & serviceDate.ToString()
                    End If
                End If

                warrantyDate = dr1("warrantydate")
                Dim warrantyDoneDate As Date = dr1("warranty_donedate")
                If dr1("customeruuid") <> "" And warrantyDoneDate.Year < "2010" And warrantyDate.Year > "2010" Then
                    'warranty
                    If comments = "" Then
                        comments = "Warranty for customer " & dr1("comname") & " expires on " & warrantyDate.ToString()
                    Else
                        comments = comments & vbCrLf & "Warranty for customer " & dr1("comname") & " expires on " & warrantyDate.ToString()
                    End If
                End If

                ' A receipt whose alert time matches but has nothing pending, or no customer,
                ' raises no alert and is not counted.
                If comments <> "" Then
                    alert_dll.insertAlert(dr1("customeruuid"), dr1("posuuid"), "", comments, clsAlert3x.alertType.DueDate, WELSALIX3x.currentAdminUUID, "", 1, False)
                    refreshPOSAlert()
                    alertCount = alertCount + 1
                End If
            Next
        End If

        If WELSALIXAdmin3x.varDisableOnlineContactChecks = False Then
            'check new contact added and notify admin == only run every 1 hour ----------------------------------------------------------------------------------------------
            Try
                If internet And WELSALIXAdmin3x.varPrepaidCtrlOnline Then
                    ' Runs only when the clock minute is 13, so at most once an hour for ticks
                    ' landing in that minute. Any exception in this block is discarded.
                    If timeNow.Minute = 13 Then
                        Dim countNewContact As Integer = WELSALIX3x.syncContactCheck()
                        If countNewContact > 0 Then
                            alert_dll.insertAlert("", "", "", "Notice: " & countNewContact.ToString & " new contact(s) added online, please download in contact list.", clsAlert3x.alertType.NewOnlineContact, WELSALIX3x.currentAdminUUID, "", 1, False)
                            refreshPOSAlert()
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        'Auto sync
        If WELSALIXAdmin3x.varAutoSync Then
            Dim hour As Integer = Val(WELSALIXAdmin3x.varAutoSyncHour)
            Dim min As Integer = Val(WELSALIXAdmin3x.varAutoSyncMin)
            ' Same 12-to-24-hour conversion as the upload time.
            If WELSALIXAdmin3x.varAutoSyncAMPM = "PM" Then
                If hour <> 12 Then
                    hour = hour + 12
                End If
            ElseIf WELSALIXAdmin3x.varAutoSyncAMPM = "AM" Then
                If hour = 12 Then
                    hour = 0 'midnight
                End If
            End If
            ' In interval modes, the target is overwritten with the current time whenever the
            ' minutes since startUpTime are a multiple of the interval; otherwise the configured
            ' hour and minute still apply. An unrecognised frequency text keeps the default of 5.
            If WELSALIXAdmin3x.varAutoSyncFrequency <> "One Time Per Day" Then
                Dim interval As Integer = 5
                Dim timeDifference As TimeSpan = Now - startUpTime
                ' TotalMinutes is a Double and is rounded on assignment to Integer, so 29.6
                ' minutes counts as 30.
                Dim minDifference As Integer = timeDifference.TotalMinutes

                If WELSALIXAdmin3x.varAutoSyncFrequency = "Every 3 Minutes" Then
                    interval = 3
                ElseIf WELSALIXAdmin3x.varAutoSyncFrequency = "Every 5 Minutes" Then
                    interval = 5
                ElseIf WELSALIXAdmin3x.varAutoSyncFrequency = "Every 10 Minutes" Then
                    interval = 10
                ElseIf WELSALIXAdmin3x.varAutoSyncFrequency = "Every 15 Minutes" Then
                    interval = 15
                ElseIf WELSALIXAdmin3x.varAutoSyncFrequency = "Every 30 Minutes" Then
                    interval = 30
                ElseIf WELSALIXAdmin3x.varAutoSyncFrequency = "Every 45 Minutes" Then
                    interval = 45
                ElseIf WELSALIXAdmin3x.varAutoSyncFrequency = "Every 60 Minutes" Then
                    interval = 60
                ElseIf WELSALIXAdmin3x.varAutoSyncFrequency = "Every 120 Minutes" Then
                    interval = 120
                End If

                ' Example: 30 minutes after start-up with "Every 10 Minutes", 30 Mod 10 = 0, so
                ' the check below passes and a sync starts.
                If minDifference Mod interval = 0 Then
                    hour = timeNow.Hour
                    min = timeNow.Minute
                End If
            End If
            If Val(timeNow.Hour) = hour And Val(timeNow.Minute) = min Then
                If checkInternet() Then
                    ' With delay allowed, frmAutoSync is shown modally and autoSyncStart is read
                    ' after it closes; otherwise the sync starts directly.
                    If WELSALIXAdmin3x.varAutoSyncAllowDelay Then
                        Try
                            frmAutoSync.ShowDialog()
                        Catch ex As Exception

                        End Try
                    Else
                        autoSyncStart = True
                    End If

                    ' Timer1 is enabled before the modal history dialog opens. autoSyncStart is
                    ' reset after the dialog closes, so the next matching tick must set it again.
                    If autoSyncStart Then
                        frmSyncHistory.Timer1.Enabled = True
                        Try
                            frmSyncHistory.ShowDialog()
                        Catch ex As Exception

                        End Try
                        autoSyncStart = False
                    End If
                End If
            End If
        End If
        ' Once onlineCloudExpiredAlerted is set, every later tick skips both upload and import
        ' here. It is set by an expiry or authentication reply, or by any exception in this block.
        If internet And onlineOrder Then
            Try
                If onlineCloudExpiredAlerted = False Then
                    'upload qr code order to onlinecloud
                    WELSALIX3x.uploadQRCodeOrderOnline()
                    'import qr code from onlinecloud
                    Dim retErrMsg As String = WELSALIX3x.importQRCodeOrderOnline()
                    ' importQRCodeOrderOnline returns text: one of these two messages, or a number
                    ' that Val reads as the count of downloaded orders. Any other reply shows
                    ' nothing.
                    If retErrMsg = "Your account expired." Or retErrMsg = "Authentication failed" Then
                        Dim showMsg As String = ""
                        If retErrMsg = "Your account expired." Then
                            showMsg = "Your online cloud has expired, system was unable to download new order."
                        Else
                            showMsg = retErrMsg
                        End If

                        Dim frmTopMsgBox1 = New frmTopMsgBox
                        frmTopMsgBox1.Label1.Text = showMsg
                        frmTopMsgBox1.Label1.Visible = True
                        ' The auto-off timer gets an interval but stays disabled, so the box
                        ' remains until Ok is pressed. ShowDialog blocks the rest of this tick
                        ' until then.
                        frmTopMsgBox1.Timer_autooff.Interval = 1500
                        frmTopMsgBox1.Timer_autooff.Enabled = False
                        frmTopMsgBox1.Button1.Visible = True
                        frmTopMsgBox1.Button1.Text = "Ok"
                        frmTopMsgBox1.Button1.Select()
                        frmTopMsgBox1.ShowDialog()
                        'alert admin
                        alert_dll.insertAlert("", "", "", showMsg, clsAlert3x.alertType.OnlineCloudExpired, WELSALIX3x.currentAdminUUID, "", 1, False)
                        ' Set after the message and alert, so each appears only once.
                        onlineCloudExpiredAlerted = True
                    ElseIf Val(retErrMsg) > 0 Then
                        'alert admin for new order
                        Dim frmTopMsgBox1 = New frmTopMsgBox
                        frmTopMsgBox1.Label1.Text = retErrMsg.ToString & " new order(s) downloaded. Please proceed to receipt list -> QR Code Online Order to check order(s)."
                        frmTopMsgBox1.Label1.Visible = True
                        frmTopMsgBox1.Timer_autooff.Interval = 1500
                        frmTopMsgBox1.Timer_autooff.Enabled = False
                        frmTopMsgBox1.Button1.Visible = True
                        frmTopMsgBox1.Button1.Text = "Ok"
                        frmTopMsgBox1.Button1.Select()
                        frmTopMsgBox1.ShowDialog()
                    End If
                End If
            Catch ex As Exception
                onlineCloudExpiredAlerted = True
            End Try
        End If

        'kiosk station
        If SN3x.getModule("kiosk_station") = 1 Then
            'refresh screen if there is new payment
            If checkUnconfirmedKioskPayments() > 0 Then
                ' Application.OpenForms is scanned so the kiosk payments form is shown only when
                ' no instance is already open, even if unconfirmed payments stay on later ticks.
                Dim frmUnconfirmedExist As Boolean = False
                For Each frm2 As Form In Application.OpenForms
                    If TypeOf (frm2) Is frmKioskPayments Then
                        frmUnconfirmedExist = True
                        Exit For
                    End If
                Next
                If frmUnconfirmedExist = False Then
                    frmKioskPayments.Show()
                End If
            End If
        End If


        'sound effect for new alert
        If WELSALIXAdmin3x.varEnableNotificationSoundForAlert Then
            ' Checks run only when gvPOS has no rows and no fade message is already showing.
            If frmPOS25x.gvPOS.RowCount = 0 And frmPOS25x.lblFadeLabel.Visible = False Then
                'alert sound
                Dim allUnreadAlert As Integer = alert_dll.getUnreadAlertCount_All()
                ' Example: lastUnreadAlert 3 and 5 unread gives "You have 2 new alert(s)." This
                ' method only raises lastUnreadAlert, so after alerts are read the sound waits
                ' until the count passes the earlier value.
                If allUnreadAlert > lastUnreadAlert Then
                    frmPOS25x.lblFadeLabel.Text = "You have " & (allUnreadAlert - lastUnreadAlert).ToString & " new alert(s)."
                    ' The wav name is relative, so it resolves against the process's current
                    ' directory. Background play returns at once.
                    My.Computer.Audio.Play("storedoor.wav", AudioPlayMode.Background)
                    frmPOS25x.lblFadeLabel.Visible = True
                    frmPOS25x.tmrLabelFade.Start()
                    lastUnreadAlert = allUnreadAlert
                End If
            End If
        End If

        ' The alert dialog opens once per tick, after all blocks have run, and only when at least
        ' one due-date alert was inserted. Other alert kinds do not open it.
        If alertCount > 0 Then
            Try
                frmAlert3x.ShowDialog()
            Catch ex As Exception

            End Try
        End If

    End Sub

End Class
