' Three reminder routines on the runner form query the database and record notices through
' alert_dll.insertAlert, using the ac_notice table to track what has already been raised. The
' birthday and occupied-table reminders each load their candidates left-joined to today's notices
' of their own type, collect the ones already noticed, and insert alerts only for the rest, so
' repeated calls on the same day do not duplicate alerts. The stock summary builds an HTML email
' for the current location listing items at or below reorder level and items at or above maximum
' level, and sends it over SMTP using the admin settings. It then logs the email subject as a
' notice, so a later call on the same day stops early. All three read shared settings from
' WELSALIX3x or WELSALIXAdmin3x.
Imports ixlavel
Imports System.Data.SqlClient

Imports System.Net.Mail
Partial Public Class frmRunner
    Inherits System.Windows.Forms.Form

#Region "method"
    ''' <summary>
    ''' Raises a birthday alert for each customer whose date of birth, by month and day only, falls
    ''' exactly days days from now; alertCount picks one of three birthday notice types, so each
    ''' level is deduplicated separately.
    ''' </summary>
    Private Sub birthdayReminder(ByVal days As Integer, ByVal alertCount As Integer)

        ' Only alertCount values 1 to 3 set a type; any other value leaves noticeType at the
        ' enum's default, and that value is then used both for the lookup and for the inserted
        ' alerts.
        Dim noticeType As clsAlert3x.alertType
        If alertCount = 1 Then
            noticeType = clsAlert3x.alertType.CustomerBirthday1
        ElseIf alertCount = 2 Then
            noticeType = clsAlert3x.alertType.CustomerBirthday2
        ElseIf alertCount = 3 Then
            noticeType = clsAlert3x.alertType.CustomerBirthday3
        End If


        Dim sql As String = ""
        Dim dt As New DataTable

        dt.Rows.Clear()
        dt.Columns.Clear()

        ' The subquery keeps only notices of this type created today, so each customer comes back
        ' once. Its notice_type is either this type, if already alerted today, or an empty string
        ' through COALESCE. The year is ignored: with days = 3, the two-digit month and day of
        ' Now.AddDays(3) are compared with the dob.
        sql = "SELECT c.customeruuid, max(c.comname) AS comname, max(dob) AS dob, " & _
        "max(COALESCE(ac.notice_type, '')) AS notice_type " & _
        "FROM customer c LEFT JOIN ( " & _
        "Select refuuid, notice_type " & _
        "FROM ac_notice ac " & _
        "WHERE ac.created_on >= '" & Now.ToString("yyyy-MM-dd 00:00:00") & "' " & _
        "AND ac.created_on <= '" & Now.ToString("yyyy-MM-dd 23:59:59") & "' " & _
        "AND notice_type = '" & noticeType.ToString & "' " & _
        ") ac ON c.customeruuid = ac.refuuid " & _
        "WHERE ( " & _
        "DATEPART(month, dob) = '" & Now.AddDays(days).ToString("MM") & "' " & _
        "AND DATEPART(day, dob) = '" & Now.AddDays(days).ToString("dd") & "' " & _
        ") " & _
        "GROUP BY c.customeruuid, ac.notice_type;"

        ' The query text goes through tsql_mysql.t_my_select before it is run; the occupied-table
        ' query below is run without this step.
        sql = tsql_mysql.t_my_select(sql)

        Dim da As SqlDataAdapter = getAdp(sql)

        ' A failed fill only shows a message box and the method carries on; an empty table means
        ' no alerts are inserted.
        Try
            da.Fill(dt)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim row As DataRow


        ' Each key is a customer uuid and the notice type joined by a space, the same form the
        ' second loop builds when it tests membership.
        Dim alertedList As ArrayList = New ArrayList()

        Dim i As Integer
        For i = 0 To dt.Rows.Count - 1

            If dt.Rows(i).Item("notice_type") = noticeType.ToString Then
                alertedList.Add(dt.Rows(i).Item("customeruuid") & " " & dt.Rows(i).Item("notice_type"))
            End If

        Next

        ' Rows with a blank uuid, or already marked with this notice type, are skipped; every
        ' other row gets one alert whose text holds the company name, the lead time in days and
        ' the stored dob.
        For Each row In dt.Rows
            If row.Item("customeruuid") <> "" AndAlso row.Item("notice_type") <> noticeType.ToString Then
                If alertedList Is Nothing Then
                    alert_dll.insertAlert(row.Item("customeruuid"), row.Item("customeruuid"), "customer", "Customer " & row.Item("comname") & " birthday arriving in " & days.ToString & " days on " & row.Item("dob"), noticeType, WELSALIX3x.currentAdminUUID, "", 1, False)
                Else
                    If Not alertedList.Contains(row.Item("customeruuid") & " " & noticeType.ToString) Then
                        alert_dll.insertAlert(row.Item("customeruuid"), row.Item("customeruuid"), "customer", "Customer " & row.Item("comname") & " birthday arriving in " & days.ToString & " days on " & row.Item("dob"), noticeType, WELSALIX3x.currentAdminUUID, "", 1, False)
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Alerts on tables whose unpaid receipt has been open longer than
    ''' WELSALIXAdmin3x.varReminderMinu minutes, once per receipt per day. It collects the layout's
    ''' tables, finds their unpaid receipts, then queries pos for the old ones.
    ''' </summary>
    Private Sub occupyTableReminder()
        Dim sql As String = ""
        Dim dt As New DataTable

        Dim s_date As Date
        Dim noticeType As clsAlert3x.alertType = clsAlert3x.alertType.OccupyTable

        Dim occupiedTable As DataTable

        Dim filename As String
        Dim log As clsLayout3x
        Dim transdetail() As clslayoutItem3x
        Dim tableList, tableListRaw() As String
        Dim singleITem() As String

        Dim arrStr As String

        tableList = ""
        arrStr = ""

        Dim noLayoutLine As Integer = 130
        ReDim transdetail(noLayoutLine)
        filename = generalLayoutFile
        log = New clsLayout3x(filename)

        ' listTable holds entries separated by "~~", and each entry is split on "(^v^)" into an
        ' identifier and a second field. Only entries with a non-empty second field add their
        ' identifier to the comma-separated tableList. Every entry must contain the inner
        ' separator, or reading singleITem(1) raises an index error.
        tableListRaw = Split(log.listTable, "~~")
        For Each item As String In tableListRaw
            singleITem = Split(item, "(^v^)")

            If singleITem(1) IsNot "" Then
                If tableList = "" Then
                    tableList = singleITem(0)
                Else
                    tableList = tableList & "," & singleITem(0)
                End If
            End If
        Next


        occupiedTable = New DataTable()
        arrStr = ""

        ' Column 1 of each receipt row is used as the pos uuid. Values are single-quoted, with
        ' embedded quotes doubled, and joined into an SQL IN list; for example, two receipts give
        ' 'a','b'.
        occupiedTable = runningReceipt3x.findReceiptByTableList_notpaid(tableList)

        For Each receiptRow As Object In occupiedTable.Rows
            If arrStr = "" Then

                arrStr = "'" & Replace(receiptRow(1).ToString(), "'", "''") & "'"
            Else
                arrStr = arrStr & "," & "'" & Replace(receiptRow(1).ToString(), "'", "''") & "'"
            End If
        Next

        ' With no unpaid receipts the IN list becomes (''), which keeps the statement valid; it
        ' can match only an empty uuid, and such rows are skipped below.
        If occupiedTable.Rows.Count = 0 Then
            arrStr = "''"
        End If

        sql = ""
        dt.Rows.Clear()
        dt.Columns.Clear()

        ' The cutoff is now minus the reminder minutes. With varReminderMinu = 30 at 14:00 the
        ' cutoff is 13:30, and only receipts with a transdate before 13:30 qualify.
        s_date = Now.AddMinutes(-WELSALIXAdmin3x.varReminderMinu)

        ' Uses the same dedupe scheme as the birthday query, keyed on posuuid and today's
        ' OccupyTable notices.
        sql = "SELECT p.posuuid,max(tableno) AS tableno, max(transno) AS transno, " & _
        "max(COALESCE(ac.notice_type, '')) AS notice_type " & _
        "FROM pos p LEFT JOIN ( " & _
            "Select refuuid, notice_type " & _
            "FROM ac_notice ac " & _
            "WHERE ac.created_on >= '" & Now.ToString("yyyy-MM-dd 00:00:00") & "' " & _
            "AND ac.created_on <= '" & Now.ToString("yyyy-MM-dd 23:59:59") & "' " & _
            "AND notice_type = '" & noticeType.ToString & "' " & _
        ") ac ON p.posuuid = ac.refuuid " & _
        "WHERE transdate < '" & s_date.ToString("yyyy-MM-dd HH:mm:ss") & "'" & _
        "And p.posuuid In  (" & arrStr & ")" & _
        "GROUP BY p.posuuid, ac.notice_type;"

        Dim da As SqlDataAdapter = getAdp(sql)

        Try
            da.Fill(dt)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim row As DataRow


        Dim alertedList As ArrayList = New ArrayList()

        Dim i As Integer
        For i = 0 To dt.Rows.Count - 1

            If dt.Rows(i).Item("notice_type") = noticeType.ToString Then
                alertedList.Add(dt.Rows(i).Item("posuuid") & " " & dt.Rows(i).Item("notice_type"))
            End If

        Next

        ' Each remaining receipt yields one alert naming its table number and the configured
        ' minutes; the first insertAlert argument is left empty here, unlike in the birthday
        ' alert.
        For Each row In dt.Rows
            If row.Item("posuuid") <> "" AndAlso row.Item("notice_type") <> noticeType.ToString Then
                If alertedList Is Nothing Then
                    alert_dll.insertAlert("", row.Item("posuuid"), "pos", "Please have a look at Table " & row.Item("tableno") & ", occupied for more than " & WELSALIXAdmin3x.varReminderMinu & " minutes", noticeType, WELSALIX3x.currentAdminUUID, "", 1, False)
                Else
                    If Not alertedList.Contains(row.Item("posuuid") & " " & noticeType.ToString) Then
                        alert_dll.insertAlert("", row.Item("posuuid"), "pos", "Please have a look at Table " & row.Item("tableno") & ", occupied for more than " & WELSALIXAdmin3x.varReminderMinu & " minutes", noticeType, WELSALIX3x.currentAdminUUID, "", 1, False)
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sends at most one stock summary email per day for a given location name, and records the
    ''' notice only after the send succeeds.
    ''' </summary>
    Sub stockSummaryAlert()
        Dim noticeType As clsAlert3x.alertType = clsAlert3x.alertType.StockSummary

        Dim cmd As SqlCommand = getCmd()
        ' One command and its connection serve both the duplicate check and the item query; the
        ' connection is closed on the early exit as well as at the end.
        cmd.Connection.Open()

        Dim sql As String = ""
        Dim reader As SqlDataReader
        Dim email_data As New Email.email_content

        email_data.receiver_semicolon = WELSALIXAdmin3x.varEmailReportSendTo
        email_data.cc = WELSALIXAdmin3x.varEmailCc
        email_data.bcc = WELSALIXAdmin3x.varEmailBcc
        ' The subject carries the location name and today's date and is also the notice text,
        ' which is what the check below compares against.
        email_data.subject = "Stock Summary Alert from " & WELSALIX3x.getLocName(WELSALIX3x.locuuid) & " (" & DateTime.Now.ToString("yyyy-MM-dd") & ")"

        ' Looks back 60 days for StockSummary notices; because the subject includes today's date,
        ' only a notice logged today can match.
        Dim time As New TimeSpan(60, 0, 0, 0)
        Dim date_10day_before As Date = Date.Today.Subtract(time)
        cmd.CommandText = "Select notice_text from ac_notice where notice_type='" & noticeType.ToString & "' " & _
            "and created_on >= '" & date_10day_before.ToString("yyyy-MM-dd HH:mm:ss") & "' " & _
            "order by created_on desc;"

        reader = cmd.ExecuteReader
        While reader.Read
            If reader!notice_text = email_data.subject Then
                reader.Close()
                cmd.Connection.Close()
                Exit Sub
            End If
        End While

        reader.Close()


        ' Prepaid and redemption items from the config are excluded; a missing config value is
        ' sent as an empty string, so every parameter has a value.
        Dim prepaid_item = WELSALIX3x.getConfigPara("PREPAID_ITEM")
        Dim redeem_item = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")
        ' Returns each item priced at the current location; missing max and reorder levels become
        ' 0.
        sql = "select distinct i.itemuuid, i.itemcode, COALESCE(ip.max_level,0) as max_level, COALESCE(ip.reorder_level,0) as reorder_level, il.locname from inventoryitem i, itemprice ip,inventorylocation il where i.itemuuid = ip.itemuuid and il.locuuid = ip.locuuid and il.locuuid=@locuuid AND i.itemuuid != @prepaid_item AND i.itemuuid != @redeem_item order by i.itemcode;"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
        cmd.Parameters.AddWithValue("@prepaid_item", If(prepaid_item, ""))
        cmd.Parameters.AddWithValue("@redeem_item", If(redeem_item, ""))
        reader = cmd.ExecuteReader
        Dim row_html_lessthan_reorder As String = ""
        Dim startHtml As String = "<style>table, th, td {" & _
        "border: 1px solid black;" & _
            "border-collapse: collapse;" & _
        "}</style>"

        Dim startHeader_lessthan As String = "Company Code: " & WELSALIXAdmin3x.getCompanyCode & "<br>Stock Reorder Level Alert<br><table style='width:100%'>" & _
        "<tr>" & _
          "<th>No</th>" & _
          "<th>Location</th>" & _
          "<th>Item</th>" & _
          "<th>Reorder Level</th>" & _
          "<th>On Hand</th>" & _
        "</tr>"
        Dim foot_lessthan_total As String = ""
        Dim total_lessthan As Integer = 0

        Dim startHeader_morethanequal As String = "Company Code: " & WELSALIXAdmin3x.getCompanyCode & "<br>Stock Maximum Alert<br><table style='width:100%'>" & _
        "<tr>" & _
          "<th>No</th>" & _
          "<th>Location</th>" & _
          "<th>Item</th>" & _
          "<th>Maximum Level</th>" & _
          "<th>On Hand</th>" & _
        "</tr>"

        Dim content_morethanequal As String = ""
        Dim foot_morethanequal As String = ""
        Dim total_morethanequal As Integer = 0
        Dim nodatarow_html As String = "<td colspan='5'>No rows found</td>"

        Dim itemuuid As String
        Dim itemcode As String
        Dim locname As String
        Dim on_hand As Double
        Dim max_level As String
        Dim reorder_level As String

        While reader.Read
            itemuuid = reader.Item("itemuuid")
            itemcode = reader.Item("itemcode")
            locname = reader.Item("locname")
            ' On hand comes from inventory3x_cls.getOnHand, called once per row while the reader
            ' is still open.
            on_hand = inventory3x_cls.getOnHand(itemuuid)
            max_level = reader.Item("max_level")
            reorder_level = reader.Item("reorder_level")

            ' The levels are strings and are converted when compared with the Double. With reorder
            ' 10 and max 50, on hand 8 is listed only under reorder and on hand 50 only under
            ' maximum; with both levels 0 and on hand 0, an item appears in both tables.
            If max_level <= on_hand Then
                total_morethanequal = total_morethanequal + 1
                content_morethanequal = content_morethanequal & "<tr><td>" & total_morethanequal.ToString & "</td><td>" & locname & "</td><td>" & itemcode & "</td><td>" & max_level.ToString & "</td><td>" & on_hand.ToString & "</td></tr>"
            End If


            If reorder_level >= on_hand Then
                total_lessthan = total_lessthan + 1
                row_html_lessthan_reorder = row_html_lessthan_reorder & "<tr><td>" & total_lessthan.ToString & "</td><td>" & locname & "</td><td>" & itemcode & "</td><td>" & reorder_level.ToString & "</td><td>" & on_hand.ToString & "</td></tr>"
            End If

        End While
        reader.Close()

        ' An empty section gets a single placeholder cell, so the table still renders.
        If total_lessthan = 0 Then
            row_html_lessthan_reorder = nodatarow_html
        End If

        If total_morethanequal = 0 Then
            content_morethanequal = nodatarow_html
        End If

        ' Each footer's count equals the last row number used in its table.
        foot_lessthan_total = "<tr><th colspan='4'> Total item need to re-order</th><th>" & total_lessthan.ToString & "</th></tr>"
        foot_morethanequal = "<tr><th colspan='4'> Total item reaching maximum receive level</th><th>" & total_morethanequal.ToString & "</th></tr>"

        ' Both tables share the one style block that draws collapsed black borders.
        email_data.innerHTML = startHtml & startHeader_lessthan & row_html_lessthan_reorder & foot_lessthan_total & "</table><br><br><br>" & startHeader_morethanequal & content_morethanequal & foot_morethanequal & "</table>"

        ' An empty port setting falls back to 587; SSL is taken from the settings only when it is
        ' True and is otherwise False.
        Dim port As String = WELSALIXAdmin3x.varSMTPPort
        If WELSALIXAdmin3x.varSMTPPort = "" Then
            port = "587"
        End If

        Dim ssl As Boolean = False
        If WELSALIXAdmin3x.varSMTPSSL = True Then
            ssl = WELSALIXAdmin3x.varSMTPSSL
        End If

        Dim res As Integer = email_cls.sendEmail(WELSALIXAdmin3x.varSMTPHost, WELSALIXAdmin3x.varSMTPUsername, WELSALIXAdmin3x.varSMTPPassword, port, ssl, email_data, 0)

        ' Only a result of 1 logs the subject as a StockSummary notice, so a send that returns
        ' anything else leaves no record and the next call tries again.
        If res = 1 Then
            alert_dll.insertAlert("", "", "", email_data.subject, noticeType, WELSALIX3x.currentAdminUUID, "", 1, False)
        End If

        cmd.Connection.Close()
    End Sub
#End Region

End Class
