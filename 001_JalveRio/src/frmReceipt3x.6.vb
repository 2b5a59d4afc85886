' Handlers for the receipt list's context menu, acting on the first selected row of gvReceipt:
' voiding a receipt, previewing it in 80 mm, A4 or split-pay layouts, showing payment history,
' opening it, and resizing the panels. Voiding is the longest path. It checks several blocking
' rules, then asks a series of confirmations, then updates the pos and pos_ext rows through one
' SqlCommand. It then hands off to runningReceipt3x, pettycash3x_dll, the locker class and, when
' the accounting module is on, the general ledger. Finally btnSearch reloads the grid. Most values
' are read again from the selected grid row at each step, so the selection must not change while
' the handler runs.
Imports System.Data.SqlClient
Imports JalveRio.modGlobals
Imports ixlavel.WelsalixOnline

Partial Public Class frmReceipt3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Voids the selected receipt. Any check or dialog that fails returns before anything is
    ''' written. Nothing is written until the receipt is confirmed not already void and has a
    ''' non-empty posuuid; after that the order is: database update, then item returns, then credit,
    ''' point and petty-cash handling, then lockers, ledgers and printing.
    ''' </summary>
    Private Sub VoidReceiptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VoidReceiptToolStripMenuItem.Click
        ' When expired is set, the handler warns and exits before any other check or prompt.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' A True result from checkReceiptPosted ends the void with no further prompt.
        If checkReceiptPosted() Then Exit Sub

        ' A limit of zero or less turns the age check off. With a limit of 3 days, a receipt dated
        ' 5 days ago gives dayDiff 5 > 3 and is blocked; one dated exactly 3 days ago still
        ' passes.
        If WELSALIXAdmin3x.varBlockVoidReceiptAfterDays > 0 Then
            Dim dayDiff As Integer = DateDiff(DateInterval.Day, CDate(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("date")), Date.Now)
            If dayDiff > WELSALIXAdmin3x.varBlockVoidReceiptAfterDays Then
                Dim frmMsg2 As New frmTopMsgBox
                frmMsg2.showMsg("Receipt cannot be voided after " & WELSALIXAdmin3x.varBlockVoidReceiptAfterDays.ToString & " day(s).", True, "Ok", True, "", False, "", False, 1300, False, True)
                Exit Sub
            End If
        End If

        ' First yes/no prompt; clicked = 1 means Button1 ("No") was pressed, the same convention
        ' used by every frmTopMsgBox below.
        Dim frmMsg1 As New frmTopMsgBox
        frmMsg1.Label1.Text = "Are you sure you want to void this receipt?"
        frmMsg1.Label1.Visible = True
        frmMsg1.Button1.Visible = True
        frmMsg1.Button1.Text = "No"
        frmMsg1.Button2.Visible = True
        frmMsg1.Button2.Text = "Yes"
        frmMsg1.Timer_autooff.Interval = 1500
        frmMsg1.Timer_autooff.Enabled = False
        frmMsg1.ShowDialog()
        If frmMsg1.clicked = 1 Then Exit Sub

        Dim transno As String = ""
        ' Reading transno can throw, for example when the row has no such column; transno then
        ' stays empty and the next line exits.
        Try
            transno = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("transno")
        Catch ex As Exception

        End Try
        If transno = "" Then Exit Sub

        Dim checkUsingSerial As Boolean = inventory3x_cls.isUsingSerial(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid"))
        ' Serial-tracked receipts are blocked only while the serial or voucher permission is on;
        ' without either, they can be voided.
        If checkUsingSerial And (WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online) Or WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online)) Then
            clsTopMostMessageBox.Show("", "Receipt with serial or voucher is not void-able.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' checkUsingCredit is kept for later: it skips the refund prompt and chooses the
        ' credit-refund branch after the update.
        Dim checkUsingCredit As Boolean = inventory3x_cls.isPaidWithPrepaidCredit(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid"))
        If checkUsingCredit And Not WELSALIXAdmin3x.varAllowVoidReceiptPaidWithPrepaidCredit Then
            clsTopMostMessageBox.Show("", "Receipt paid with prepaid credit is not void-able.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' checkUsingRedemption likewise picks the point-refund branch later, but only when
        ' checkUsingCredit is False.
        Dim checkUsingRedemption As Boolean = inventory3x_cls.isPaidWithRedemption(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid"))
        If checkUsingRedemption And Not WELSALIXAdmin3x.varAllowVoidReceiptPaidWithRedeemPoint Then
            clsTopMostMessageBox.Show("", "Receipt paid with redemption is not void-able.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim selPasswd As Boolean = False
        ' Authorisation at the configured void level; a refusal exits silently.
        selPasswd = pos_cls.getPermissionByAdminIDLevel(WELSALIX3x.perm_Void_Receipt, WELSALIXAdmin3x.varVoidReceiptAuthLevel, "")
        If Not selPasswd Then
            Exit Sub
        End If

        '' ask return all goods or not
        Dim frmMsg As New frmTopMsgBox
        ' frmMsg is read again after the update: clicked = 2 is the only value that triggers the
        ' item return. Forcing clicked to 1 here means voids never return goods while the
        ' permission is set.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_return_item_when_voiding) Then
            frmMsg.clicked = 1
        Else
            frmMsg.Label1.Text = "Does the customer return all goods?"
            frmMsg.Label1.Visible = True
            frmMsg.Button1.Visible = True
            frmMsg.Button1.Text = "No"
            frmMsg.Button2.Visible = True
            frmMsg.Button2.Text = "Yes"
            frmMsg.Button2.Select()
            frmMsg.ShowDialog()
            ' Answering Yes needs a second Yes. Answering No on the reconfirmation cancels the
            ' whole void, not just the return, while a first answer of No continues without
            ' returning goods.
            If frmMsg.clicked = 2 Then
                ''ask again
                Dim frmMsg2 As New frmTopMsgBox
                frmMsg2.Label1.Text = "Please reconfirm that customer return all goods."
                frmMsg2.Label1.Visible = True
                frmMsg2.Button1.Visible = True
                frmMsg2.Button1.Text = "No"
                frmMsg2.Button2.Visible = True
                frmMsg2.Button2.Text = "Yes"
                frmMsg2.Button2.Select()
                frmMsg2.ShowDialog()
                If frmMsg2.clicked = 1 Then
                    Exit Sub
                End If
            End If
        End If

        ' Last confirmation, showing transno so the user can check which receipt is affected.
        Dim frmMsg0 As New frmTopMsgBox
        frmMsg0.Label1.Text = "Please confirm voiding this receipt (" & transno & ")?"
        frmMsg0.Label1.Visible = True
        frmMsg0.Button1.Visible = True
        frmMsg0.Button1.Text = "No"
        frmMsg0.Button2.Visible = True
        frmMsg0.Button2.Text = "Yes"
        frmMsg0.ShowDialog()
        If frmMsg0.clicked = 1 Then Exit Sub

        Dim refund As MsgBoxResult = 0
        Dim refundPettyCash As Boolean = False
        ' refund is forced to No when refunds are disabled or the receipt was paid with prepaid
        ' credit. Otherwise the user chooses, and the petty-cash checkbox starts checked.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_refund_when_voiding) Then
            refund = MsgBoxResult.No
        Else
            If checkUsingCredit Then
                refund = MsgBoxResult.No
            Else
                Dim frmMsgRef As New frmTopMsgBox
                frmMsgRef.Label1.Visible = True
                frmMsgRef.Button2.Text = "Yes"
                frmMsgRef.Button2.Visible = True
                frmMsgRef.Button2.Select()
                frmMsgRef.Button1.Text = "No"
                frmMsgRef.Button1.Visible = True
                frmMsgRef.chkBox1.Text = "Deduct from petty cash"
                frmMsgRef.chkBox1.Checked = True
                frmMsgRef.chkBox1.Visible = True
                frmMsgRef.Label1.Text = "Do you want to refund for the customer (" & transno & ")?" ' Must Text at last
                frmMsgRef.ShowDialog()
                If frmMsgRef.clicked = 2 Then
                    refund = MsgBoxResult.Yes
                    refundPettyCash = frmMsgRef.chkBox1.Checked
                Else
                    refund = MsgBoxResult.No
                End If
            End If
        End If

        ' The void flag is only checked here, after all prompts, so a receipt already void is
        ' rejected only at this point.
        Dim void As String = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("void")
        If void = "1" Then
            MsgBox("Receipt status void, change is not allowed")
            Exit Sub
        End If

        Dim posuuid As String = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid")
        If posuuid = "" Then Exit Sub

        ' The same cmd and its parameters are reused for every statement in this handler,
        ' including the ledger query further down, so @posuuid must be added before the first
        ' statement runs.
        Dim cmd As SqlCommand = getCmd()
        Dim amount As String = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("amount")
        Dim pos_payment As String = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("pos_payment")

        cmd.Connection.Open()

        Dim tmpSQL As String = ""

        ' tmpSQL is appended after the fixed SET list of the UPDATE, so it must begin with a
        ' comma.
        If refund = MsgBoxResult.Yes Then
            tmpSQL = tmpSQL & " , refund = '1' "
        Else
            tmpSQL = tmpSQL & " , refund = '0' "
        End If
        Dim void_reason As String = ""

        ' TopMost is dropped so the InputBox can appear above this form, then restored from the
        ' saved setting. Cancelling the InputBox returns an empty string, which is stored as the
        ' reason.
        TopMost = False
        void_reason = InputBox("Please input void reason.", "Void Reason", "", , )
        TopMost = WELSALIXAdmin3x.varTopMost

        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        cmd.Parameters.AddWithValue("@void_reason", void_reason)
        cmd.Parameters.AddWithValue("@adminuuid", WELSALIX3x.currentAdminUUID)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        ' voiddate is written as local time in yyyy-MM-dd HH:mm:ss text, and offline = 2 and
        ' posted_mall = '0' are set together with the void flag.
        cmd.CommandText = "UPDATE pos SET void='1', voiddate = '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', [status] = 'Void', void_reason = @void_reason, posted_mall = '0', offline=2 " & tmpSQL & " where posuuid=@posuuid"

        ' The text passes through ixlavel.tsql_mysql.t_my_insert before being executed.
        cmd.CommandText = ixlavel.tsql_mysql.t_my_insert(cmd.CommandText)

        cmd.ExecuteNonQuery()

        ' If the count query throws, count_pos_ext stays 0 and an insert is attempted. An existing
        ' pos_ext row gets offline '2', while a new one is created with offline '1'.
        cmd.CommandText = "select count(posuuid) from pos_ext where posuuid = @posuuid;"
        Dim count_pos_ext As Integer = 0
        Try
            count_pos_ext = Val(cmd.ExecuteScalar())
        Catch ex As Exception

        End Try
        If count_pos_ext > 0 Then
            cmd.CommandText = "update pos_ext set adminuuid = @adminuuid, offline = '2' where posuuid = @posuuid;"
        Else
            cmd.CommandText = "insert into pos_ext(companyid, posuuid, adminuuid, offline) values(@companyid, @posuuid, @adminuuid, '1');"
        End If
        cmd.ExecuteNonQuery()
        ' The connection is closed before the helper calls below; the accounting section opens it
        ' again.
        cmd.Connection.Close()

        '' deduct redeem point
        runningReceipt3x.deductVoidedReceiptRedeemPoint(posuuid, "Deduct From Voided Receipt")
        ' The cached row is marked void so the grid shows the new state before btnSearch reloads
        ' it; the redeem-point deduction above runs for every void, whatever the payment type.
        receiptDT.Rows(gvReceipt.GetSelectedRows(0))("void") = "1"

        ' Goods are returned only after two Yes answers. The total calculation is then stopped and
        ' started again through abort_cal_ttl_t and start_cal_ttl_t.
        If frmMsg.clicked = 2 Then
            runningReceipt3x.return_all_item(posuuid, Date.MinValue, "")
            runningReceipt3x.updateReceiptVoidReturn(posuuid, "1")
            Call abort_cal_ttl_t()
            Call start_cal_ttl_t()
        End If

        ' Exactly one of three branches runs: prepaid credit, then redemption, then everything
        ' else. The action setting is matched as exact text; any value other than the two listed
        ' asks the user.
        If checkUsingCredit Then
            ''Refund Credits Here
            If WELSALIXAdmin3x.varActionAfterVoidPrepaidReceipt = "Automatically refund credit" Then
                runningReceipt3x.refundVoidedReceiptPrepaidCredit(posuuid)
            ElseIf WELSALIXAdmin3x.varActionAfterVoidPrepaidReceipt = "No credit refunded" Then
            Else
                Dim refundCredit As MsgBoxResult = MsgBox("Refund credits?", vbYesNo, "Confirmation")
                If refundCredit = MsgBoxResult.Yes Then
                    runningReceipt3x.refundVoidedReceiptPrepaidCredit(posuuid)
                End If
            End If
        ElseIf checkUsingRedemption Then

            ' Point refunds are booked to the admin held in frmPassword3x.verified_admin, resolved
            ' to an ID and then to a UUID.
            Dim adminId As String = WELSALIX3x.getAdminIDFromAdminUsercode(frmPassword3x.verified_admin)
            Dim adminUUID As String = WELSALIX3x.getAdminUUID(adminId)

            If WELSALIXAdmin3x.varActionAfterVoidRedeemReceipt = "Automatically refund credit" Then
                runningReceipt3x.refundVoidedReceiptredeemPoint(posuuid, adminUUID)
            ElseIf WELSALIXAdmin3x.varActionAfterVoidRedeemReceipt = "No Point refunded" Then
            Else
                Dim refundCredit As MsgBoxResult = MsgBox("Refund point?", vbYesNo, "Confirmation")
                If refundCredit = MsgBoxResult.Yes Then
                    runningReceipt3x.refundVoidedReceiptredeemPoint(posuuid, adminUUID)
                End If
            End If
        Else
            ''deduct prepaid credit
            runningReceipt3x.deductVoidedReceiptPrepaidCredit(posuuid)

            '' refund pettycash here as varRefundPettyCash
            If (refund = MsgBoxResult.Yes And refundPettyCash) Then
                ' Petty cash pays out the smaller of amount and pos_payment. For example, amount
                ' 50 and payment 80 pays out 50, while amount 50 and payment 30 pays out 30. A
                ' zero or negative payment pays out nothing.
                If Val(pos_payment) >= Val(amount) Then
                    pettycash3x_dll.insertPettyCashOutGLedger(amount, "Void (" & transno & ")", posuuid, "", "", "")
                ElseIf Val(pos_payment) < Val(amount) And Val(pos_payment) > 0 Then
                    pettycash3x_dll.insertPettyCashOutGLedger(pos_payment, "Void (" & transno & ")", posuuid, "", "", "")
                End If
            End If

            ' The petty-cash display is refreshed only in this third branch, the only one that can
            ' change petty cash.
            pos_cls.updatePettyCashDisplay()
        End If

        ' Locker entries for the receipt are removed for every void that reaches this point.
        Dim locker As New clsContactLocker3x(generalImgPath)
        locker.removeLockerVoidReceipt(posuuid, transno, WELSALIX3x.currentAdminUUID)

        ' Ledger clean-up runs only when the accounting module flag equals 1, and it reopens the
        ' shared cmd with its existing parameters.
        If SN3x.getModule("accounting") = 1 Then

            cmd.Connection.Open()

            ''Delete Ledgers
            Dim accounting3x_cls As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
            Dim _settle_petty_cash_accuuid As String = pettycash3x_dll.getDefaultPettyCashAccuuid("")
            Dim _refund_petty_cash_accuuid As String = pettycash3x_dll.getDefaultPettyCashOutAccuuid("")

            Dim _customer_deposit_accuuid As String = WELSALIX3x.getConfigPara("POS_CR_GLUUID")

            cmd.Parameters.AddWithValue("@settle_accuuid", _settle_petty_cash_accuuid)
            cmd.Parameters.AddWithValue("@refund_accuuid", _refund_petty_cash_accuuid)

            ' Ledger rows for the receipt are deleted except the POS cash entries and anything on
            ' the default petty-cash settle or refund accounts, so the petty-cash payout just
            ' recorded is kept.
            Dim gl_sql As String = "select gluuid from generalledger where refuuid = @posuuid and 
convert(nvarchar(50), description) != 'Cash Out from P.O.S - Cash Return' and 
convert(nvarchar(50), description) != 'Receive from P.O.S' and (glaccuuid != @settle_accuuid and glaccuuid != @refund_accuuid);"
            gl_sql = ixlavel.tsql_mysql.t_my_select(gl_sql)

            cmd.CommandText = gl_sql
            Dim adr As SqlDataReader = cmd.ExecuteReader
            While adr.Read
                accounting3x_cls.delGeneralLedger(adr("gluuid").ToString)
            End While
            adr.Close()

            cmd.Connection.Close()
        End If

        ' Both print steps are optional settings: a kitchen item reprint and a printout of the
        ' voided receipt.
        If WELSALIXAdmin3x.varPrintKitchenAfterVoid Then
            Dim report As New clsReportPrinter3x(WELSALIXAdmin3x.varItemPrinterSetting)
            report.prepareFullKitchenItemString(WELSALIXAdmin3x.varItemPrinterSetting, posuuid, 0, 0)
        End If
        If WELSALIXAdmin3x.varPrintVoidedReceipt Then
            runningReceipt3x.printReceipt(posuuid, Nothing)
        End If

        ' Reloads the list so the grid matches the database after the void.
        btnSearch.PerformClick()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Previews the selected receipt in the 80 mm layout with every content section turned on,
    ''' whatever the logo setting.
    ''' </summary>
    Private Sub MmPreviewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MmPreviewToolStripMenuItem.Click
        If gvReceipt.SelectedRowsCount > 0 Then
            Dim contentSetting As clsReportPrinter3x.receiptContent
            contentSetting = New clsReportPrinter3x.receiptContent
            contentSetting.Logo = True
            contentSetting.Header = True
            contentSetting.TransInfo = True
            contentSetting.ItemDetails = True
            contentSetting.PaymentInfo = True
            contentSetting.Footer = True
            Dim report As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
            Dim g_dataToPrint As String = ""
            g_dataToPrint = report.prepareReceipt80Layout(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid"), contentSetting, False, WELSALIXAdmin3x.varLimitReceiptReprint)
            ' The text "Custom Layout" signals that a designed report file should be used. That
            ' report is loaded from the configured path and filtered to this posuuid, and the
            ' posuuid is passed through qualifySQL.
            If g_dataToPrint = "Custom Layout" Then
                Dim r80 As New clsReportDB
                Dim report2 As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayout80, True)
                r80.setReportDataSource(report2, " and p.posuuid = '" & qualifySQL(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid").ToString) & "'", "", Nothing, "")
                Dim rp80 = New DevExpress.XtraReports.UI.ReportPrintTool(report2)
                rp80.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
            Else
                ' The plain-text path shares the frmReportPreview instance: its printer, text,
                ' posuuid and print document are set before showing it.
                report.g_dataToPrint = g_dataToPrint
                frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
                frmReportPreview.g_dataToPrint = report.g_dataToPrint
                frmReportPreview.posuuid = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid")
                frmReportPreview.prtPreview.Document = report.printDoc
                report.print_preview()
                frmReportPreview.ShowDialog()
                ' posuuid is cleared after the dialog closes so later uses of the shared preview
                ' form do not carry this receipt.
                frmReportPreview.posuuid = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the 80 mm preview, using the A4 printer setting, the A4 layout builder and the
    ''' A4 custom layout file.
    ''' </summary>
    Private Sub A4PreviewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles A4PreviewToolStripMenuItem.Click
        If gvReceipt.SelectedRowsCount > 0 Then
            Dim report As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
            Dim g_dataToPrint As String = ""
            g_dataToPrint = report.prepareReceiptA4layout(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid"), False)
            If g_dataToPrint = "Custom Layout" Then
                Dim rA4 As New clsReportDB
                Dim report2 As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayoutA4, True)
                rA4.setReportDataSource(report2, " and p.posuuid = '" & qualifySQL(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid").ToString) & "'", "", Nothing, "")
                Dim rpA4 = New DevExpress.XtraReports.UI.ReportPrintTool(report2)
                rpA4.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
            Else
                report.g_dataToPrint = g_dataToPrint
                frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterA4Setting
                frmReportPreview.g_dataToPrint = report.g_dataToPrint
                frmReportPreview.posuuid = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid")
                frmReportPreview.prtPreview.Document = report.printDoc
                report.print_preview()
                frmReportPreview.ShowDialog()
                frmReportPreview.posuuid = ""
            End If
        End If
    End Sub

    Private Sub PaymentHistoryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PaymentHistoryToolStripMenuItem.Click
        If gvReceipt.SelectedRowsCount > 0 Then
            ' The payment-history form reads posuuid before it is shown, so it must be set first.
            frmPaymentHistory.posuuid = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid")
            frmPaymentHistory.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Making a payment and opening a receipt both go through openReceipt.
    ''' </summary>
    Private Sub MakePaymentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MakePaymentToolStripMenuItem.Click
        openReceipt()
    End Sub

    Private Sub OpenReceiptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenReceiptToolStripMenuItem.Click
        openReceipt()
    End Sub

    ''' <summary>
    ''' Split-pay preview. Unlike the 80 mm preview, the logo follows varUseLogo, and
    ''' frmReportPreview.posuuid is not set here.
    ''' </summary>
    Private Sub SplitPayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SplitPayToolStripMenuItem.Click
        If checkReceiptPosted() Then Exit Sub

        Dim contentSetting As clsReportPrinter3x.receiptContent
        contentSetting = New clsReportPrinter3x.receiptContent
        contentSetting.Logo = WELSALIXAdmin3x.varUseLogo
        contentSetting.Header = True
        contentSetting.TransInfo = True
        contentSetting.ItemDetails = True
        contentSetting.PaymentInfo = True
        contentSetting.Footer = True
        Dim report As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim curr_posuuid As String = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid")
        Dim g_dataToPrint As String = ""
        g_dataToPrint = report.prepareReceiptSplitPay(curr_posuuid, contentSetting, False)
        report.g_dataToPrint = g_dataToPrint
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = report.g_dataToPrint
        frmReportPreview.prtPreview.Document = report.printDoc
        report.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' The splitter distances are fixed on every resize. Assigning them can throw when the form is
    ''' too small for the value, and such errors are ignored.
    ''' </summary>
    Private Sub frmReceipt3x_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            SplitContainer1.SplitterDistance = 330
            SplitContainer2.SplitterDistance = 300
        Catch ex As Exception

        End Try
        Try
            Dim totalheight As Integer = SplitContainer2.Panel2.Height
            ' The lower panel is split two thirds to tabDtl and one third to gcPayHist. For a
            ' height of 600 that gives 400 and 200; for 500 the Double results 333.33 and 166.67
            ' round to 333 and 167.
            tabDtl.Height = totalheight * 2 / 3
            gcPayHist.Height = totalheight / 3
        Catch ex As Exception

        End Try
    End Sub

End Class
