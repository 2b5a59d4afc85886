Imports System.Data.SqlClient
Imports ixlavel
Imports ixlavel.clsAlert3x

Partial Public Class frmRunner

    ''' <summary>
    ''' Runs the sync steps read from syncdb, in the table's row order, on the sync thread.
    ''' </summary>
    Private Sub syncTaskContact(ByVal syncdb As DataTable)
        databaseSync3x(syncdb, False)
    End Sub

    ''' <summary>
    ''' The refuuids already given a notice of this type today, so a run repeated on the same day
    ''' raises no second notice.
    ''' </summary>
    Private Function getTodayNoticeRefs(ByVal alerttype As clsAlert3x.alertType) As ArrayList
        Dim refs As New ArrayList
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp("select refuuid from ac_notice where notice_type = @notice_type and created_on >= @from and created_on <= @to")
        adp.SelectCommand.Parameters.AddWithValue("@notice_type", alerttype.ToString)
        adp.SelectCommand.Parameters.AddWithValue("@from", Now.ToString("yyyy-MM-dd 00:00:00"))
        adp.SelectCommand.Parameters.AddWithValue("@to", Now.ToString("yyyy-MM-dd 23:59:59"))
        Try
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        For Each r As DataRow In dt.Rows
            refs.Add(r("refuuid").ToString)
        Next
        Return refs
    End Function

    ''' <summary>
    ''' One notice for each customer whose last receipt was made exactly `days` days ago, so the
    ''' customer is reminded once when that many days have passed without a sale.
    ''' </summary>
    Private Sub customerNoTransReminder(ByVal days As Integer, ByVal alerttype As clsAlert3x.alertType)
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp("select p.customeruuid, max(coalesce(c.comname, '')) as comname, max(p.transdate) as lasttrans from pos p " &
            "inner join customer c on c.customeruuid = p.customeruuid where p.companyid = @companyid and (p.void is null or p.void = 0) and p.customeruuid <> '' " &
            "group by p.customeruuid having max(p.transdate) >= @from and max(p.transdate) <= @to")
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@from", Now.AddDays(-days).ToString("yyyy-MM-dd 00:00:00"))
        adp.SelectCommand.Parameters.AddWithValue("@to", Now.AddDays(-days).ToString("yyyy-MM-dd 23:59:59"))
        Try
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim alerted As ArrayList = getTodayNoticeRefs(alerttype)
        For Each row As DataRow In dt.Rows
            If Not alerted.Contains(row("customeruuid").ToString) Then
                alert_dll.insertAlert(row("customeruuid"), row("customeruuid"), "customer", "Customer " & row("comname") & " has no transaction for " & days.ToString & " days since " & row("lasttrans"), alerttype, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' One notice for each unpaid receipt (cash or debt, paid amount below amount) made exactly
    ''' `days` days ago, as getAgingCount counts them.
    ''' </summary>
    Private Sub customerAgingAlert(ByVal days As Integer, ByVal alerttype As clsAlert3x.alertType)
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp("select p.posuuid, max(p.transno) as transno, max(coalesce(p.customeruuid, '')) as customeruuid, max(coalesce(c.comname, '')) as comname, " &
            "sum(pay.amount - pay.paidamount) as outstanding from pos p inner join pos_payment pay on pay.posuuid = p.posuuid left join customer c on c.customeruuid = p.customeruuid " &
            "where p.companyid = @companyid and (p.void = 0 or p.void is null) and pay.paidamount < pay.amount and (pay.payment_type = '1' or pay.payment_type = '7') " &
            "and p.transdate >= @from and p.transdate <= @to group by p.posuuid")
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@from", Now.AddDays(-days).ToString("yyyy-MM-dd 00:00:00"))
        adp.SelectCommand.Parameters.AddWithValue("@to", Now.AddDays(-days).ToString("yyyy-MM-dd 23:59:59"))
        Try
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim alerted As ArrayList = getTodayNoticeRefs(alerttype)
        For Each row As DataRow In dt.Rows
            If Not alerted.Contains(row("posuuid").ToString) Then
                alert_dll.insertAlert(row("customeruuid"), row("posuuid"), "pos", "Receipt " & row("transno") & " of " & row("comname") & " unpaid for " & days.ToString & " days, outstanding " & Val(row("outstanding").ToString).ToString("0.00"), alerttype, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Service history entries whose reminder date is today get one notice each.
    ''' </summary>
    Private Sub service_history_reminder()
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp("select h.histuuid, coalesce(h.customeruuid, '') as customeruuid, coalesce(h.description, '') as description, h.reminder_date, coalesce(c.comname, '') as comname " &
            "from contacthistory h left join customer c on c.customeruuid = h.customeruuid where h.reminder_date >= @from and h.reminder_date <= @to and (h.offline is null or h.offline <> 3)")
        adp.SelectCommand.Parameters.AddWithValue("@from", Now.ToString("yyyy-MM-dd 00:00:00"))
        adp.SelectCommand.Parameters.AddWithValue("@to", Now.ToString("yyyy-MM-dd 23:59:59"))
        Try
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim alerted As ArrayList = getTodayNoticeRefs(clsAlert3x.alertType.service_history_alert)
        For Each row As DataRow In dt.Rows
            If Not alerted.Contains(row("histuuid").ToString) Then
                alert_dll.insertAlert(row("customeruuid"), row("histuuid"), "contacthistory", "Service reminder for " & row("comname") & ": " & row("description") & " (" & row("reminder_date") & ")", clsAlert3x.alertType.service_history_alert, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Table reminders: occupied tables past the reminder minutes, and with the count-down on, open
    ''' table receipts whose counted time (the hour, minute and second items) has run out.
    ''' </summary>
    Private Sub layoutReminder()
        If WELSALIXAdmin3x.varLayoutReminder Then
            occupyTableReminder()
        End If
        If WELSALIXAdmin3x.varLayoutEnableCountDown Then
            Dim log As New clsLayout3x(generalLayoutFile)
            Dim tableList As String = ""
            For Each item As String In Split(log.listTable, "~~")
                Dim singleItem() As String = Split(item, "(^v^)")
                If singleItem.Length > 1 AndAlso singleItem(1) <> "" Then
                    tableList &= If(tableList = "", "", ",") & singleItem(0)
                End If
            Next
            If tableList = "" Then Exit Sub
            Dim alerted As ArrayList = getTodayNoticeRefs(clsAlert3x.alertType.countdown_reminder)
            For Each receiptRow As DataRow In runningReceipt3x.findReceiptByTableList_notpaid(tableList).Rows
                Dim posuuid As String = receiptRow("posuuid").ToString
                ' Fields: number, date, paid flag, count-down seconds, customer, line count.
                Dim content() As String = runningReceipt3x.getReceiptNoAndTime(posuuid).Split(",")
                Dim startTime As DateTime
                If content.Length > 3 AndAlso Val(content(3)) > 0 AndAlso DateTime.TryParse(content(1), startTime) AndAlso
                    startTime.AddSeconds(Val(content(3))) <= Now AndAlso Not alerted.Contains(posuuid) Then
                    alert_dll.insertAlert("", posuuid, "pos", "Time is up for table " & receiptRow("tableno").ToString & " receipt " & content(0), clsAlert3x.alertType.countdown_reminder, WELSALIX3x.currentAdminUUID, "", 1, False)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Report uploads that failed in the past week (ftp_upload_failed notices) are tried once
    ''' more for their day; the FTP_Report notice marks the day as retried.
    ''' </summary>
    Private Sub reUploadFailedReport()
        If WELSALIXAdmin3x.varFTPEnable = False Then Exit Sub
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp("select distinct convert(nvarchar(10), created_on, 120) as failed_day from ac_notice f where f.notice_type = @failed and f.created_on >= @from " &
            "and not exists (select 1 from ac_notice r where r.notice_type = @retried and r.refuuid = convert(nvarchar(10), f.created_on, 120))")
        adp.SelectCommand.Parameters.AddWithValue("@failed", clsAlert3x.alertType.ftp_upload_failed.ToString)
        adp.SelectCommand.Parameters.AddWithValue("@retried", clsAlert3x.alertType.FTP_Report.ToString)
        adp.SelectCommand.Parameters.AddWithValue("@from", Now.AddDays(-7).ToString("yyyy-MM-dd 00:00:00"))
        Try
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        For Each row As DataRow In dt.Rows
            Dim failedDay As Date = CDate(row("failed_day"))
            Dim rp As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
            Try
                Select Case WELSALIXAdmin3x.varFTPReport
                    Case "JalraVan Hourly Report" : rp.ftpUploadJalraVanReport(failedDay)
                    Case "Atria Mall" : rp.ftpUploadAtriaMallReport(failedDay)
                    Case "Design Village", "IOI City Mall" : rp.ftpUploadDesignVillageReport(failedDay)
                    Case "Kuantan City Mall" : rp.ftpUploadKuantanCityMallReport(failedDay)
                    Case "Melawati Mall" : rp.ftpUploadMelawatiMallReport(failedDay)
                    Case "West Coast Plaza" : rp.ftpUploadWestCoastPlazaReport(failedDay, False)
                    Case "The Seletar Mall" : rp.ftpUploadTheSeletarMallReport(failedDay)
                    Case "Jurong Point" : rp.ftpUploadJurongPointReport(failedDay)
                    Case "City Square" : rp.ftpUploadCitySquareReport(failedDay)
                    Case "Tangent 360 JSON" : rp.ftpUploadDCSSynthesisTangent360JSONReport(failedDay)
                End Select
            Catch ex As Exception
            End Try
            alert_dll.insertAlert("", row("failed_day").ToString, "", WELSALIXAdmin3x.varFTPReport & " report of " & row("failed_day").ToString & " uploaded again", clsAlert3x.alertType.FTP_Report, WELSALIX3x.currentAdminUUID, "", 1, False)
        Next
    End Sub

End Class
