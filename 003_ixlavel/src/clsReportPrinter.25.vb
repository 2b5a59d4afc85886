' Builds report text from database queries for printing or export. prepareServiceTask returns a
' pipe-delimited table whose first line names the columns. The serve-pax and receive-item
' functions return a text stream in which "~~...~~" directives (header start and end, margins,
' column sizes, alignment, fonts, lines) are mixed with pipe-separated data rows for a printing
' routine to lay out. Each query function takes a command from db.getCmd, opens its connection,
' reads rows into a growing string, and closes the connection just before returning.
' prepareQuotation only chooses between two quotation builders based on the configured layout.
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting

Imports VB = Microsoft.VisualBasic
Imports System.Text.RegularExpressions
Imports MySql.Data.MySqlClient
Imports ixlavel.clsPrinter
Imports System.Math

Partial Public Class clsReportPrinter

    'new report
    Function prepareServiceTask(dateFrChk As Boolean, dateFrom As Date, dateToChk As Boolean, dateTo As Date, reminderFrChk As Boolean, reminderDateFr As Date, reminderToChk As Boolean, reminderDateTo As Date, customer As String, taskStatus As String, serviceBy As String, vehicleRegNo As String, vehicleModel As String, vehicleColor As String) As String
        ' out starts as Nothing. VB string concatenation treats Nothing as an empty string, so
        ' when no rows match, the function returns only the header line.
        Dim out As String
        Dim rptdb As SqlClient.SqlCommand
        Dim rdr As SqlClient.SqlDataReader
        Dim ssql, report_header, taskStatusUUID As String
        Dim cnt As Integer

        report_header = ""
        ' A single connection serves both the task-status lookup and the main query. Each reader
        ' is closed before the next ExecuteReader, because one connection can hold only one open
        ' reader at a time.
        rptdb = db.getCmd
        rptdb.Connection.Open()

        ' ssql collects " and ..." clauses. They are placed after the company filter in the final
        ' WHERE, so every clause must start with " and ".
        ssql = ""
        ' This is a substring match on the company name. Single quotes are doubled so that a name
        ' such as O'Brien stays inside the SQL literal.
        If customer <> "" Then
            ssql &= " and c.comname like '%" & customer.Replace("'", "''") & "%' "
        End If

        ' There are three cases for history_date. Both boxes ticked gives a closed range, only
        ' From gives a lower bound, only To gives an upper bound, and neither adds no filter. A
        ' date whose year is 2010 or earlier is ignored, so the range or bound is silently
        ' dropped.
        If dateFrChk = True And dateToChk = True Then
            If dateFrom.ToString <> "" And dateFrom.Year > "2010" And dateTo.ToString <> "" And dateTo.Year > "2010" Then
                ssql &= " and (m.history_date >= '" & dateFrom.ToString("yyyy-MM-dd HH:mm:ss") & "' and m.history_date <= '" & dateTo.ToString("yyyy-MM-dd HH:mm:ss") & "') "
            End If
        End If

        If dateFrChk = True And dateToChk = False Then
            If dateFrom.ToString <> "" And dateFrom.Year > "2010" Then
                ssql &= " and m.history_date >= '" & dateFrom.ToString("yyyy-MM-dd HH:mm:ss") & "' "
            End If
        End If

        If dateFrChk = False And dateToChk = True Then
            If dateTo.ToString <> "" And dateTo.Year > "2010" Then
                ssql &= " and m.history_date <= '" & dateTo.ToString("yyyy-MM-dd HH:mm:ss") & "' "
            End If
        End If

        ' reminder_date uses the same three-case scheme and the same year test as history_date.
        If reminderFrChk = True And reminderToChk = True Then
            If reminderDateFr.ToString <> "" And reminderDateFr.Year > "2010" And reminderDateTo.ToString <> "" And reminderDateTo.Year > "2010" Then
                ssql &= " and (m.reminder_date >= '" & reminderDateFr.ToString("yyyy-MM-dd HH:mm:ss") & "' and m.reminder_date <= '" & reminderDateTo.ToString("yyyy-MM-dd HH:mm:ss") & "') "
            End If
        End If

        If reminderFrChk = True And reminderToChk = False Then
            If reminderDateFr.ToString <> "" And reminderDateFr.Year > "2010" Then
                ssql &= " and (m.reminder_date >= '" & reminderDateFr.ToString("yyyy-MM-dd HH:mm:ss") & "') "
            End If
        End If

        If reminderFrChk = False And reminderToChk = True Then
            If reminderDateTo.ToString <> "" And reminderDateTo.Year > "2010" Then
                ssql &= " and (m.reminder_date <= '" & reminderDateTo.ToString("yyyy-MM-dd HH:mm:ss") & "') "
            End If
        End If

        'taskstatus
        If taskStatus <> "" Then
            ' Resolves the status name to its uuid within the current company. Each returned row
            ' adds one equality clause. If the name matches nothing, no clause is added and the
            ' report is not filtered by status.
            rptdb.CommandText = "select statusuuid from contacthistory_status where status_name = '" & taskStatus.Replace("'", "''") & "' AND companyid = '" & welsalix3x.companyid & "'; "
            rdr = rptdb.ExecuteReader
            While rdr.Read
                taskStatusUUID = rdr.Item("statusuuid").ToString
                ssql &= " and m.statusuuid ='" & taskStatusUUID.Replace("'", "''") & "' "
            End While
            rdr.Close()
        End If

        'service by
        If serviceBy <> "" Then
            ' Service-by matches admin.usercode, which the main query reaches through
            ' contacthistory_serviceby.
            ssql &= " and admin.usercode = '" & serviceBy.Replace("'", "''") & "' "
        End If

        'regno
        If vehicleRegNo <> "" Then
            ' The vehicle filters (reg no, model, color) use exact matches against the vehicle
            ' joined through contacthistory_doc rows of type 1.
            ssql &= " and vehicle.regno = '" & vehicleRegNo.Replace("'", "''") & "' "
        End If

        'model
        If vehicleModel <> "" Then
            ssql &= " and vehicle.model = '" & vehicleModel.Replace("'", "''") & "' "
        End If

        'color
        If vehicleColor <> "" Then
            ssql &= " and vehicle.color = '" & vehicleColor.Replace("'", "''") & "' "
        End If


        ' All joins are LEFT joins, so a history row still appears when its customer, status or
        ' vehicle is missing. The coalesce calls turn missing names into empty strings. A history
        ' row linked to several service-by or vehicle rows is returned once per linked row. Rows
        ' with offline = '3' are excluded, and the newest history_date comes first. "current" is
        ' bracketed because it is a T-SQL keyword.
        rptdb.CommandText = "select m.clientuuid, coalesce(cc.contacthistory_client_name, '') as contacthistory_client_name, m.account_no, m.taskuuid, coalesce(ct.subject, '') as subject, m.history_date, m.collectoruuid, coalesce(co.contacthistory_collector_name, '') as contacthistory_collector_name, m.last_pay_date, m.last_pay_amt, m.outstanding_amt, m.principle_amt, m.cheque_amount, m.statusuuid, coalesce(cs.status_name, '') as status_name, m.next_call_date, m.description, m.promise_pay_date, m.ptp_amt, m.cp_date, m.cp_amt, m.service_no, m.client_ref, m.card_no, m.aging, m.x_30_days, m.x_60_days, m.x_90_days, m.[current], c.comname, c.ic, c.office_no, c.office_no2, c.office_no3, c.fax_no from contacthistory m left join customer c on c.customeruuid = m.customeruuid" _
                            + " Left Join contacthistory_serviceby On m.histuuid = contacthistory_serviceby.histuuid" _
                            + " left Join admin On contacthistory_serviceby.servicebyuuid = admin.adminuuid" _
                            + " LEFT JOIN contacthistory_doc ON m.histuuid = contacthistory_doc.histuuid and contacthistory_doc.type=1" _
                            + " LEFT JOIN vehicle ON contacthistory_doc.refuuid = vehicle.vhcuuid" _
                            + " left join contacthistory_client cc on cc.contacthistory_clientuuid = m.clientuuid" _
                            + " left join contacthistory_task ct on ct.task_uuid = m.taskuuid" _
                            + " left join contacthistory_collector co on co.contacthistory_collectoruuid = m.collectoruuid" _
                            + " left join contacthistory_status cs on cs.statusuuid = m.statusuuid" _
                            + " where m.companyid = '" & welsalix3x.companyid & "' " & ssql & " and (m.offline != '3' or m.offline is null)  order by m.history_date desc"

        ' The text built above is passed through tsql_mysql.t_my_select, and the text it returns
        ' is what actually runs.
        rptdb.CommandText = tsql_mysql.t_my_select(rptdb.CommandText)
        rdr = rptdb.ExecuteReader
        cnt = 1

        ' The header has 30 column names. The row line below must emit exactly 30 fields in the
        ' same order, or the columns shift.
        report_header = "Account No.|Name|Task Status|Collector|NRIC|Outstanding Amount|Last Pay Amount|Last Pay Date|Balance|PTP Amount|Promise To Pay Date|CP Amount|CP Date|Client Ref.|Aging|Service No.|Description|Card No.|X30 Days|X60 Days|X90 Days|Current|Due|Mobile|Phone|Home|Fax|Case|Client|Principle Amount" & vbNewLine

        While rdr.Read
            ' An empty account number becomes a single space. Balance is outstanding_amt minus
            ' cheque_amount, and Due is x_30 + x_60 + x_90, both computed with Val, which yields 0
            ' for empty or non-numeric text. For example, outstanding 500 and cheque 120.5 give
            ' 379.5. Description is wrapped in double quotes. Mobile, Phone, Home and Fax are
            ' filled from office_no, office_no2, office_no3 and fax_no. Case is the task subject.
            out &= IIf(CStr(rdr.Item("account_no").ToString) = "", " ", CStr(rdr.Item("account_no").ToString)) & "|" & CStr(rdr.Item("comname").ToString) & "|" & CStr(rdr.Item("status_name").ToString) & "|" & CStr(rdr.Item("contacthistory_collector_name").ToString) & "|" & CStr(rdr.Item("ic").ToString) & "|" & CStr(rdr.Item("outstanding_amt").ToString) & "|" & CStr(rdr.Item("last_pay_amt").ToString) & "|" & CStr(rdr.Item("last_pay_date").ToString) & "|" & CStr(Val(rdr.Item("outstanding_amt").ToString) - Val(rdr.Item("cheque_amount").ToString)).ToString & "|" & CStr(rdr.Item("ptp_amt").ToString) & "|" & CStr(rdr.Item("promise_pay_date").ToString) & "|" & CStr(rdr.Item("cp_amt").ToString) & "|" & CStr(rdr.Item("cp_date").ToString) & "|" & CStr(rdr.Item("client_ref").ToString) & "|" & CStr(rdr.Item("aging").ToString) & "|" & CStr(rdr.Item("service_no").ToString) & "|""" & CStr(rdr.Item("description").ToString) & """|" & CStr(rdr.Item("card_no").ToString) & "|" & CStr(rdr.Item("x_30_days").ToString) & "|" & CStr(rdr.Item("x_60_days").ToString) & "|" & CStr(rdr.Item("x_90_days").ToString) & "|" & CStr(rdr.Item("current").ToString) & "|" & CStr(Val(rdr.Item("x_30_days").ToString) + Val(rdr.Item("x_60_days").ToString) + Val(rdr.Item("x_90_days").ToString)).ToString & "|" & rdr.Item("office_no").ToString & "|" & rdr.Item("office_no2").ToString & "|" & rdr.Item("office_no3").ToString & "|" & rdr.Item("fax_no").ToString & "|" & CStr(rdr.Item("subject").ToString) & "|" & CStr(rdr.Item("contacthistory_client_name").ToString) & "|" & CStr(rdr.Item("principle_amt").ToString) & vbNewLine

            cnt += 1
        End While
        rdr.Close()
        rptdb.Connection.Close()

        Return report_header & out
    End Function
	''' <summary>
	''' Lists each table-type POS layout with its total pax in the period, plus the admins who
	''' served at it and how many service records each has. It ends with a grand total row.
	''' </summary>
	Function prepareDailyServePaxAdminReportString(datefrom As Date, dateto As Date) As String
        Dim dFrom = datefrom
        Dim dTo = dateto

        Dim rtn As String = ""
        Dim cnt As Double
        Dim totsub As Double
        Dim dbR As SqlClient.SqlCommand
        Dim rdrR As SqlClient.SqlDataReader
        Dim ssql As String

        Dim dbL As SqlClient.SqlCommand
        Dim rdrL As SqlClient.SqlDataReader

        Dim Tax As String = ""

        ' The tax line is added to the header only when a GST number is configured.
        If WELSALIXAdmin3x.varGSTNo <> "" Then
            Tax = WELSALIXAdmin3x.varTaxLabel & " :" & WELSALIXAdmin3x.varGSTNo
        End If

        ' Everything between "~~header start~~" and "~~header end~~" is the report header block.
        If datefrom.ToString <> "" And dateto.ToString <> "" Then
            rtn = " " + vbNewLine
            rtn += "~~header start~~" + vbNewLine
            rtn += "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbNewLine
            rtn += "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbNewLine

            If WELSALIXAdmin3x.varReportImageCustom = True Then
                rtn += "~~corporate report logo~~" & vbNewLine
            End If

            ' In custom mode, up to six configured header lines are used and blank ones are
            ' skipped, followed by the tax text. Otherwise the default header address is used.
            If WELSALIXAdmin3x.varReportHeaderCustom = True Then
                Dim cheader As String = ""
                If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                    cheader = cheader & WELSALIXAdmin3x.varReportHeader1 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                    cheader = cheader & WELSALIXAdmin3x.varReportHeader2 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                    cheader = cheader & WELSALIXAdmin3x.varReportHeader3 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                    cheader = cheader & WELSALIXAdmin3x.varReportHeader4 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                    cheader = cheader & WELSALIXAdmin3x.varReportHeader5 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                    cheader = cheader & WELSALIXAdmin3x.varReportHeader6 & vbNewLine
                End If
                rtn &= cheader + Tax & vbNewLine
            Else
                rtn &= welsalix3x.headeraddr + Tax & vbNewLine
            End If

            rtn += "~~column size~~" + vbNewLine + vbNewLine
            rtn += "~~font style~~bold~~font size~~10" + vbNewLine
            rtn += "Daily Serve Pax Admin Report " & vbNewLine
            rtn += "~~font style~~default~~font size~~10" + vbNewLine

            rtn += "From " & dFrom & vbNewLine
            rtn += "To " & dTo & vbNewLine

            rtn += "~~line~~" & vbNewLine

            rtn += "~~header end~~" + vbNewLine
        Else
            Return rtn
        End If

        ' There are two commands on separate connections because the outer reader rdrR stays open
        ' while the per-table query runs. A single connection would refuse the second reader.
        dbR = db.getCmd
        dbR.Connection.Open()
        dbL = db.getCmd
        dbL.Connection.Open()

        rtn += "~~font style~~bold~~font size~~10" + vbNewLine
        rtn += "Item Sales Totals" & vbNewLine
        rtn += "~~line~~" & vbNewLine
        ' The four widths and the alignments match the four cells of the heading and of every data
        ' row: No, Room, Total Serve Pax, Admin.
        rtn += "~~column size~~40|110|100|510" & vbNewLine
        rtn += "~~alignDef~~L|L|R|L" & vbNewLine
        rtn += "~~font style~~bold~~font size~~8" & vbNewLine
        rtn += "~~straightline_start~~1|1|1|1" & vbNewLine
        rtn += "No|Room|Total Serve Pax|Admin " & vbNewLine
        rtn += "~~line~~" & vbNewLine
        rtn += "~~font style~~default" & vbNewLine

        Dim addSSql As String = ""
        ' The date conditions sit in the LEFT JOIN's ON clause rather than in WHERE. This way a
        ' table with no sales in the period still appears, and coalesce reports it as 0 pax. MAX
        ' picks the layout name within each uuid group.
        ssql = "SELECT max(pl.pos_layout_uuid) as pos_layout_uuid," _
            + "max(pos_layout_name) AS pos_layout_name," _
            + "coalesce(sum(p.customerid), 0) AS [total_pax] " _
            + "FROM pos_layout pl " _
            + "LEFT JOIN pos p ON p.tableno = pl.pos_layout_id AND p.transdate >= '" + dFrom.ToString("yyyy-MM-dd HH:mm:ss") + "' " _
            + "AND p.transdate <= '" + dTo.ToString("yyyy-MM-dd HH:mm:ss") + "' " _
            + "WHERE pos_layout_type = 'tbl' AND pos_layout_type = 'tbl' GROUP BY pl.pos_layout_uuid"
        ssql = tsql_mysql.t_my_select(ssql)

        dbR.CommandText = ssql
        rdrR = dbR.ExecuteReader
        totsub = 0
        cnt = 1
        While rdrR.Read
            ' "-" is shown in the Admin cell when no admin name is found for this table.
            addSSql = "-"
            ' totsub adds up pax across tables for the closing total row.
            totsub += rdrR("total_pax")

            ' Groups the table's sales by admin and counts the non-null usernames in each group.
            ' The result is how many service-by records each admin has at this table within the
            ' same date window.
            ssql = "select max(username) as username,count(username) as serviceCount " _
             + "FROM pos_layout pl " _
             + "LEFT JOIN pos p ON p.tableno = pl.pos_layout_id " _
             + " and p.transdate >= '" + dFrom.ToString("yyyy-MM-dd HH:mm:ss") + "' " _
            + "AND p.transdate <= '" + dTo.ToString("yyyy-MM-dd HH:mm:ss") + "'" _
            + "LEFT JOIN posdetail pdtl ON pdtl.posuuid = p.posuuid " _
            + "LEFT JOIN  doc_service_by dsb  ON pdtl.posdetailuuid = dsb.posdtluuid " _
            + "left join admin a on a.adminuuid = dsb.adminuuid " _
            + "WHERE  pl.pos_layout_uuid = @pos_layout_uuid  " _
            + " group by pos_layout_uuid,a.adminuuid"
            dbL.CommandText = ssql
            ' The same command is reused for every table, so its parameters are cleared first.
            ' Without this, AddWithValue would add a second @pos_layout_uuid.
            dbL.Parameters.Clear()
            dbL.Parameters.AddWithValue("@pos_layout_uuid", rdrR("pos_layout_uuid").ToString)
            rdrL = dbL.ExecuteReader
            While rdrL.Read
                ' A null username comes from sales with no service-by record. Reading stops at
                ' that row, which leaves only the names collected so far, or "-" if none.
                If IsDBNull(rdrL.Item("username")) Then
                    Exit While
                End If
                ' The first name replaces the "-" placeholder and later names are comma-appended.
                ' For example, alice with 3 and bob with 1 give "alice(3),bob(1)".
                If addSSql = "-" Then
                    addSSql = rdrL.Item("username") + "(" + rdrL.Item("serviceCount").ToString + ")"
                Else
                    addSSql = addSSql + "," + rdrL.Item("username") + "(" + rdrL.Item("serviceCount").ToString + ")"
                End If
            End While
            rdrL.Close()

            ' Produces one row per table, for example "1|Table 5|12|alice(3)".
            rtn = rtn + cnt.ToString + "|" + rdrR("pos_layout_name") + "|" + rdrR("total_pax").ToString + "|" + addSSql & vbNewLine
            cnt += 1
        End While
        rtn += "~~line~~" + vbNewLine

        ' The total row leaves the No and Room cells empty so that the sum lines up under Total
        ' Serve Pax.
        rtn += "||" & totsub.ToString & "|" & vbNewLine
        rtn += "~~line~~" + vbNewLine
        rtn += "~~straightline_end~~1|1|1|1" & vbNewLine

        dbL.Connection.Close()
        dbR.Connection.Close()

        Return rtn
    End Function

    ''' <summary>
    ''' Prints one row per calendar day with that day's summed pax, then a total. The report covers
    ''' every day from datefrom up to, but not including, the day boundary at dateto.
    ''' </summary>
    Function prepareDailyServePaxReportString(datefrom As Date, dateto As Date) As String
        Dim rtn As String = ""
        Dim cnt As Double
        Dim totpax As Double
        Dim dbR As SqlClient.SqlCommand
        Dim rdrR As SqlClient.SqlDataReader
        Dim ssql As String

        Dim Tax As String = ""

        ' A Date's text is never empty, so in practice this always goes on to build the header.
        If datefrom.ToString <> "" And dateto.ToString <> "" Then
            rtn += "~~header start~~" + vbNewLine
            rtn += "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbNewLine
            rtn += "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbNewLine

            If WELSALIXAdmin3x.varReportImageCustom = True Then
                rtn += "~~corporate report logo~~" & vbNewLine
            End If

            rtn += "~~column size~~" + vbNewLine + vbNewLine
            rtn += "~~font style~~bold~~font size~~12" + vbNewLine
            rtn += "~~line~~" + vbNewLine
            rtn += "Daily Serve Pax Report " & vbNewLine
            rtn += "~~font style~~default~~font size~~10" + vbNewLine

            rtn += "From " & datefrom.ToString & vbNewLine
            rtn += "To " & dateto.ToString & vbNewLine

            rtn += "~~line~~" + vbNewLine

            rtn += " " + vbNewLine
            rtn += "~~column size~~300|180|300" + vbNewLine
            rtn += "~~alignDef~~L|C|R" + vbNewLine
            rtn += "~~font style~~bold~~font size~~10" + vbNewLine
            rtn += "No|Date|Pax" + vbNewLine
            rtn += "~~dashline~~" + vbNewLine
            rtn += "~~font style~~default~~font size~~8" + vbNewLine

            rtn += "~~header end~~" + vbNewLine
        Else
            Return rtn
        End If

        cnt = 1
        ssql = ""

        dbR = db.getCmd
        dbR.Connection.Open()

        totpax = 0

        ' datefrom keeps its time of day while it steps forward by whole days. Each pass queries
        ' the full calendar day of datefrom. For example, from Monday 00:00 to Thursday 00:00
        ' gives rows for Monday, Tuesday and Wednesday. If dateto were Thursday 10:00, Thursday
        ' would also be included.
        While datefrom < dateto
            ' COALESCE makes SUM return 0 on a day without sales. The inner loop therefore always
            ' gets exactly one row, and every day in the range is printed.
            ssql = "SELECT COALESCE(SUM(p.customerid), 0) AS pax" _
                + " FROM pos p" _
                + " WHERE p.transdate >='" + datefrom.ToString("yyyy-MM-dd 00:00:00") + "' AND p.transdate <='" + datefrom.ToString("yyyy-MM-dd 23:59:59") + "' "
            dbR.CommandText = ssql
            rdrR = dbR.ExecuteReader
            While rdrR.Read
                Dim tpax As Double = rdrR("pax")
                totpax += tpax
                rtn = rtn & cnt.ToString & "|" & datefrom.ToString("yyyy-MM-dd") & "|" & tpax.ToString & vbNewLine
            End While
            rdrR.Close()
            datefrom = datefrom.AddDays(1)
            cnt = cnt + 1
        End While

        dbR.Connection.Close()

        rtn += "~~font style~~bold~~font size~~8" + vbNewLine
        rtn += "~~dashline~~" & vbNewLine
        ' The empty first cell and the "Total:" label put the pax sum under the Pax column.
        rtn += "|Total:|" & totpax.ToString & vbNewLine
        Return rtn
    End Function

    ''' <summary>
    ''' For each row of dt, finds that item's received stock within the date range. It prints a
    ''' block per item containing dated lines, a per-item total quantity and cost, and finally a
    ''' grand total cost. Items with no matching receipts print nothing.
    ''' </summary>
    Function prepareReceiveItemReport(ByVal rpt_type As clsReportPrinter.rptType_selection, ByRef dt As DataTable, dtFrom As Date, dtTo As Date) As String
        Dim rtn As String
        Dim i As Integer
        Dim rptdb As SqlClient.SqlCommand
        Dim rdr As SqlClient.SqlDataReader
        Dim item, Tax, mfg As String

        Dim desc, receivedate, price, total, qty As String
        Dim itemNo As String
        Dim num As Integer
        Dim rcvqty As Integer
        Dim itemcost, totalCost As Double

        rtn = ""
        Tax = ""

        If WELSALIXAdmin3x.varGSTNo <> "" Then
            Tax = WELSALIXAdmin3x.varTaxLabelLong & ": " & WELSALIXAdmin3x.varGSTNo
        End If

        rptdb = db.getCmd
        rptdb.Connection.Open()


        rtn = ""
        rtn &= "~~header start~~" & vbNewLine

        If WELSALIXAdmin3x.varReportImageCustom = True Then
            rtn &= "~~corporate report logo~~" & vbNewLine
        End If

        If WELSALIXAdmin3x.varReportHeaderCustom = True Then
            Dim cheader As String = ""
            If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                cheader = cheader & WELSALIXAdmin3x.varReportHeader1 & vbNewLine
            End If
            If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                cheader = cheader & WELSALIXAdmin3x.varReportHeader2 & vbNewLine
            End If
            If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                cheader = cheader & WELSALIXAdmin3x.varReportHeader3 & vbNewLine
            End If
            If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                cheader = cheader & WELSALIXAdmin3x.varReportHeader4 & vbNewLine
            End If
            If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                cheader = cheader & WELSALIXAdmin3x.varReportHeader5 & vbNewLine
            End If
            If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                cheader = cheader & WELSALIXAdmin3x.varReportHeader6 & vbNewLine
            End If
            rtn &= cheader + Tax & vbNewLine
        Else
            rtn &= welsalix3x.headeraddr + Tax & vbNewLine
        End If

        ' The title line has the date of printing, the branch name and, after the pipe, a
        ' page-count directive.
        rtn &= "Receive list " & DateTime.Now.ToString("yyyy-MM-dd") & " for " & welsalix3x.getBranchName(CInt(Val(WELSALIXAdmin3x.getBranchID))) & "|Page ~~page count~~" & vbNewLine
        rtn += "~~header end~~" + vbNewLine

        totalCost = 0
        ' dt is read by column index: column 5 is bound as the item uuid, column 1 is printed as
        ' the item name, and column 4 as the MfgCode.
        For i = 0 To dt.Rows.Count - 1
            mfg = dt.Rows(i).Item(5).ToString
            item = dt.Rows(i).Item(1).ToString
            itemNo = dt.Rows(i).Item(4).ToString

            ' The whole-day bounds make dtTo inclusive up to 23:59:59.
            Dim sdatefull As String = " ir.datereceive >='" + dtFrom.ToString("yyyy-MM-dd") + " 00:00:00' and ir.datereceive <='" + dtTo.ToString("yyyy-MM-dd") + " 23:59:59'"

            ' Counts only positive-quantity, non-offline transactions whose description does not
            ' mark a return, a sale or a member consignment. Each must be linked through its
            ' balance to a receive record dated inside the range. itemprice is reported as
            ' itemcost.
            rptdb.CommandText = "SELECT ir.itemuuid AS itemuuid," _
            + "ir.locuuid AS locuuid,ir.companyid AS companyid,coalesce(ir.itemqty, 0) AS itemqty," _
            + "coalesce(t.itemprice, 0) AS itemcost," _
            + "SUBSTRING(CONVERT(NVARCHAR(50), ir.datereceive, 20), 1, 10) AS datereceive," _
            + "ir.recnotes AS [desc]" _
            + "FROM inventoryitem_transaction t " _
            + "left join inventoryitem_balance ib on ib.balanceuuid = t.balanceuuid " _
            + "left join invreceive2 ir on ir.receiveuuid=ib.receiveuuid " _
            + "where t.itemuuid = @itemuuid " _
            + "and t.companyid=" + welsalix3x.companyid + " " _
            + "and not (t.description like 'item returned%' or t.description like '%sold' or t.description like 'member consignment%') " _
            + "and (t.offline != '3' or t.offline is null) " _
            + "and t.itemqty > 0" _
            + "and (ir.pouuid is not null or ir.pouuid = 'RECV') and " + sdatefull
            rptdb.Parameters.Clear()
            rptdb.Parameters.AddWithValue("@itemuuid", mfg)
            rdr = rptdb.ExecuteReader

            num = 0
            rcvqty = 0
            ' The item heading and table are written only when at least one receipt row exists.
            If rdr.HasRows = True Then
                rtn += "MfgCode : " & itemNo & vbNewLine
                rtn += "Item : " & item & "    " & DateTime.Now.ToString("yyyy-MM-dd") & vbNewLine
                rtn += "~~line~~" & vbNewLine
                rtn &= " " & vbNewLine
                rtn &= "~~column size~~|||||" & vbNewLine
                rtn &= "No|Date|Desc|Qty|Cost|Sub Total" & vbNewLine
                rtn += "~~line~~" & vbNewLine
                rtn += "~~header end~~" + vbNewLine

                itemcost = 0
                While rdr.Read
                    qty = Val(rdr.Item("itemqty")).ToString
                    desc = rdr.Item("desc").ToString
                    receivedate = rdr.Item("datereceive").ToString

                    ' itemcost is printed as the line's Sub Total, and the unit cost is derived
                    ' from it by dividing by qty. For example, cost 25 and qty 4 give "25.00" and
                    ' "6.25". A zero qty prints 0 as the unit cost, avoiding a division by zero.
                    price = Val(rdr.Item("itemcost")).ToString("0.00")
                    total = price
                    If qty = 0 Then
                        price = 0
                    Else
                        price = (Val(price) / Val(qty)).ToString("0.00")
                    End If

                    rtn = rtn & num + 1 & "|" & receivedate & "|" & desc & "|" & qty & "|" & price & "|" & total & vbNewLine
                    rtn += "~~dashline~~" + vbNewLine
                    ' These are the per-item running sums printed in the Total row. They are reset
                    ' for each item.
                    rcvqty += Val(qty)
                    itemcost += Val(total)
                    num += 1
                End While
                rdr.Close()
                rtn += "~~Double line~~" + vbNewLine

                ' The total row has six cells so that the quantity falls under Qty and the cost
                ' under Sub Total.
                rtn += "Total|||" & rcvqty.ToString & "||" & itemcost & vbNewLine
                rtn &= " " & vbNewLine

                totalCost += itemcost
            End If

            ' When there were no rows, this is the only Close. The reader must be closed before
            ' the command executes again for the next item.
            rdr.Close()
        Next

        rptdb.Connection.Close()

        rtn += "~~Double line~~" & vbNewLine
        ' The grand total is the sum of the per-item costs, formatted to two decimals in the Sub
        ' Total column.
        rtn += "Total Receive Cost|||||" & totalCost.ToString("0.00") & vbNewLine

        Return rtn
    End Function

    'For pos using old function, call old function for create quotation txt
    Function prepareQuotation(quoteuuid As String) As String
        Dim rpttxt As String = ""

        ' When varQuotationLayout is neither "Layout 1" nor "Layout 2", no builder runs and an
        ' empty string is returned.
        If WELSALIXAdmin3x.varQuotationLayout = "Layout 1" Then 'layout 1
            rpttxt = Me.prepareQuotation1(rptType_selection.quotation1, quoteuuid)
        ElseIf WELSALIXAdmin3x.varQuotationLayout = "Layout 2" Then 'layout 2
            rpttxt = Me.prepareQuotation2(rptType_selection.quotation2, quoteuuid)
        End If

        Return rpttxt
    End Function

End Class
