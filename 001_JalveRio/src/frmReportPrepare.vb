' Prepares report data on a background thread while the form shows progress, then closes itself.
' Before the form loads, the caller sets reportType, the date range and the other public fields.
' Load uses reportType to pick one worker and starts the tPreparingReport timer. Workers either
' rebuild pos_total_sales_temp by deleting its rows and inserting one row per query result, or
' pass the fields to reportprinter_dll. The worker and the timer share fillingReport, totalRows
' and currentRow: the timer shows the counters while the flag is True and closes the form once it
' turns False.
Imports ixlavel

Public Class frmReportPrepare
    ''' <summary>
    ''' The worker thread writes these progress counters, and the timer reads them on the UI thread.
    ''' </summary>
    Dim totalRows As Integer = 0
    Dim currentRow As Integer = 0
    ''' <summary>
    ''' This is True while a worker is running; the first tick that finds it False stops the timer
    ''' and closes the form.
    ''' </summary>
    Dim fillingReport As Boolean = False

    ''' <summary>
    ''' preparingPO uses only the date part of these to cover whole days, while preparingReport uses
    ''' the full date and time.
    ''' </summary>
    Public dateFrom As DateTime
    Public dateTo As DateTime
    ''' <summary>
    ''' When True, preparingReport runs two extra queries per receipt to fill in payment types,
    ''' amounts and remarks.
    ''' </summary>
    Public showPaymentType As Boolean = False

    ''' <summary>
    ''' A value other than the three names tested in Load runs preparingReport.
    ''' </summary>
    Public reportType As String = ""
    Public taxCodeuuidQ As String = ""

    ''' <summary>
    ''' This is only passed to prepareReceiveAdjust; the workers below declare their own local dt.
    ''' </summary>
    Public dt As New DataTable

    Private Sub frmReportPrepare_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        totalRows = 0
        currentRow = 0

        ' These two branches set fillingReport before starting the thread, so the timer's first
        ' tick already finds it True.
        If reportType = "salesWithTaxCodeType" Then
            fillingReport = True
            Dim salesWithTaxCodeType As New Threading.Thread(AddressOf prepareSalesByTypeTaxString)
            salesWithTaxCodeType.Start()
        ElseIf reportType = "receiveAdjustReport" Then
            fillingReport = True
            Dim salesWithTaxCodeType As New Threading.Thread(AddressOf prepareReceiveAdjust)
            salesWithTaxCodeType.Start()

        ElseIf reportType = "poList" Then
            Dim v As New Threading.Thread(AddressOf preparingPO)
            v.Start()
        Else

            Dim x As New Threading.Thread(AddressOf preparingReport)
            x.Start()
        End If

        tPreparingReport.Start()
    End Sub

    ''' <summary>
    ''' Rebuilds pos_total_sales_temp from purchase orders, storing the total tax per PO. Only the
    ''' pouuid and the tax total are stored.
    ''' </summary>
    Public Sub preparingPO()
        fillingReport = True
        Dim strSQLQuery As String
        Dim xCmd As SqlClient.SqlCommand = getCmd()
        xCmd.Connection.Open()
        strSQLQuery = ""

        ' Emptying the table first means each run replaces the previous run's rows rather than
        ' adding to them.
        strSQLQuery = "delete from pos_total_sales_temp;"
        xCmd.CommandText = strSQLQuery
        xCmd.ExecuteNonQuery()

        Dim strstrSQLSub As String = ""

        ' Whole days are covered: the same From and To day gives 00:00:00 to 23:59:59 of that day.
        strstrSQLSub = strstrSQLSub & " and podate >= '" & dateFrom.ToString("yyyy-MM-dd") & " 00:00:00' "
        strstrSQLSub = strstrSQLSub & " and podate <= '" & dateTo.ToString("yyyy-MM-dd") & " 23:59:59' "

        ' Because the WHERE clause tests invpodetail columns, a PO with no detail rows drops out.
        ' Detail rows whose offline is '3' are left out, while rows where it is null are kept.
        strSQLQuery = "SELECT sum(invpodetail.tax_value) AS ttl_tax  , po.pouuid FROM po  left join invpodetail on invpodetail.pouuid = po.pouuid WHERE invpodetail.companyid = @companyid and (invpodetail.offline != '3' or invpodetail.offline is null) " & strstrSQLSub & " GROUP BY po.pouuid;"
        Dim dt As New DataTable

        Dim adp As SqlClient.SqlDataAdapter = getAdp(strSQLQuery)

        adp.SelectCommand.CommandTimeout = 600
        ' A null companyid is sent as an empty string.
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))

        adp.Fill(dt)

        totalRows = dt.Rows.Count
        currentRow = 0

        ' The PO uuid is stored in zposuuid and its tax total in ttlitemsales. A null ttl_tax is
        ' written as an empty string through ToString.
        For Each row As DataRow In dt.Rows
            currentRow += 1
            strSQLQuery = "insert into pos_total_sales_temp(zposuuid, ttlitemsales) values(@zposuuid, @ttlitemsales);"
            xCmd.CommandText = strSQLQuery
            xCmd.Parameters.Clear()
            xCmd.Parameters.AddWithValue("@zposuuid", row("pouuid").ToString)
            xCmd.Parameters.AddWithValue("@ttlitemsales", row("ttl_tax").ToString)
            xCmd.ExecuteNonQuery()

        Next
        xCmd.Connection.Close()
        adp.Dispose()
        fillingReport = False
    End Sub

    ''' <summary>
    ''' Rebuilds pos_total_sales_temp with one row per receipt in the date range. Each row holds the
    ''' item sales total and the detail row count, plus payment data when showPaymentType is set.
    ''' </summary>
    Public Sub preparingReport()
        fillingReport = True
        Dim strSQLQuery As String
        Dim xCmd As SqlClient.SqlCommand = getCmd()
        xCmd.Connection.Open()
        strSQLQuery = ""

        strSQLQuery = "delete from pos_total_sales_temp;"
        xCmd.CommandText = strSQLQuery
        xCmd.ExecuteNonQuery()

        Dim strstrSQLSub As String = ""
        Dim strTerminalNo As String = ""

        ' The terminal filter applies only under the "Current Terminal Only" setting; otherwise
        ' @terminalno is an empty string that the query never references.
        If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" Then
            strTerminalNo = WELSALIXAdmin3x.varTerminalNo.ToString
            strstrSQLSub = " and pos.terminal_no = @terminalno "
        End If

        ' Per receipt, qty*(price - discount/qty) comes to qty*price - discount: qty 2, price 10
        ' and discount 4 give 16. A zero qty is divided as 1, so the line adds 0. Prepaid items,
        ' redemption items and setid 1 lines are excluded, and max(posuuid) within its own group
        ' is simply that posuuid.
        strSQLQuery = "SELECT max(pos.posuuid) AS zposuuid, COALESCE(Sum(dtl.itemqty * (dtl.price - dtl.discount / (case when dtl.itemqty = 0 then 1 else dtl.itemqty end))), 0) AS ttlitemsales, count(dtl.itemuuid) AS zitemuuid FROM pos LEFT JOIN posdetail dtl ON dtl.posuuid = pos.posuuid WHERE pos.transdate >= '" & dateFrom.ToString("yyyy-MM-dd HH:mm:ss") & "' AND pos.transdate <= '" & dateTo.ToString("yyyy-MM-dd HH:mm:ss") & "' AND pos.companyid = @companyid AND dtl.itemuuid != @prepaiditem AND dtl.itemuuid != @redemptionitem AND dtl.setid != 1 " & strstrSQLSub & "GROUP BY pos.posuuid;"

        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(strSQLQuery)
        adp.SelectCommand.CommandTimeout = 600
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@prepaiditem", If(pos_cls.dic_prepaid_item, ""))
        adp.SelectCommand.Parameters.AddWithValue("@redemptionitem", If(pos_cls.dic_redemption_item, ""))
        adp.SelectCommand.Parameters.AddWithValue("@terminalno", strTerminalNo)
        adp.Fill(dt)

        totalRows = dt.Rows.Count
        currentRow = 0

        For Each row As DataRow In dt.Rows
            currentRow += 1
            Dim zpayment_types As String = ""
            Dim zpaidamount As Double = 0
            Dim zcccharges As Double = 0
            Dim zremark As String = ""
            If showPaymentType = True Then
                ' Payment history is grouped by type name. Cash 30 and Card 20 with a 0.5 card
                ' charge give "Cash,Card", 50 and 0.5.
                strSQLQuery = "select ppt.payment_type, coalesce(sum(pphist.paidamount), 0) as paidamount, coalesce(sum(pphist.cc_service_amount), 0) as cc_service_amount from pos_payment_hist pphist left join pos_payment_type ppt on ppt.payment_type_id = pphist.payment_type where posuuid = @posuuid group by ppt.payment_type;"

                xCmd.CommandText = strSQLQuery
                xCmd.Parameters.Clear()
                xCmd.Parameters.AddWithValue("@posuuid", row("zposuuid").ToString)
                Dim dtrPayment As SqlClient.SqlDataReader = xCmd.ExecuteReader
                While dtrPayment.Read
                    If zpayment_types = "" Then
                        zpayment_types = dtrPayment("payment_type")
                    Else
                        zpayment_types = zpayment_types + "," + dtrPayment("payment_type")
                    End If
                    zpaidamount += Val(dtrPayment("paidamount").ToString)
                    zcccharges += Val(dtrPayment("cc_service_amount").ToString)

                End While
                ' The reader must be closed before the same command and connection run the next
                ' statement.
                dtrPayment.Close()

                ' No parameter clear happens here, so this query reuses the @posuuid still bound
                ' from the payment query. Non-empty remarks are joined with CRLF.
                strSQLQuery = "select coalesce(remark, '') as remark from pos_payment_hist pphist where posuuid = @posuuid and remark != '';"

                xCmd.CommandText = strSQLQuery
                dtrPayment = xCmd.ExecuteReader
                While dtrPayment.Read
                    If dtrPayment("remark") <> "" Then
                        If zremark = "" Then
                            zremark = dtrPayment("remark")
                        Else
                            zremark = zremark & vbCrLf & dtrPayment("remark")
                        End If
                    End If
                End While
                dtrPayment.Close()
            End If

            ' The amounts are sent as strings through ToString.
            strSQLQuery = "insert into pos_total_sales_temp(zposuuid, ttlitemsales, zitemuuid, zpayment_types, zpaidamount, zcccharges, zremark) values(@zposuuid, @ttlitemsales, @zitemuuid, @zpayment_types, @zpaidamount, @zcccharges, @zremark);"
            xCmd.CommandText = strSQLQuery
            xCmd.Parameters.Clear()
            xCmd.Parameters.AddWithValue("@zposuuid", row("zposuuid").ToString)
            xCmd.Parameters.AddWithValue("@ttlitemsales", row("ttlitemsales").ToString)
            xCmd.Parameters.AddWithValue("@zitemuuid", row("zitemuuid").ToString)
            xCmd.Parameters.AddWithValue("@zpayment_types", zpayment_types)
            xCmd.Parameters.AddWithValue("@zpaidamount", zpaidamount.ToString)
            xCmd.Parameters.AddWithValue("@zcccharges", zcccharges.ToString)
            xCmd.Parameters.AddWithValue("@zremark", zremark)
            xCmd.ExecuteNonQuery()

        Next
        xCmd.Connection.Close()
        adp.Dispose()
        fillingReport = False
    End Sub

    ''' <summary>
    ''' While the worker runs, the label shows progress as "12/40", meaning row 12 of 40.
    ''' </summary>
    Private Sub tPreparingReport_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tPreparingReport.Tick
        If fillingReport = True Then
            lblPreparingReport.Text = "Preparing Report" & vbCrLf & currentRow.ToString & "/" & totalRows.ToString
        Else
            tPreparingReport.Stop()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Hands the date range, the tax code uuid, the flag, the counters and pos_cls.reportData to
    ''' reportprinter_dll.
    ''' </summary>
    Private Sub prepareSalesByTypeTaxString()
        reportprinter_dll.prepareSalesByTaxTypeString(dateFrom, dateTo, clsReportPrinter.rptType_selection.frmReportOption_salesWithTaxCodeType, taxCodeuuidQ, fillingReport, pos_cls.reportData, totalRows, currentRow)
    End Sub

    ''' <summary>
    ''' Works like prepareSalesByTypeTaxString but also passes the public dt.
    ''' </summary>
    Private Sub prepareReceiveAdjust()
        reportprinter_dll.prepareReceiveAdjustList(clsReportPrinter.rptType_selection.frmReportOption_receiveAdjustReport, dt, dateFrom, dateTo, fillingReport, pos_cls.reportData, totalRows, currentRow)
    End Sub
End Class
