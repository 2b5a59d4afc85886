' Builds printable A4 report text in a line-based markup, where "~~name~~value" lines set margins,
' column widths, alignment, fonts, rules and header or footer sections, and "|" separates the
' cells of the current column layout. Each function takes one command from db.getCmd, opens its
' connection, and runs several queries on that same command one after another. It closes each
' reader before the next query runs, because a connection normally allows only one open reader at
' a time, and it closes the connection at the end. One function lists payments per customer over a
' date range with totals, one prints a task with its service history, and one prints a single
' service record with customer, task, servicers and an optional signature footer. Layout options
' come from shared WELSALIXAdmin3x settings, and the company and user come from welsalix3x.
Imports System.Data.SqlClient

Partial Public Class clsReportPrinter

    ''' <summary>
    ''' dtFrom and dtTo are passed as text parameters compared against transdate. custQ is pasted
    ''' directly after the date conditions and is followed at once by "Group by". It must therefore
    ''' be empty, or a fragment such as " and p.x = 1 " that starts with an operator and ends in
    ''' whitespace. The text is returned with an empty page-footer section.
    ''' </summary>
    Function preparePaymentTypeByCustomer(ByVal rpt_type As rptType_selection, ByVal dtFrom As String, ByVal dtTo As String, ByVal custQ As String) As String
        Dim txt As String = ""
        txt += " " + vbCrLf
        txt += "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        txt += "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf

        If WELSALIXAdmin3x.varReportImageCustom Then
            txt += "~~corporate report logo~~" & vbCrLf
        End If

        ' Maps customeruuid to "name~~member number", so one string value carries both fields
        ' until the Split below.
        Dim custDict As New Dictionary(Of String, String)
        Dim cm As SqlClient.SqlCommand = db.getCmd
        cm.Connection.Open()

        ' Grouping by c.customeruuid with max() yields one row per customer, so the dictionary
        ' keys are unique and Add cannot hit a duplicate. POS rows with no matching customer fall
        ' into a single NULL group, whose key becomes an empty string. Ordering by comname puts
        ' the customer sections in name order.
        cm.CommandText = "Select c.customeruuid, max(c.comname) as comname, max(c.custom_member_no) as custom_member_no from pos p left join customer c on p.customeruuid = c.customeruuid Where " &
        " p.companyid = @companyid and p.transdate >= @dtFrom and p.transdate <= @dtTo " & custQ & "Group by c.customeruuid Order By comname; "
        cm.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        cm.Parameters.AddWithValue("@dtFrom", If(dtFrom, ""))
        cm.Parameters.AddWithValue("@dtTo", If(dtTo, ""))
        ' Declared up front with an empty value so the per-customer query in the loop only has to
        ' change its Value. The first query does not use it.
        cm.Parameters.AddWithValue("@customeruuid", "")
        Dim dr_cust As SqlClient.SqlDataReader = cm.ExecuteReader
        While dr_cust.Read
            custDict.Add(dr_cust!customeruuid.ToString, dr_cust!comname.ToString & "~~" & dr_cust!custom_member_no.ToString)
        End While
        dr_cust.Close()

        txt += "~~column size~~||" & vbCrLf & vbCrLf
        txt += "~~font style~~bold~~font size~~13" & vbCrLf
        txt += "~~column size~~||" & vbCrLf & vbCrLf
        txt += "Payment Type By Customer " & vbCrLf
        txt += "~~font size~~11~~font style~~default" & vbCrLf
        txt += "From: " + dtFrom + " to " + dtTo + vbCrLf
        txt += "~~column size~~||" & vbCrLf & vbCrLf

        ' Each customer gets its own section: a bold contact line, an eight-column table of that
        ' customer's payments, and a totals row.
        For Each cd As KeyValuePair(Of String, String) In custDict
            ' Index 0 is the name and index 1 is the member number. A name that itself contained
            ' "~~" would shift the member number into a third piece.
            Dim custVal() As String = Split(cd.Value, "~~")
            txt += "~~column size~~150|500|150" & vbCrLf & vbCrLf
            txt += "~~alignDef~~L|C|R" & vbCrLf
            txt += "~~font style~~bold" & vbCrLf
            txt += "Contact : " & custVal(0) & "||Cust. Mem. No : " & custVal(1) & vbCrLf
            ' Eight columns. The header and data rows leave the fifth cell empty ("||"), so
            ' AMOUNT, PAID AMOUNT and PREPAID VALUE land in the three right-aligned columns 6 to
            ' 8.
            txt += "~~column size~~40|140|100|100|135|100|100|100" & vbCrLf
            txt += "~~alignDef~~C|L|L|C|R|R|R|R" & vbCrLf
            txt += "~~line~~" + vbCrLf
            txt += "NO|DATE CREATED|RECEIPT NO|PAYMENT TYPE||AMOUNT|PAID AMOUNT|PREPAID VALUE" & vbCrLf
            txt += "~~font style~~default" & vbCrLf
            txt += "~~line~~" + vbCrLf

            ' The command still holds @companyid, @dtFrom and @dtTo from the first query, so only
            ' @customeruuid changes per customer. The WHERE on p keeps only payment types that
            ' have a matching payment in range, and rows are listed newest transno first.
            cm.CommandText = "SELECT pp.posuuid, pp.companyid, pp.transno, p.transdate, pp.payment_type as payment_type_id, ppt.payment_type, pp.amount, pp.paidamount, pp.prepaid_value FROM pos_payment_type ppt LEFT JOIN pos_payment pp ON ppt.payment_type_id = pp.payment_type" &
            " LEFT JOIN pos p ON p.posuuid = pp.posuuid WHERE p.companyid = @companyid AND p.transdate >= @dtFrom AND p.transdate <= @dtTo AND p.customeruuid = @customeruuid ORDER BY transno DESC"
            cm.Parameters("@customeruuid").Value = cd.Key
            Dim dr_pos2 As SqlClient.SqlDataReader = cm.ExecuteReader
            Dim total_amount As Double = 0.0
            Dim total_paidamount As Double = 0.0
            Dim total_prepaid As Double = 0.0
            Dim i As Integer = 1
            While dr_pos2.Read
                ' Single quotes are stripped from every value before it is written into the report
                ' text.
                Dim transdate = dr_pos2!transdate.ToString.Replace("'", "")
                Dim transno = dr_pos2!transno.ToString.Replace("'", "")
                Dim payment_type = dr_pos2!payment_type.ToString.Replace("'", "")
                Dim amount = dr_pos2!amount.ToString.Replace("'", "")
                Dim paidamount = dr_pos2!paidamount.ToString.Replace("'", "")
                Dim prepaid = dr_pos2!prepaid_value.ToString.Replace("'", "")

                ' i numbers the rows from 1 within each customer section.
                txt += i & "|" + transdate & "|" & transno & "|" & payment_type & "||" & amount & "|" & paidamount & "|" & prepaid & vbCrLf
                txt += "~~dashline~~" + vbCrLf
                i = i + 1
                ' Val reads the leading numeric part of the text, and empty text gives 0. For
                ' example, amounts "12.50" and "7.25" add up to a total_amount of 19.75.
                total_amount += Val(amount)
                total_paidamount += Val(paidamount)
                total_prepaid += Val(prepaid)
            End While
            dr_pos2.Close()

            ' Four empty cells push "Total:" into column 5, so the three sums sit under their
            ' headings. They use Double's default ToString, which prints 19.75 rather than a fixed
            ' two decimals.
            txt += "||||Total: " & "|" + total_amount.ToString + "|" & total_paidamount.ToString & "|" & total_prepaid.ToString & vbCrLf
            ' An empty column size clears the table layout before the next customer's heading or
            ' the footer.
            txt += "~~column size~~" & vbCrLf
            txt += " " + vbCrLf
        Next

        cm.Connection.Close()

        txt += "~~pagefooter_start~~" + vbCrLf
        txt += "~~pagefooter_end~~" + vbCrLf

        Return txt
    End Function


    ''' <summary>
    ''' The result is built in the function-name variable and returned implicitly. The task row is
    ''' read first, then a server timestamp, then the service history. Each reader closes before the
    ''' next command runs on the same connection.
    ''' </summary>
    Function prepareParentTaskA4layout1(ByVal rpt_type As rptType_selection, ByVal taskuuid As String) As String
        Dim cm As SqlClient.SqlCommand = db.getCmd
        cm.Connection.Open()

        ' The join to contacthistory can return several rows per task, but only the first row's
        ' task columns are used below.
        cm.CommandText = "Select t.subject, t.branchuuid, t.department_id, t.section_id, t.customeruuid As customeruuid1, t.task_desc, t.status,  t.priority, t.appointment As appointment1, t.eventuuid, t.file_path, t.file_path1, t.file_path2, t.file_remark," &
        " t.file_remark1, t.file_remark2, t.reminder_date As reminder_date1, t.reminder_chk, t.reminder_date2, t.reminder2_chk, t.reminder_date3, t.reminder3_chk, t.reminder_sms, t.reminder_email, t.alert_cust, t.reminded, t.refuuid, t.refuuid1, t.refuuid2, t.task_date, t.start_date," &
        " t.end_date, t.due_date, t.task_type_uuid, t.mileage, t.calendar, t.task_location, t.task_transport, t.created_by As created_by1, t.created_byuuid As created_byuuid1, t.created_on, t.update_by, t.update_byuuid, t.update_on, srvc.histuuid, srvc.groupuuid," &
        " srvc.[order], srvc.customeruuid, srvc.companyid, srvc.itemuuid, srvc.description, srvc.upload_path, srvc.reminder_date, srvc.remind_by_email, srvc.remind_by_sms," &
        " srvc.remind_cust, srvc.remind_admin, srvc.remind_calendar_display, srvc.calendar_display, srvc.appointment, srvc.transit, srvc.location, srvc.statusid, srvc.statusuuid, srvc.cheque_currency, srvc.cheque_currency_uuid," &
        " srvc.cheque_currency_rate, srvc.cheque_amount, srvc.cheque_detail, srvc.cheque_other, srvc.header_notify, srvc.history_date, srvc.service_by, srvc.updated_on," &
        " srvc.updated_by, srvc.updated_byuuid, srvc.createdate, srvc.created_by, srvc.created_byuuid, c.comname From contacthistory_task t Left Join contacthistory srvc On t.task_uuid = srvc.taskuuid Left Join customer c On t.customeruuid = c.customeruuid where " &
        " t.task_uuid = @taskuuid;"
        cm.Parameters.AddWithValue("@taskuuid", If(taskuuid, ""))
        Dim dr_pos As SqlClient.SqlDataReader = cm.ExecuteReader
        ' The result of Read is not tested, so taskuuid must identify an existing task for the
        ' field reads that follow to succeed.
        dr_pos.Read()

        prepareParentTaskA4layout1 = ""
        prepareParentTaskA4layout1 += "~~header start~~" + vbCrLf
        prepareParentTaskA4layout1 += "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        prepareParentTaskA4layout1 += "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        If WELSALIXAdmin3x.varReportImageCustom Then
            prepareParentTaskA4layout1 += "~~corporate report logo~~" & vbCrLf
        End If

        ' The header is assembled here but appended only after the task fields are captured and
        ' the timestamp is read.
        Dim header As String = ""
        header += "~~column size~~||" + vbCrLf
        header += "~~alignDef~~L|C|R" + vbCrLf
        header += "~~font size~~16~~font style~~bold" + vbCrLf
        header += "|Parent Task|" & vbCrLf

        Dim task_location As String = dr_pos!task_location.ToString
        Dim task_subject As String = dr_pos!subject.ToString
        Dim startdate As String = dr_pos!start_date.ToString
        ' enddate takes due_date, which is what the "Due Date" row prints.
        Dim enddate As String = dr_pos!due_date.ToString
        Dim taskdesc As String = dr_pos!task_desc.ToString

        ' Closed here so the GETDATE query can execute on the same connection.
        dr_pos.Close()

        Dim p_dr As SqlClient.SqlDataReader
        ' The print time comes from the database server's clock, not the local machine.
        cm.CommandText = "SELECT GETDATE() AS CurrentDateTime;"
        p_dr = cm.ExecuteReader()

        p_dr.Read()
        Dim CurrentDateTime As DateTime = p_dr("CurrentDateTime")
        ' This mixes a 24-hour hour with an AM/PM designator, so 2:05 in the afternoon prints as
        ' "14:05:00 PM".
        Dim stringOutput As String = CurrentDateTime.ToString("yyyy-MM-dd HH:mm:ss tt")

        prepareParentTaskA4layout1 += header
        ' Two columns, with the label right-aligned against its left-aligned value.
        prepareParentTaskA4layout1 += "~~column size~~|180" + vbCrLf
        prepareParentTaskA4layout1 += "~~alignDef~~R|L" + vbCrLf
        prepareParentTaskA4layout1 += "~~font size~~10" + vbCrLf
        prepareParentTaskA4layout1 += "Print by : |" & welsalix3x.currentUsername + vbCrLf
        prepareParentTaskA4layout1 += "Date Print : |" & stringOutput & vbCrLf
        p_dr.Close()

        prepareParentTaskA4layout1 += "~~column size~~150|||" + vbCrLf
        prepareParentTaskA4layout1 += "~~alignDef~~L|L|R|L" + vbCrLf
        prepareParentTaskA4layout1 += "~~font size~~12" + vbCrLf
        prepareParentTaskA4layout1 += " " + vbCrLf & vbCrLf

        prepareParentTaskA4layout1 += "Task Subject| : " & task_subject & "|Location : |" & task_location & vbCrLf
        prepareParentTaskA4layout1 += "Task Start Date| : " & startdate & "||" & vbCrLf
        prepareParentTaskA4layout1 += "Due Date| : " & enddate & "||" & vbCrLf
        prepareParentTaskA4layout1 += "Description| : " & taskdesc & "||" & vbCrLf
        prepareParentTaskA4layout1 += " " + vbCrLf & vbCrLf

        prepareParentTaskA4layout1 += "~~dashline~~" + vbCrLf

        prepareParentTaskA4layout1 += " " + vbCrLf & vbCrLf

        prepareParentTaskA4layout1 += "~~font style~~underline~~font size~~12" + vbCrLf
        prepareParentTaskA4layout1 += "Related Service Record " + vbCrLf
        prepareParentTaskA4layout1 += " " + vbCrLf & vbCrLf

        ' Five columns: row number, service date, description, servicer code and status.
        prepareParentTaskA4layout1 += "~~column size~~50|200|250|150|200" + vbCrLf
        prepareParentTaskA4layout1 += "~~alignDef~~C|L|L|L|L" + vbCrLf
        prepareParentTaskA4layout1 += "~~font style~~bold~~font size~~12" + vbCrLf
        prepareParentTaskA4layout1 += "~~line~~" & vbNewLine
        prepareParentTaskA4layout1 += "No.|Serv.Date|Description|By|Status" & vbCrLf
        prepareParentTaskA4layout1 += "~~line~~" & vbNewLine
        prepareParentTaskA4layout1 += "~~column size~~50|200|250|150|200" & vbCrLf
        prepareParentTaskA4layout1 += "~~font size~~10" + vbCrLf

        Dim i_startDate As Integer = 1

        ' Reuses the @taskuuid parameter still on the command. Joining through
        ' contacthistory_serviceby yields one row per servicer of a record. The offline != 3 test
        ' also drops the NULL row a task with no history would produce, so such a task prints an
        ' empty table.
        cm.CommandText = "Select h.history_date,coalesce(admin.usercode, '') as usercode, h.description, h.service_by, contacthistory_status.status_name" &
        " From contacthistory_task t Left Join contacthistory h On t.task_uuid = h.taskuuid LEFT JOIN" &
        " contacthistory_status ON h.statusuuid = contacthistory_status.statusuuid LEFT JOIN contacthistory_serviceby ON h.histuuid = contacthistory_serviceby.histuuid LEFT JOIN admin ON contacthistory_serviceby.servicebyuuid = admin.adminuuid where t.task_uuid=@taskuuid and h.offline != 3 ;"

        Dim dr_history As SqlClient.SqlDataReader = cm.ExecuteReader
        While dr_history.Read

            Dim histdate = dr_history!history_date.ToString
            Dim task_desc = dr_history!description.ToString
            Dim usercode As String = ""
            If usercode = "" Then
                usercode = dr_history!usercode
            Else
                usercode = usercode & ", " & dr_history!usercode
            End If

            Dim status = dr_history!status_name.ToString

            ' Splitting on CR leaves the LF at the start of each later piece, and Trim removes it.
            ' For example, "Check pump" CRLF "Replace seal" gives two pieces that print as "Check
            ' pump" and "Replace seal".
            Dim task_desc_arr() As String = task_desc.Split(vbCr)

            For x = 0 To task_desc_arr.Count - 1
                ' The layout is reissued before every line, so each history line is drawn with the
                ' same five columns.
                prepareParentTaskA4layout1 += "~~column size~~50|200|250|150|200" & vbCrLf
                prepareParentTaskA4layout1 += "~~font size~~10" & vbCrLf

                If x = 0 Then
                    ' Only the first line of a description carries the number, date, servicer and
                    ' status. Later lines fill just the description cell.
                    prepareParentTaskA4layout1 += i_startDate & "|" & histdate & "|" & task_desc_arr(x).Trim & "|" & usercode & "|" & status & vbCrLf
                Else
                    prepareParentTaskA4layout1 += "||" & task_desc_arr(x).Trim & "||" & vbCrLf
                End If

            Next

            ' The counter advances once per history row, not once per description line.
            i_startDate += 1

        End While
        dr_history.Close()

        cm.Connection.Close()
    End Function


    ''' <summary>
    ''' Prints one contacthistory record identified by ContactHistoryuuid. It joins the customer,
    ''' item, country, parent task and status in one row, then runs separate queries for servicers,
    ''' the server time and the count of related records. A signature footer is added when any
    ''' signature slot is enabled.
    ''' </summary>
    Function prepareServiceRecordA4layout1(ByVal rpt_type As rptType_selection, ByVal ContactHistoryuuid As String) As String
        Dim cm As SqlClient.SqlCommand = db.getCmd
        cm.Connection.Open()

        ' Coalesce turns a missing customer name, item code or task subject into an empty string
        ' instead of NULL.
        cm.CommandText = "Select Coalesce(c.comname, '') As comname, Coalesce(i.itemcode, '') As itemcode, add1,state,city,postcode,country_name, ch.histuuid, ch.groupuuid, ch.taskuuid, ch.[order], ch.customeruuid, ch.companyid, ch.itemuuid, ch.description, ch.upload_path, ch.reminder_date, ch.remind_by_email," &
        " ch.remind_by_sms, ch.remind_cust, ch.remind_admin, ch.remind_calendar_display, ch.calendar_display, ch.appointment, ch.transit, ch.location, ch.statusid, ch.statusuuid, ch.cheque_currency,ch.cheque_currency_uuid, ch.cheque_currency_rate, ch.cheque_amount, ch.cheque_detail," &
        " ch.cheque_other, ch.header_notify, ch.history_date, ch.service_by, ch.updated_on, ch.updated_by, ch.updated_byuuid, ch.createdate, ch.created_by, ch.created_byuuid, Coalesce(t.subject, '') As subject ," &
        " t.branchuuid, t.department_id, t.section_id, t.customeruuid As customeruuid_task, t.task_desc, t.status, t.priority, t.appointment As appointment1, t.eventuuid, t.file_path, t.file_path1, t.file_path2, t.file_remark, t.file_remark1," &
        " t.file_remark2, t.reminder_date As reminder_date1, t.reminder_chk, t.reminder_date2, t.reminder2_chk, t.reminder_date3, t.reminder3_chk, t.reminder_sms, t.reminder_email, t.alert_cust, t.reminded, t.refuuid, t.refuuid1, t.refuuid2, t.task_date," &
        " t.start_date, t.end_date, t.due_date, t.task_type_uuid, t.mileage, t.calendar, t.task_location, t.task_transport, t.created_on, contacthistory_status.status_name, t.update_by, t.update_byuuid, t.update_on" &
        " From contacthistory ch" &
        " Left Join customer c On c.customeruuid = ch.customeruuid" &
        " Left Join inventoryitem i On i.itemuuid = ch.itemuuid" &
        " Left Join country cc On cc.country_id = c.country" &
        " Left Join contacthistory_task t On ch.taskuuid = t.task_uuid" &
        " left Join contacthistory_status On ch.statusuuid = contacthistory_status.statusuuid WHERE ch.histuuid = @histuuid;"
        cm.Parameters.AddWithValue("@histuuid", If(ContactHistoryuuid, ""))

        Dim dr_pos As SqlClient.SqlDataReader = cm.ExecuteReader
        ' As with the task report, the record must exist, because the field reads below assume
        ' Read found a row.
        dr_pos.Read()

        prepareServiceRecordA4layout1 = ""
        prepareServiceRecordA4layout1 += "~~header start~~" + vbCrLf
        prepareServiceRecordA4layout1 += "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        prepareServiceRecordA4layout1 += "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        If WELSALIXAdmin3x.varReportImageCustom Then
            prepareServiceRecordA4layout1 += "~~corporate report logo~~" & vbCrLf
        End If

        Dim header As String = ""
        header += "~~column size~~||" + vbCrLf
        header += "~~alignDef~~L|C|R" + vbCrLf
        header += "~~font size~~16~~font style~~bold" + vbCrLf
        header += "|Service Record|" & vbCrLf

        prepareServiceRecordA4layout1 += header & vbCrLf

        Dim task_subject As String = dr_pos!subject.ToString
        Dim startdate As String = dr_pos!start_date.ToString
        Dim taskdesc As String = dr_pos!task_desc.ToString
        ' task_status is the parent task's own status column, while status (below) is the record's
        ' status name from contacthistory_status.
        Dim task_status As String = dr_pos!status.ToString

        Dim customername As String = dr_pos!comname.ToString
        Dim itemcode As String = dr_pos!itemcode.ToString
        Dim description As String = dr_pos!description.ToString
        Dim add1 As String = dr_pos!add1.ToString
        Dim city As String = dr_pos!city.ToString
        Dim state As String = dr_pos!state.ToString
        Dim postcode As String = dr_pos!postcode.ToString
        Dim country As String = dr_pos!country_name.ToString
        Dim location As String = dr_pos!location.ToString
        Dim reminder_date As String = dr_pos!reminder_date.ToString
        Dim status As String = dr_pos!status_name.ToString

        dr_pos.Close()


        ' Reuses @histuuid. There is one row per servicer, and coalesce keeps usercode a string
        ' even when the left joins find no admin, so the direct assignment to a String below
        ' receives text.
        cm.CommandText = "SELECT coalesce(admin.usercode, '') AS usercode" &
        " FROM contacthistory" &
        " LEFT JOIN contacthistory_serviceby ON contacthistory.histuuid = contacthistory_serviceby.histuuid" &
        " LEFT JOIN admin ON contacthistory_serviceby.servicebyuuid = admin.adminuuid" &
        " WHERE contacthistory.histuuid = @histuuid;"
        Dim dr_servicebyuser As SqlClient.SqlDataReader = cm.ExecuteReader
        Dim service_by As String = ""
        ' Joins the servicer codes with ", ", so codes AB and CD become "AB, CD".
        While dr_servicebyuser.Read
            If service_by = "" Then
                service_by = dr_servicebyuser!usercode
            Else
                service_by = service_by & ", " & dr_servicebyuser!usercode
            End If
        End While
        dr_servicebyuser.Close()

        Dim p_dr As SqlClient.SqlDataReader
        cm.CommandText = "SELECT GETDATE() AS CurrentDateTime;"
        p_dr = cm.ExecuteReader()

        p_dr.Read()
        Dim CurrentDateTime As DateTime = p_dr("CurrentDateTime")
        Dim stringOutput As String = CurrentDateTime.ToString("yyyy-MM-dd HH:mm:ss tt")

        If WELSALIXAdmin3x.varReportHeaderCustom Then
            'prepare report header
            Dim myHeader As String = ""
            myHeader += "~~column size~~|120|200" & vbCrLf
            myHeader += "~~alignDef~~L|L|L" & vbCrLf
            myHeader += "~~font size~~12" & vbCrLf
            If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                myHeader += WELSALIXAdmin3x.varReportHeader1 & vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                myHeader += WELSALIXAdmin3x.varReportHeader2 & vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                myHeader += WELSALIXAdmin3x.varReportHeader3 & vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                myHeader += WELSALIXAdmin3x.varReportHeader4 & vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                myHeader += WELSALIXAdmin3x.varReportHeader5 & "|Print by : |" & welsalix3x.currentUsername & vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                myHeader += WELSALIXAdmin3x.varReportHeader6 & "|Date Print : |" & CurrentDateTime & vbCrLf
            End If

            prepareServiceRecordA4layout1 += myHeader & vbCrLf

        Else
            prepareServiceRecordA4layout1 += "~~column size~~|180" + vbCrLf
            prepareServiceRecordA4layout1 += "~~alignDef~~R|L" + vbCrLf
            prepareServiceRecordA4layout1 += "~~font size~~10" + vbCrLf
            prepareServiceRecordA4layout1 += "Print by : |" & welsalix3x.currentUsername & vbCrLf
            prepareServiceRecordA4layout1 += "Date Print : |" & CurrentDateTime & vbCrLf
        End If

        ' p_dr is closed only here, after the header is built, and that has to happen before the
        ' count query below executes.
        p_dr.Close()

        prepareServiceRecordA4layout1 += "~~line~~" & vbNewLine
        prepareServiceRecordA4layout1 += "~~column size~~200|" + vbCrLf
        prepareServiceRecordA4layout1 += "~~alignDef~~L|L" + vbCrLf
        prepareServiceRecordA4layout1 += "~~font size~~12" + vbCrLf
        prepareServiceRecordA4layout1 += "Parent Task Subject:|" & task_subject & vbCrLf
        prepareServiceRecordA4layout1 += "~~column size~~" + vbCrLf
        prepareServiceRecordA4layout1 += "~~font style~~underline~~font size~~12" + vbCrLf
        prepareServiceRecordA4layout1 += " " + vbCrLf & vbCrLf
        prepareServiceRecordA4layout1 += "Parent Task Info " + vbCrLf
        prepareServiceRecordA4layout1 += "~~column size~~|330|150|150" & vbCrLf
        prepareServiceRecordA4layout1 += "~~alignDef~~L|L|R|L" & vbCrLf
        prepareServiceRecordA4layout1 += "~~font size~~12" + vbCrLf
        prepareServiceRecordA4layout1 += " " + vbCrLf & vbCrLf
        prepareServiceRecordA4layout1 += "Task Start Date| : " & startdate & " | Status:|" & task_status & vbCrLf
        prepareServiceRecordA4layout1 += "Task Description| : " & taskdesc & "||" & vbCrLf

        Dim total_service_record As String

        ' The count covers every service record whose task has the same subject, across tasks, not
        ' only this record's task. Rows with offline = 3 are excluded. @subject is added alongside
        ' the @histuuid parameter already on the command.
        cm.CommandText = "Select Count(ch.histuuid) AS total_records" &
        " From contacthistory_task ct" &
        " Inner Join contacthistory ch On ct.task_uuid = ch.taskuuid " &
        "WHERE ct.subject = @subject and ch.offline != 3;"
        cm.Parameters.AddWithValue("@subject", task_subject)
        Dim dr_servicerecord_totalrec As SqlClient.SqlDataReader = cm.ExecuteReader
        dr_servicerecord_totalrec.Read()

        total_service_record = dr_servicerecord_totalrec!total_records.ToString
        If total_service_record = "Nothing" Then
            total_service_record = "0"
        End If

        prepareServiceRecordA4layout1 += " " + vbCrLf & vbCrLf
        prepareServiceRecordA4layout1 += "~~column size~~200|" + vbCrLf
        prepareServiceRecordA4layout1 += "~~font size~~12" + vbCrLf
        prepareServiceRecordA4layout1 += "Total Service Records| : " & total_service_record & vbCrLf
        prepareServiceRecordA4layout1 += " " + vbCrLf

        prepareServiceRecordA4layout1 += "~~dashline~~" + vbCrLf

        dr_servicerecord_totalrec.Close()
        prepareServiceRecordA4layout1 += "~~column size~~" + vbCrLf
        prepareServiceRecordA4layout1 += "~~font style~~underline~~font size~~12" + vbCrLf

        prepareServiceRecordA4layout1 += "Related Service Record " + vbCrLf
        prepareServiceRecordA4layout1 += " " + vbCrLf & vbCrLf

        ' Five columns: label, colon, value, second label and second value.
        prepareServiceRecordA4layout1 += "~~column size~~|20|320|145|145" + vbCrLf
        prepareServiceRecordA4layout1 += "~~alignDef~~L|L|L|R|L" + vbCrLf
        prepareServiceRecordA4layout1 += "~~font size~~12" + vbCrLf

        prepareServiceRecordA4layout1 += "Customer Name|:|" & customername & " | Item Code:|" & itemcode & vbCrLf

        ' Outer commas are removed when a part is missing. An empty city turns "12 Main St, " into
        ' "12 Main St", an empty add1 leaves " Springfield" with its space, and both empty gives
        ' "".
        Dim address1 As String = (add1 & ", " & city).Trim.Trim(",")
        Dim address2 As String = (postcode & " " & state).Trim

        ' Line breaks inside add1 become the newline directive, so a multi-line address stays
        ' within its cell instead of starting new rows.
        prepareServiceRecordA4layout1 += "Address|:|" & address1.Replace(vbCrLf, "~~newline~~") & " | |" + vbCrLf
        ' A second address line appears only when the postcode or the state has text.
        If address2 <> "" Then
            prepareServiceRecordA4layout1 += "||" & address2 & " | |" + vbCrLf
        End If
        prepareServiceRecordA4layout1 += "||" & country & " | |" + vbCrLf
        prepareServiceRecordA4layout1 += "Date |:|" & reminder_date & "||" + vbCrLf
        prepareServiceRecordA4layout1 += "Status |:|" & status & "||" + vbCrLf

        ' Same CR split as the task report. Only the first piece gets the "Description :" label,
        ' and the rest continue in the value column.
        Dim task_desc_arr() As String = description.Split(vbCr)

        For x = 0 To task_desc_arr.Count - 1

            prepareServiceRecordA4layout1 += "~~column size~~|20|320|145|145" + vbCrLf
            prepareServiceRecordA4layout1 += "~~alignDef~~L|L|L|R|L" + vbCrLf
            prepareServiceRecordA4layout1 += "~~font size~~12" + vbCrLf
            prepareServiceRecordA4layout1 += (If(x = 0, "Description ", "")) & "|" & (If(x = 0, ":", "")) & "|" & task_desc_arr(x).Trim & "||" + vbCrLf

        Next

        prepareServiceRecordA4layout1 += "Service by |:|" & service_by & "|Location:|" & location & vbCrLf

        prepareServiceRecordA4layout1 += " " + vbCrLf & vbCrLf

        prepareServiceRecordA4layout1 += "~~line~~" + vbCrLf

        prepareServiceRecordA4layout1 += " " + vbCrLf & vbCrLf


        ' The footer appears only if at least one of the left, centre or right signature slots is
        ' enabled. It has three equal columns holding a rule row, a "Signature" row and a role
        ' row.
        If WELSALIXAdmin3x.varReportLeftSignature = True Or WELSALIXAdmin3x.varReportCenterSignature = True Or WELSALIXAdmin3x.varReportRightSignature = True Then
            prepareServiceRecordA4layout1 += "~~pagefooter_start~~" + vbCrLf

            prepareServiceRecordA4layout1 += "~~column size~~250|250|250" & vbCrLf
            prepareServiceRecordA4layout1 += "~~alignDef~~C|C|C" & vbCrLf
            If WELSALIXAdmin3x.varReportLeftSignature = True Then
                ' A disabled slot writes " | " so the following cells keep their column positions.
                ' The right slot adds no separator because it is the last column.
                prepareServiceRecordA4layout1 += "_____________________|"
            Else
                prepareServiceRecordA4layout1 += " | "
            End If
            If WELSALIXAdmin3x.varReportCenterSignature = True Then
                prepareServiceRecordA4layout1 += "_____________________|"
            Else
                prepareServiceRecordA4layout1 += " | "
            End If

            If WELSALIXAdmin3x.varReportRightSignature = True Then
                prepareServiceRecordA4layout1 += "_____________________"
            End If
            prepareServiceRecordA4layout1 += vbCrLf
            If WELSALIXAdmin3x.varReportLeftSignature = True Then
                prepareServiceRecordA4layout1 += "Signature|"
            Else
                prepareServiceRecordA4layout1 += " | "
            End If
            If WELSALIXAdmin3x.varReportCenterSignature = True Then
                prepareServiceRecordA4layout1 += "Signature|"
            Else
                prepareServiceRecordA4layout1 += " | "
            End If

            If WELSALIXAdmin3x.varReportRightSignature = True Then
                prepareServiceRecordA4layout1 += "Signature"
            End If
            prepareServiceRecordA4layout1 += vbCrLf

            ' The role is shown in parentheses only for an enabled slot whose role setting is not
            ' "".
            If WELSALIXAdmin3x.varReportLeftSignature = True And WELSALIXAdmin3x.varReportLeftSignatureRole IsNot "" Then
                prepareServiceRecordA4layout1 += "(" & WELSALIXAdmin3x.varReportLeftSignatureRole & ")|"
            Else
                prepareServiceRecordA4layout1 += " | "
            End If

            If WELSALIXAdmin3x.varReportCenterSignature = True And WELSALIXAdmin3x.varReportCenterSignatureRole IsNot "" Then
                prepareServiceRecordA4layout1 += "(" & WELSALIXAdmin3x.varReportCenterSignatureRole & ")|"
            Else
                prepareServiceRecordA4layout1 += " | "
            End If

            If WELSALIXAdmin3x.varReportRightSignature = True And WELSALIXAdmin3x.varReportRightSignatureRole IsNot "" Then
                prepareServiceRecordA4layout1 += "(" & WELSALIXAdmin3x.varReportRightSignatureRole & ")"
            End If
            prepareServiceRecordA4layout1 += vbCrLf
            prepareServiceRecordA4layout1 += " " + vbCrLf & vbCrLf

            prepareServiceRecordA4layout1 += "~~pagefooter_end~~" + vbCrLf
        End If

        ' The connection stays open for all of the queries above and is closed only once the text
        ' is complete.
        cm.Connection.Close()

    End Function

End Class
