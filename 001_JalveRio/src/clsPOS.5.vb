' These partial clsPOS members handle the work that follows a sale. They mark cart rows as loaded,
' total today's sales against configured alert thresholds and can print an item sales report,
' record petty cash coming in or going out with a matching pair of general ledger rows, and sum
' voucher values from the payment form. insertpettycash posts petty cash through pettycash3x_dll
' and then hands the same rounded amount to insertAccountingPOSReceive for the ledger pair.
' insertpettycashout writes its own pair with the debit and credit sides reversed. Each database
' method gets a command from getCmd, then opens and closes that connection itself. Settings come
' from shared objects such as WELSALIXAdmin3x, WELSALIX3x and frmPayment3x.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Exception
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports ixlavel
Imports Winsoft.Ocr
Imports System.Management
Partial Public Class clsPOS

    ''' <summary>
    ''' Sets the loadedrow column of every row in POStbl to "*". The table must already have a
    ''' loadedrow column, and an empty table is left unchanged.
    ''' </summary>
    Public Sub updateShoppingCartAfterOrder(ByRef POStbl As DataTable, ByVal posuuid As String)

        If POStbl.Rows.Count > 0 Then
            For Each POS_item As DataRow In POStbl.Rows
                POS_item.Item("loadedrow") = "*"
            Next
        End If

    End Sub

    ''' <summary>
    ''' Totals today's net sales, then checks each comma-separated alert threshold. A threshold is
    ''' announced only if it has been reached and today's Sales_Alert notices do not already name
    ''' it. If any threshold was newly announced and printing is enabled, an item sales report for
    ''' today is shown in print preview. Passing suppressMsgBox as True skips both the dialog and
    ''' the notice insert, so nothing is recorded and the same threshold counts as new on the next
    ''' call.
    ''' </summary>
    Public Sub alertSales(Optional ByVal suppressMsgBox As Boolean = False)

        Dim dateFrom, dateTo As String
        Dim prepaid_item As String
        Dim redemption_item As String
        Dim dr As SqlClient.SqlDataReader

        Dim sql As String

        ' Both bounds are strings that cover the whole current day. The same two strings are
        ' reused for the sales query, the notice lookup and the report.
        dateFrom = Date.Today.ToString("yyyy-MM-dd 00:00:00")
        dateTo = Date.Today.ToString("yyyy-MM-dd 23:59:59")

        frmReportPrepare.dateFrom = dateFrom
        frmReportPrepare.dateTo = dateTo

        ' This runs before the sales query. The query only counts POS rows whose posuuid has a
        ' matching zposuuid row in pos_total_sales_temp.
        frmReportPrepare.preparingReport()

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        prepaid_item = pos_cls.dic_prepaid_item
        redemption_item = pos_cls.dic_redemption_item

        Dim salesConStr As String = ""

        ' The terminal filter is added only when the client/server setting is exactly "Current
        ' Terminal Only". Its parameter goes on the same command that later receives the date and
        ' item parameters.
        If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" Then
            salesConStr = salesConStr & " and p.terminal_no = @terminal_no "
            cmd.Parameters.AddWithValue("@terminal_no", WELSALIXAdmin3x.varTerminalNo.ToString())
        End If
        Dim subTypeTable As String = ""
        Dim exceptionList As String = ""

        ' The inner query makes one row per detail line. It starts from the line amount, itemqty *
        ' (price - discount / itemqty), which equals qty * price minus the line discount. From
        ' that it takes away the line's share of the receipt-level discount, coupon and
        ' third-party voucher, where the share is the line amount divided by ttlitemsales (a
        ' ttlitemsales of 0 is treated as 1). "Inclusive Amount" then subtracts tax_amount per
        ' unit. "Inclusive Percentage" with a positive rate divides out the tax and service
        ' charge. Example: qty 2, price 10, line discount 2 gives 18. With ttlitemsales 36 and a
        ' receipt discount of 6, the share is 3, leaving 15. At 6% inclusive tax and no service
        ' charge that becomes about 14.15094.
        sql = "SELECT sum(itemsales.sales) AS total_sales " &
              "FROM (" &
              "SELECT Max(posdtl.posdetailuuid) AS posdetailuuid, " &
              "Max(posdtl.itemuuid) AS itemuuid," &
              "Max(posdtl.itemcode) AS itemcode," &
              "COALESCE(Sum(posdtl.itemqty), 0) AS qtySold ," &
              "CASE WHEN max(ext.tax_type) = 'Inclusive Amount' " &
              "THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - " &
              "( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount) - " &
              "( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.coupon_value ) - " &
              "(posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value) ) - ext.tax_amount * posdtl.itemqty) AS DEC(12, 5)) " &
              "WHEN (max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent') AND max(ext.tax_amount) > 0 " &
              "THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - " &
              "(posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount) - " &
              "(posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value) - " &
              "(posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)) / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100)) AS DEC(12, 5)) " &
              "ELSE " &
              "Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)) - " &
              "(posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount) - " &
              "(posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.coupon_value) - " &
              "(posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)) AS DEC(12, 5)) " &
              "END AS sales, " &
              "max(i.usageunituuid) as usageunituuid " &
              "FROM pos p " &
              "LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid " &
              "LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " &
              "LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid " &
              "LEFT JOIN inventoryitem i ON i.itemuuid = posdtl.itemuuid " &
              " LEFT JOIN itemcategory ic ON ic.categoryuuid = i.categoryuuid,pos_total_sales_temp z" &
              " WHERE z.zposuuid = p.posuuid AND p.transdate >= @dateFrom " &
              "AND p.transdate <= @dateTo " &
              "AND (p.void = 0 OR p.void IS NULL OR p.void = '') " &
              "AND posdtl.setid != 1 " &
              "AND posdtl.itemuuid != @prepaid_item " &
              "AND posdtl.itemuuid != @redemption_item " &
              "" & salesConStr & " " & exceptionList &
              " GROUP BY posdtl.posdetailuuid) AS itemsales"

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@dateFrom", dateFrom)
        cmd.Parameters.AddWithValue("@dateTo", dateTo)
        ' Concatenating "" turns Nothing into an empty string, so each parameter always gets a
        ' string value.
        cmd.Parameters.AddWithValue("@prepaid_item", prepaid_item & "")
        cmd.Parameters.AddWithValue("@redemption_item", redemption_item & "")
        dr = cmd.ExecuteReader

        Dim total_sales As Double = 0.0

        ' The outer SUM returns a single row. When no lines match, that sum is NULL and
        ' total_sales stays 0. The string result is converted to Double implicitly.
        While dr.Read
            If Not IsDBNull(dr("total_sales")) Then
                total_sales = dr("total_sales").ToString()
            End If
        End While
        dr.Close()
        cmd.Connection.Close()


        ' The threshold setting is a comma-separated list such as "1000,5000". An empty setting or
        ' a disabled alert skips both the alert and the printing.
        If WELSALIXAdmin3x.varShowSalesAlert = True And WELSALIXAdmin3x.varSalesAlertThreshold <> "" Then
            Dim threshold As String()
            threshold = Split(WELSALIXAdmin3x.varSalesAlertThreshold, ",")
            Dim alert_cmd As SqlCommand = getCmd()
            alert_cmd.Connection.Open()
            ' Gathers today's Sales_Alert notice texts into one string joined by "~~". The loop
            ' below uses it to tell whether a threshold was already announced today.
            alert_cmd.CommandText = "SELECT notice_text FROM ac_notice WHERE notice_type ='Sales_Alert' AND created_on>=@dateFrom AND created_on<=@dateTo"
            alert_cmd.Parameters.AddWithValue("@dateFrom", dateFrom)
            alert_cmd.Parameters.AddWithValue("@dateTo", dateTo)
            Dim alert_dr As SqlClient.SqlDataReader
            alert_dr = alert_cmd.ExecuteReader()
            Dim existing_alerts As String = ""
            While alert_dr.Read()
                existing_alerts = existing_alerts + (alert_dr("notice_text") & "~~")
            End While
            alert_dr.Close()
            alert_cmd.Connection.Close()

            Dim not_printed As Boolean = False
            For Each value As String In threshold
                Dim isValueExist As Boolean = False
                If value.Equals("") Then
                    Continue For
                End If
                If total_sales >= Convert.ToDouble(value.Trim()) Then

                    Try
                        Dim delimiters As String() = {"~~"}
                        ' Each notice is split on ":" and the part after the colon is compared
                        ' with the threshold. For example, "Sales has reached: 5000" yields "
                        ' 5000", which trims to "5000". That matches the text written by
                        ' insertAlert further down. If a notice has no colon, indexing (1) throws,
                        ' and the Catch then treats the threshold as already existing.
                        Dim existing_alertUUIDs As String() = existing_alerts.Split(delimiters, StringSplitOptions.RemoveEmptyEntries)
                        For Each existing_alert As String In existing_alertUUIDs

                            Dim existing_alerts_handerlings As String() = Split(existing_alert, ":")
                            If value.Trim().Equals(existing_alerts_handerlings(1).Trim()) Then
                                isValueExist = True
                            End If
                        Next

                        ' An already-announced threshold resets not_printed to False. The flag
                        ' therefore reflects the last threshold reached in list order. Example:
                        ' with thresholds "1000,5000", sales of 6000, 1000 new and 5000 already
                        ' recorded, the flag ends up False and nothing prints.
                        If isValueExist Then
                            Console.WriteLine(existing_alerts)
                            not_printed = False
                            Continue For
                        End If

                        not_printed = True
                        If Not suppressMsgBox Then
                            Dim msgAlert As New frmTopMsgBox
                            msgAlert.Label1.Text = "Sales has reached " + value
                            msgAlert.Label1.Visible = True
                            msgAlert.Button1.Visible = True
                            msgAlert.Button1.Text = "Ok"
                            msgAlert.ShowDialog()
                            ' The notice is stored only when the dialog reports clicked = 1.
                            ' Without that notice, the same threshold is treated as new on the
                            ' next call.
                            If msgAlert.clicked = 1 Then
                                alert_dll.insertAlert("", "", "", "Sales has reached: " & value.Trim(), clsAlert3x.alertType.Sales_Alert, WELSALIX3x.currentAdminUUID, "", 1, False)
                            End If
                        End If


                    Catch ex As Exception
                        isValueExist = True
                        not_printed = False
                    End Try

                End If
            Next

            If not_printed Then

                ' When printing is disabled, the method returns here without showing the report.
                If Not WELSALIXAdmin3x.varPrintSalesAlert Then
                    'if print is disabled
                    Exit Sub
                End If

                frmReportPrepare.ShowDialog()

                Dim ItemProfitLossReportPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
                ' Builds today's item sales report text over the same date range. That text and
                ' the printer's PrintDocument are then passed to frmReportPreview, so the preview
                ' and the printer share one document.
                Dim ItemProfitLossReport As String = reportprinter_dll.prepareItemsales80ReportString(dateFrom, dateTo, "", clsReportPrinter.rptType_selection.ItemSalesDebtor_Report, "", " itemcode ", "", False)

                ItemProfitLossReportPrinter.g_dataToPrint = ItemProfitLossReport

                frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
                frmReportPreview.g_dataToPrint = ItemProfitLossReportPrinter.g_dataToPrint
                frmReportPreview.prtPreview.Document = ItemProfitLossReportPrinter.printDoc
                ItemProfitLossReportPrinter.print_preview()
                frmReportPreview.ShowDialog()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Passes the receipt id with zero values to sqlce_cls.updateReceipts, then calls
    ''' getTotalReceiptsToday.
    ''' </summary>
    Public Sub updateReceiptTax(posuuid As String)
        sqlce_cls.updateReceipts(0, posuuid, 0, 0)
        getTotalReceiptsToday()
    End Sub

    ''' <summary>
    ''' Sets updateReceipt to 1 when the amount tendered on the current POS receipt is below its
    ''' grand total, and to 0 otherwise. It returns True in both cases.
    ''' </summary>
    Public Function updatereceiptsetting()

        If frmPOS25x.posReceipt.tendered < frmPOS25x.posReceipt.grandTotal Then
            Me.updateReceipt = 1
        Else
            Me.updateReceipt = 0
        End If

        Return True
    End Function

    ''' <summary>
    ''' The amount is rounded to 6 decimals, with midpoints rounded away from zero. An amount that
    ''' rounds to 0, such as 0.0000004, writes nothing and returns True. Otherwise the petty cash
    ''' entry is posted first and the matching ledger pair second, always as cash. The limit check
    ''' runs only when checkLimit is True.
    ''' </summary>
    Public Function insertpettycash(total As Double, posuuid As String, transno As String, customeruuid As String, checkLimit As Boolean)
        Dim roundAmt As Double
        roundAmt = Math.Round(total, 6, MidpointRounding.AwayFromZero)
        If roundAmt = 0 Then
            Return True
        End If

        pettycash3x_dll.insertPettyCashGLedger(posuuid, transno, roundAmt.ToString, customeruuid, "")
        insertAccountingPOSReceive(customeruuid, posuuid, transno, roundAmt, True) 'true means cash, false means credit card or other non-cash receive
        If checkLimit Then
            checkPettyCashLimit()
        End If
        Return True

    End Function

    ''' <summary>
    ''' Runs only when the accounting module value is 1. The customer side uses the contact's own GL
    ''' account, or the default receipt customer GL when the contact has none, cannot be loaded, or
    ''' no customer is given. The other side is the POS_CR_GLUUID config account for cash, or the
    ''' default other-receipt GL otherwise. The first row debits the account held in cr_glaccuuid
    ''' and the second credits the account held in dr_glaccuuid. Both rows carry the same amount,
    ''' reference and timestamp, so the pair balances.
    ''' </summary>
    Public Sub insertAccountingPOSReceive(customeruuid As String, posuuid As String, transno As String, amt_to_pettyCash As Double, cash As Boolean)
        Dim cr_glaccuuid As String 'debit glaccuuid - fixed
        Dim dr_glaccuuid As String 'credit glaccuuid - settings as default. can be refresh in settings
        Dim ctime As Date

        If SN3x.getModule("accounting") <> 1 Then
            Exit Sub
        End If

        ' The connection is opened before the account lookup and closed at the end, whether or not
        ' any rows are inserted.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        dr_glaccuuid = ""

        If Not customeruuid = "" Then

            Dim thisContact As New clsContact3x
            Dim thisThing As clsContact3x.contact

            thisThing = thisContact.selectContact(customeruuid)
            If Not thisThing Is Nothing Then
                dr_glaccuuid = thisThing.glaccuuid
            End If

            If dr_glaccuuid = "" Then dr_glaccuuid = WELSALIXAdmin3x.varDefReceiptCustGL
        Else
            dr_glaccuuid = WELSALIXAdmin3x.varDefReceiptCustGL
        End If

        cr_glaccuuid = ""

        If cash = True Then
            cr_glaccuuid = WELSALIX3x.getConfigPara("POS_CR_GLUUID")
        Else
            cr_glaccuuid = WELSALIXAdmin3x.varDefReceiptOtherGL
        End If

        ' inserting the journal entry if cr and dr GL are available
        If cr_glaccuuid <> "" And dr_glaccuuid <> "" Then


            ctime = Date.Now()
            Dim inserton As String = ctime.ToString("yyyy-MM-dd HH:mm:ss")

            Dim jrnluuid As String
            jrnluuid = Guid.NewGuid.ToString

            ' One parameter set serves both inserts. @inserton fills both refdate and inserton.
            ' The second insert adds @gluuid_cr, so each of the two rows gets its own gluuid.
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid & "")
            cmd.Parameters.AddWithValue("@refuuid", posuuid & "")
            cmd.Parameters.AddWithValue("@refno", transno & "")
            cmd.Parameters.AddWithValue("@inserton", inserton)
            cmd.Parameters.AddWithValue("@amount", amt_to_pettyCash.ToString)
            cmd.Parameters.AddWithValue("@cr_glaccuuid", cr_glaccuuid & "")
            cmd.Parameters.AddWithValue("@dr_glaccuuid", dr_glaccuuid & "")
            cmd.Parameters.AddWithValue("@insertby", WELSALIX3x.currentAdminID & "")
            cmd.Parameters.AddWithValue("@vendoruuid", customeruuid & "")
            cmd.Parameters.AddWithValue("@gluuid", jrnluuid)

            cmd.CommandText = "INSERT INTO generalledger " & _
                                "(companyid,refuuid,refno,refdate,dr,cr, glaccuuid," & _
                                "description,journaltype,insertby,inserton,vendoruuid,gluuid,specialID,offline) VALUES(" &
                                "@companyid,@refuuid,@refno,@inserton,@amount,'0',@cr_glaccuuid," &
                                "'Receive from P.O.S','SJ',@insertby,@inserton,@vendoruuid,@gluuid,'1',1)"
            cmd.ExecuteNonQuery()

            Dim jrnluuid_cr As String
            jrnluuid_cr = Guid.NewGuid.ToString

            cmd.Parameters.AddWithValue("@gluuid_cr", jrnluuid_cr)

            cmd.CommandText = "INSERT INTO generalledger " & _
                "(companyid,refuuid,refno,refdate,dr,cr, glaccuuid," & _
                "description,journaltype,insertby,inserton,vendoruuid,gluuid,specialID,offline) VALUES(" &
                "@companyid,@refuuid,@refno,@inserton,'0',@amount,@dr_glaccuuid," &
                "'Receive from P.O.S','SJ',@insertby,@inserton,@vendoruuid,@gluuid_cr,'1',1)"
            cmd.ExecuteNonQuery()
        Else
            Dim msgbox As New frmTopMsgBox()
            ' When either account is empty, no ledger rows are written and the user is told to
            ' configure the defaults.
            msgbox.showMsg("No default petty cash/other payment types/customer GL, please set them in settings", True, "", False, "", False, "", False, 1300, True, True)
        End If

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Uses the same rounding and zero check as insertpettycash. The petty cash-out entry is posted
    ''' before the accounting-module check, so it is recorded even without accounting. The ledger
    ''' pair mirrors the receive pair: it credits the POS_CR_GLUUID account and debits the
    ''' customer-side account. If either account is empty, nothing is written and no message is
    ''' shown.
    ''' </summary>
    Public Function insertpettycashout(total As Double, posuuid As String, transno As String, customeruuid As String)
        Dim roundAmt As Double
        roundAmt = Math.Round(total, 6, MidpointRounding.AwayFromZero)
        If roundAmt = 0 Then
            Return True
        End If
        pettycash3x_dll.insertPettyCashOutGLedger(roundAmt.ToString, "Cash Return", posuuid, "", "", transno)

        If SN3x.getModule("accounting") <> 1 Then
            Return True
        End If

        Dim cr_glaccuuid As String = ""
        Dim dr_glaccuuid As String = ""

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        If Not customeruuid = "" Then

            Dim thisContact As New clsContact3x
            Dim thisThing As clsContact3x.contact

            thisThing = thisContact.selectContact(customeruuid)
            If Not thisThing Is Nothing Then
                dr_glaccuuid = thisThing.glaccuuid
            End If

            If dr_glaccuuid = "" Then dr_glaccuuid = WELSALIXAdmin3x.varDefReceiptCustGL
        Else
            dr_glaccuuid = WELSALIXAdmin3x.varDefReceiptCustGL
        End If

        cr_glaccuuid = WELSALIX3x.getConfigPara("POS_CR_GLUUID")


        If Not cr_glaccuuid = "" And Not dr_glaccuuid = "" Then

            Dim inserton As String
            Dim ctime As Date

            ctime = Date.Now()
            inserton = ctime.ToString("yyyy-MM-dd HH:mm:ss")

            Dim jrnluuid As String
            jrnluuid = Guid.NewGuid.ToString

            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid & "")
            cmd.Parameters.AddWithValue("@refuuid", posuuid & "")
            cmd.Parameters.AddWithValue("@refno", transno & "")
            cmd.Parameters.AddWithValue("@inserton", inserton)
            cmd.Parameters.AddWithValue("@amount", roundAmt.ToString)
            cmd.Parameters.AddWithValue("@cr_glaccuuid", cr_glaccuuid & "")
            cmd.Parameters.AddWithValue("@dr_glaccuuid", dr_glaccuuid & "")
            cmd.Parameters.AddWithValue("@insertby", WELSALIX3x.currentAdminID & "")
            cmd.Parameters.AddWithValue("@vendoruuid", customeruuid & "")
            cmd.Parameters.AddWithValue("@gluuid", jrnluuid)

            cmd.CommandText = "INSERT INTO generalledger " & _
                                "(companyid,refuuid,refno,refdate,dr,cr, glaccuuid," & _
                                "description,journaltype,insertby,inserton,vendoruuid,gluuid,specialID,offline) VALUES(" &
                                "@companyid,@refuuid,@refno,@inserton,'0',@amount,@cr_glaccuuid," &
                                "'Cash Out from P.O.S - Cash Return','SJ',@insertby,@inserton,@vendoruuid,@gluuid,'1',1)"
            cmd.ExecuteNonQuery()

            Dim jrnluuid_cr As String
            jrnluuid_cr = Guid.NewGuid.ToString

            cmd.Parameters.AddWithValue("@gluuid_cr", jrnluuid_cr)

            cmd.CommandText = "INSERT INTO generalledger " & _
                        "(companyid,refuuid,refno,refdate,dr,cr, glaccuuid," & _
                        "description,journaltype,insertby,inserton,vendoruuid,gluuid,specialID,offline) VALUES(" &
                        "@companyid,@refuuid,@refno,@inserton,@amount,'0',@dr_glaccuuid," &
                        "'Cash Out from P.O.S - Cash Return','SJ',@insertby,@inserton,@vendoruuid,@gluuid_cr,'1',1)"
            cmd.ExecuteNonQuery()

        End If
        cmd.Connection.Close()
        Return True
    End Function

    ''' <summary>
    ''' Counts ledger rows whose cr equals total, whose refuuid and refno match, and whose refdate
    ''' falls within the last five minutes. For example, a call made at 14:07:30 counts rows from
    ''' 14:02:30 onward. The cr parameter is total.ToString, so it is compared in that text form.
    ''' </summary>
    Private Function checkPettyCashInserted(total As Double, posuuid As String, transno As String) As Integer
        Dim sql As String
        Dim dt As DataTable
        Dim time_thread_start As Date = Date.Now
        Dim five_min_diff As New TimeSpan(0, 5, 0)
        Dim newtime As Date = time_thread_start.Subtract(five_min_diff)

        sql = "select count(*) as ptcount from generalledger where cr = @cr and refuuid = @refuuid and refno = @refno and refdate >= @refdate;"

        dt = New DataTable()
        Dim adp As SqlDataAdapter
        adp = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@cr", total.ToString)
        adp.SelectCommand.Parameters.AddWithValue("@refuuid", posuuid & "")
        adp.SelectCommand.Parameters.AddWithValue("@refno", transno & "")
        adp.SelectCommand.Parameters.AddWithValue("@refdate", newtime.ToString("yyyy-MM-dd HH:mm:ss"))

        adp.Fill(dt)

        If dt.Rows.Count > 0 Then
            Return dt(0)("ptcount")
        Else
            Return 0
        End If

    End Function

    Public Function updateVoucher(posuuid As String)
        Dim row As Integer
        Dim totalVoucherValue As Decimal = 0
        If frmPayment3x.Visible = False Then
            Return totalVoucherValue
        End If

        For row = 0 To frmPayment3x.dgwVoucher.RowCount - 1
        Next row

        Return totalVoucherValue

    End Function

    ''' <summary>
    ''' Adds up the cell in column index 3 of every dgwVoucher row, converting each cell value to
    ''' Decimal implicitly. It returns 0 when the payment form is not visible or the grid has no
    ''' rows.
    ''' </summary>
    Public Function calculateTotalVoucherValue()
        Dim row As Integer
        Dim totalVoucherValue As Decimal = 0

        ' if voucher form (payment form) is not visible
        If frmPayment3x.Visible = False Then
            Return totalVoucherValue
        End If

        For row = 0 To frmPayment3x.dgwVoucher.RowCount - 1
            totalVoucherValue += frmPayment3x.dgwVoucher.Item(3, row).Value
        Next row

        Return totalVoucherValue

    End Function

End Class
