' Handles the reports window: it checks the licence dongle on load, fills the pos_uuid table with
' the receipts shown in the receipt grid, and sets the receipt date-range pickers from a chosen
' day. Export then writes those receipts, their payments and their item lines to a CSV file. The
' pos_uuid table is the shared state: Export's query returns only receipts whose posuuid was
' stored there, so populate_posuuid_report_pool must run first, which the Load handler does.
' PrintItem and Profit hand off to the receipt printer and the report-option dialog.
Imports System.IO
Imports ixlavel
Imports ixlavel.WelsalixOnline
Imports MySql.Data.MySqlClient
Imports System.Runtime.InteropServices
Imports System.Management

Partial Public Class frmReports
    Inherits System.Windows.Forms.Form

    Private Sub frmReports_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text & setVersionName(Me.Text)
        ' The dongle check runs before any other setup, so a failed check exits without touching
        ' the pos_uuid table.
        If useDongle Then
            If SN3x.getRockey2Verified = False Then
                clsTopMostMessageBox.Show("", "License error, please make sure your dongle is plugged in, application will now exit.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
                Exit Sub
            End If
        End If
        lblMallReport.Text = WELSALIXAdmin3x.varFTPReport
        lblSaveCopyTo.Text = WELSALIXAdmin3x.varFTPSaveCopyAt
        ' Needs cboPrinter to hold at least one item; with an empty list, setting index 0 throws.
        cboPrinter.SelectedIndex = 0

        ' The restart-from-1 option is shown only when the configured mall report matches this one
        ' exact name.
        If WELSALIXAdmin3x.varFTPReport = "West Coast Plaza" Then
            chkRestartFrom1.Visible = True
        End If

        populate_posuuid_report_pool()
    End Sub

    ''' <summary>
    ''' Replaces the whole pos_uuid table with the posuuid of every row now in the receipt grid,
    ''' each flagged with to_sync and sync_done set to 0. Export filters on this table, so the
    ''' export covers what the grid showed when the form loaded. An empty grid leaves the table
    ''' empty, and the export then holds only the header and total rows.
    ''' </summary>
    Private Sub populate_posuuid_report_pool()
        Dim objCmd As SqlClient.SqlCommand = getCmd()
        objCmd.Connection.Open()

        Dim strSQL As String = ""

        strSQL = "delete from pos_uuid;"
        objCmd.CommandText = strSQL
        objCmd.ExecuteNonQuery()

        'take from pos UUID
        For i As Integer = 0 To frmReceipt3x.gvReceipt.RowCount - 1
            strSQL = "insert into pos_uuid(pos_uuid, to_sync, sync_done) values(@pos_uuid, 0, 0);"
            ' One command is reused for every row, so parameters are cleared each time; otherwise
            ' @pos_uuid would be added a second time.
            objCmd.Parameters.Clear()
            objCmd.Parameters.AddWithValue("@pos_uuid", frmReceipt3x.gvReceipt.GetRowCellValue(i, "posuuid").ToString)

            objCmd.CommandText = strSQL
            objCmd.ExecuteNonQuery()
        Next i
        objCmd.Connection.Close()
    End Sub

    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        frmReportConfig.ShowDialog()
    End Sub

    ''' <summary>
    ''' Sets the receipt From/To pickers for the chosen day, from midnight to 23:59:59. When a
    ''' forced day start is configured, the window instead ends at the start hour and lasts
    ''' varDayStartDuration hours.
    ''' </summary>
    Private Sub cboReportDay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReportDay.SelectedIndexChanged
        Dim h As String = WELSALIXAdmin3x.varDayStartHour.ToString("00")
        Dim m As String = WELSALIXAdmin3x.varDayStartMin.ToString("00")
        ' The hour is converted to 24-hour form for PM, except 12. Example: 08 PM becomes 20.
        If WELSALIXAdmin3x.varDayStartAMPM = "PM" And h <> "12" Then
            h = (Val(h) + 12).ToString
        End If
        Dim dStart As DateTime = Date.Today
        Dim tsA As System.TimeSpan

        If cboReportDay.Text = "Today" Then
            frmReceipt3x.dtpReceiptFrom.Value = DateTime.Now.ToString("dd MMM yyyy 00:00:00")
            frmReceipt3x.dtpReceiptto.Value = DateTime.Now.ToString("dd MMM yyyy 23:59:59")

            If WELSALIXAdmin3x.varForceDayStart Then
                ' Once the start time has passed, the day ends at tomorrow's start time. Example
                ' with a start of 20:00 and a duration of 24: at 21:30 the window runs from today
                ' 20:00 to tomorrow 20:00; at 10:00 it runs from yesterday 20:00 to today 20:00.
                If DateTime.Now.Hour > h Or (DateTime.Now.Hour = h And DateTime.Now.Minute > m) Then
                    tsA = New System.TimeSpan(24, 0, 0)
                    dStart = dStart.Add(tsA)
                End If
                tsA = New System.TimeSpan(CType(h, Integer), CType(m, Integer), 0)
                Dim dDayEnd As DateTime = dStart.Add(tsA)
                tsA = New System.TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
                dStart = dDayEnd.Subtract(tsA)
                frmReceipt3x.dtpReceiptFrom.Value = dStart.ToString("dd MMM yyyy HH:mm")
                frmReceipt3x.dtpReceiptto.Value = dDayEnd.ToString("dd MMM yyyy HH:mm")
            End If
        ElseIf cboReportDay.Text = "Yesterday" Then
            tsA = New System.TimeSpan(24, 0, 0)
            Dim dYesterday As DateTime = dStart.Subtract(tsA)
            frmReceipt3x.dtpReceiptFrom.Value = dYesterday.ToString("dd MMM yyyy 00:00:00")
            frmReceipt3x.dtpReceiptto.Value = dYesterday.ToString("dd MMM yyyy 23:59:59")
            ' Same calculation as Today, moved back by 24 hours.
            If WELSALIXAdmin3x.varForceDayStart Then
                If DateTime.Now.Hour > h Or (DateTime.Now.Hour = h And DateTime.Now.Minute > m) Then
                    tsA = New System.TimeSpan(24, 0, 0)
                    dYesterday = dYesterday.Add(tsA)
                End If
                tsA = New System.TimeSpan(CType(h, Integer), CType(m, Integer), 0)
                Dim dDayEnd As DateTime = dYesterday.Add(tsA)
                tsA = New System.TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
                dYesterday = dDayEnd.Subtract(tsA)

                frmReceipt3x.dtpReceiptFrom.Value = dYesterday.ToString("dd MMM yyyy HH:mm")
                frmReceipt3x.dtpReceiptto.Value = dDayEnd.ToString("dd MMM yyyy HH:mm")
            End If
        End If
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Writes one CSV with three kinds of rows. For each receipt/payment row it writes a summary
    ''' row, then that receipt's payment-history rows, then its item rows, and at the end a Total
    ''' row. Cancelling the file dialog still runs every query but writes nothing.
    ''' </summary>
    Private Sub Export()
        'Save receipt onto csv file
        'Get receipt from pos and pos_payment
        'For each pos_payment, write one line to the file
        Dim objCmd As SqlClient.SqlCommand = getCmd()
        ' Three commands on separate connections, because each reader keeps its connection busy
        ' while the nested queries run inside its loop.
        Dim objCmd1 As SqlClient.SqlCommand = getCmd()
        Dim objCmd2 As SqlClient.SqlCommand = getCmd()
        Dim objWriter As StreamWriter = Nothing
        Try
            Dim strFile As String = ""
            SaveFileDlg.InitialDirectory = "c:\"
            SaveFileDlg.Filter = "CSV files (*.csv)|*.CSV"
            SaveFileDlg.FilterIndex = 2
            SaveFileDlg.RestoreDirectory = True
            If SaveFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                strFile = SaveFileDlg.FileName
            End If
            If strFile <> "" Then
                objWriter = New System.IO.StreamWriter(strFile)
            End If

            objCmd.Connection.Open()
            objCmd1.Connection.Open()
            objCmd2.Connection.Open()

            ' The left join on pos_payment returns one row per payment, so a receipt with two
            ' payment rows produces two summary rows and repeats its history and item rows.
            objCmd.CommandText = "Select pos.posuuid, pos.transno, pos.personid,pos.insertby, pos.transdate, " & _
                "pos.custname, pos_payment.amount, " & _
                "pos_payment.discount As extradiscount,ptype.payment_type, pos.void, pos_payment.otax_type,pos_payment.otax_amount,pos_payment.s_charge_type,pos_payment.s_charge_amount," & _
                "CONVERT(nvarchar(50), pos.duedate, 20) As pickup_date," & _
                "CONVERT(nvarchar(50), pos.warrantydate, 20) As warranty_date, CONVERT(nvarchar(50), pos.servicedate, 20) As service_date From pos pos " &
        "Left Join pos_payment On pos.posuuid = pos_payment.posuuid " &
        "Left Join pos_payment_type ptype On pos_payment.payment_type = ptype.payment_type_id " &
        "Left Join customer On pos.customeruuid = customer.customeruuid " &
        "Where pos.companyid='" & WELSALIX3x.companyid & "' AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "' and pos.posuuid in (select pos_uuid from pos_uuid) " & strWherePublic & " order by pos.transdate desc"
            ' The command text is rewritten by t_my_select before it is executed.
            objCmd.CommandText = ixlavel.tsql_mysql.t_my_select(objCmd.CommandText)

            ' There are 29 columns, and later rows are lined up by comma count. For example, grand
            ' is column 16, cost 18, nett 19 and paid amt 20.
            Dim contentMsgMain As String = "No,Receipt No,No,Receipt No,Opened by,insert by,Date,Customer name,item,description,category,qty,price,discount,Service By,grand,extra disc,cost,nett,paid amt,payment_type,card type,4 digit,void,tax_amt,Srvc Charge Amt,pickup date,warranty date,service date" & vbCrLf

            Dim objReader1 As SqlClient.SqlDataReader = objCmd.ExecuteReader
            Dim iCount As Integer = 0
            Dim iDtlCount As Integer = 0

            Dim iAmount As Decimal
            Dim cTotal As Decimal = New Decimal(0)
            Dim otaxAmount As String
            Dim schAmount As String

            If strFile <> "" Then
                objWriter.WriteLine(contentMsgMain)
            End If

            Do While objReader1.Read
                iCount = iCount + 1
                'Write first row.
                otaxAmount = objReader1("otax_amount").ToString
                ' Percentage-type tax and service charges get a % suffix so they can be told apart
                ' from fixed amounts.
                If objReader1("otax_type").ToString = "Percentage" Then
                    otaxAmount = otaxAmount & "%"
                End If
                schAmount = objReader1("s_charge_amount").ToString
                If objReader1("s_charge_type").ToString = "Percentage" Or objReader1("s_charge_type").ToString = "Inclusive Percent" Then
                    schAmount = schAmount & "%"
                End If

                ' Grand is the amount plus the extra discount, and nett is the amount alone.
                ' Example: amount 90 and extra discount 10 give grand 100 and nett 90. Val turns
                ' an empty or null value into 0.
                iAmount = CType(Val(objReader1("amount").ToString) + Val(objReader1("extradiscount").ToString), Decimal)
                Dim cAmount = New Decimal(Val(objReader1("amount").ToString))
                ' Receipt number goes in column 2, grand in 16, extra discount in 17, nett in 19,
                ' void in 24, then tax, service charge and the three dates.
                contentMsgMain = iCount.ToString & "," & objReader1("transno").ToString & ",,,,,,,,,,,,,," & iAmount.ToString & "," & objReader1("extradiscount").ToString & ",," & cAmount.ToString & ",,,,," & objReader1("void").ToString & "," & otaxAmount & "," & schAmount & "," & objReader1("pickup_date").ToString & "," & objReader1("warranty_date").ToString & "," & objReader1("service_date").ToString

                'Detect If void
                If objReader1("void").ToString <> "1" Then
                    cTotal = cTotal + cAmount
                End If
                If strFile <> "" Then
                    objWriter.WriteLine(contentMsgMain)
                End If
                objCmd1.Parameters.Clear()
                objCmd1.Parameters.AddWithValue("@posuuid", objReader1("posuuid").ToString)
                objCmd1.CommandText = "Select paidamount, payment_type_name, card_type, cc_no From pos_payment_hist pos where posuuid = @posuuid;"
                Dim objReader2 As SqlClient.SqlDataReader = objCmd1.ExecuteReader
                Do While objReader2.Read
                    ' Nineteen leading commas put the paid amount in column 20, followed by
                    ' payment type, card type and card digits.
                    contentMsgMain = ",,,,,,,,,,,,,,,,,,," & objReader2("paidamount").ToString & "," & objReader2("payment_type_name").ToString & "," & objReader2("card_type").ToString & "," & objReader2("cc_no").ToString
                    If strFile <> "" Then
                        objWriter.WriteLine(contentMsgMain)
                    End If
                Loop
                objReader2.Close()

                ' Uses the @posuuid parameter already set above. The left joins mean a receipt
                ' with no detail lines still yields one item row with blank item fields.
                objCmd1.CommandText = "Select a.posuuid,b.posdetailuuid, a.transno, a.personid,a.insertby, a.transdate, " & _
                " (CASE a.custname WHEN '' THEN customer.comname ELSE a.custname END) as comname, i.itemcode," & _
                "ic.category,b.itemqty, b.price, b.discount, " & _
                " b.itemcost, i.itemdesc From pos a " & _
                "Left Join posdetail b On a.posuuid = b.posuuid " & _
                "Left Join  inventoryitem i On b.itemuuid = i.itemuuid  " &
                "Left Join itemcategory ic On ic.categoryuuid = i.categoryuuid  " &
                "Left Join customer On a.customeruuid = customer.customeruuid  " &
                "Where a.posuuid = @posuuid"
                objReader2 = objCmd1.ExecuteReader
                'fill in service by
                Do While objReader2.Read
                    Dim serviceBy As String = ""
                    objCmd2.Parameters.Clear()
                    objCmd2.Parameters.AddWithValue("@posdtluuid", objReader2("posdetailuuid").ToString)
                    ' Rows whose offline value is 3 are left out, and the remaining usernames are
                    ' joined with "/", for example userA/userB.
                    objCmd2.CommandText = "Select username from doc_service_by dob left join admin a on a.adminuuid = dob.adminuuid where posdtluuid = @posdtluuid and (dob.offline is null or dob.offline <> 3);"
                    Dim objReader4 As SqlClient.SqlDataReader = objCmd2.ExecuteReader
                    Do While objReader4.Read
                        If serviceBy = "" Then
                            serviceBy = objReader4("username")
                        Else
                            serviceBy = serviceBy + "/" + objReader4("username")
                        End If
                    Loop
                    objReader4.Close()

                    iDtlCount = iDtlCount + 1
                    ' Item rows start in column 3 with a per-receipt line number. Opened-by and
                    ' insert-by IDs are turned into user codes; a personid that is not numeric
                    ' throws and ends the export through the Catch block.
                    contentMsgMain = ",," + iDtlCount.ToString + "," + objReader2("transno").ToString + "," + WELSALIX3x.getAdminUserCodeFromAdminID(CType(objReader2("personid").ToString, Integer)) + "," + WELSALIX3x.getAdminUserCodeFromAdminID(CType(objReader2("insertby").ToString, Integer)) + "," + objReader2("transdate").ToString + "," + objReader2("comname").ToString + "," + objReader2("itemcode").ToString + "," + objReader2("itemdesc").ToString + "," + objReader2("category").ToString + "," + objReader2("itemqty").ToString + "," + objReader2("price").ToString + "," + objReader2("discount").ToString + "," + serviceBy + ",,,"
                    ' The cost column is filled only for users who hold the cost permission.
                    If WELSALIX3x.getPermission(WELSALIX3x.perm_Cost) = False Then
                        contentMsgMain = contentMsgMain & ""
                    Else
                        contentMsgMain = contentMsgMain & objReader2("itemcost").ToString
                    End If
                    If strFile <> "" Then
                        objWriter.WriteLine(contentMsgMain)
                    End If
                Loop

                ' Line numbering starts again for each summary row.
                iDtlCount = 0
                objReader2.Close()
            Loop
            objReader1.Close()


            'last row for total
            contentMsgMain = ",,,,,,,,,,,,,,,,,Total," & cTotal.ToString
            objCmd.Connection.Close()
            objCmd1.Connection.Close()
            objCmd2.Connection.Close()

            If strFile <> "" Then
                objWriter.WriteLine(contentMsgMain)
                objWriter.Close()
                MsgBox("Data exported to " & strFile)
                ' Opens the saved file with the program that Windows associates with .csv files.
                System.Diagnostics.Process.Start(strFile)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            objCmd.Connection.Close()
            objCmd1.Connection.Close()
            objCmd2.Connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Prints the item slip for the first selected receipt in the grid. With no selection the
    ''' lookup throws, the empty Catch leaves posuuid blank, and nothing is printed.
    ''' </summary>
    Private Sub PrintItem()
        Dim posuuid As String = ""
        Try
            posuuid = CType(frmReceipt3x.gvReceipt.GetRowCellValue(frmReceipt3x.gvReceipt.GetSelectedRows(0), "posuuid"), String)
        Catch ex As Exception
        End Try
        If posuuid = "" Then Exit Sub
        ' Only ItemDetails and TransInfo are set; any other content fields keep their defaults.
        Dim content1 As clsReportPrinter3x.receiptContent
        content1.ItemDetails = True
        content1.TransInfo = True
        runningReceipt3x.printItem(posuuid, content1, WELSALIXAdmin3x.varItemPrinterSetting)
    End Sub

    Private Sub Profit()
        ' The profit report covers the current month, from its first day to the first day of the
        ' next month. AddMonths makes the twelfth month roll over to month one of the next year.
        frmReportOption.loadReport(frmReportOption.reportName.Profit, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(+1).Year, Now.AddMonths(+1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub
End Class
