''' <summary>
''' Shows a contact's prepaid credit transactions for a chosen time range, lets the user add, deduct
''' or reset the credit, and prints the history. loadPrepaidHistory rebuilds the grid through
''' layoutPrepaidHistory, then fills it from cust_credit_trans and works out a running balance for
''' each row from the current balance. The add, deduct and clear handlers write through
''' clsContact3x.adjustCredit, then reload the grid and the balance label. The transtype field
''' carries the transaction type between handlers: btnClearCredit sets RESET before triggering
''' btnDeduct, which keeps it and clears it afterwards. currentContact must be set before the form
''' loads, since every query and balance lookup uses it.
''' </summary>
Public Class frmContactPrepaidHistory3x
    ''' <summary>
    ''' Customer uuid whose credit is shown and adjusted; when it is empty, loadPrepaidHistory
    ''' leaves the grid with headers only.
    ''' </summary>
    Public currentContact As String = ""
    ''' <summary>
    ''' Transaction type passed to adjustCredit; btnClearCredit sets it to RESET so that btnDeduct
    ''' records its deduction as a reset rather than ADJUST.
    ''' </summary>
    Public transtype As String = ""
    Private Sub frmContactPrepaidHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        dtpFrom.CustomFormat = "dd MMM yyyy HH:mm:ss"
        dtpto.CustomFormat = "dd MMM yyyy HH:mm:ss"
        ' The default range is the whole of today, from 00:00:00 to 23:59:59, and the query treats
        ' both ends as inclusive.
        dtpFrom.Value = CDate(DateTime.Now.ToString("dd MMM yyyy 00:00:00"))
        dtpto.Value = CDate(DateTime.Now.ToString("dd MMM yyyy 23:59:59"))

        chkPrepaidCreditResetAutoPrint.Checked = WELSALIXAdmin3x.varPrepaidCreditResetAutoPrint
        loadPrepaidHistory(currentContact)
        lblInfo.Text = "Current balance: " & contact_dll.getMemberCreditBalance(currentContact)
        txtAmount.Text = ""
    End Sub
    Private Sub layoutPrepaidHistory()
        ' Clearing the columns also drops every row, so each load starts from an empty grid; the
        ' selection loops read the transtype column by the name given here.
        dgwPrepaidHistory.Columns.Clear()
        dgwPrepaidHistory.Rows.Clear()

        dgwPrepaidHistory.Columns.Add("Time", "Time")
        dgwPrepaidHistory.Columns("Time").Width = 150
        dgwPrepaidHistory.Columns("Time").ReadOnly = True

        dgwPrepaidHistory.Columns.Add("Item", "Item")
        dgwPrepaidHistory.Columns("Item").Width = 150
        dgwPrepaidHistory.Columns("Item").ReadOnly = True

        dgwPrepaidHistory.Columns.Add("Value", "Value")
        dgwPrepaidHistory.Columns("Value").Width = 60
        dgwPrepaidHistory.Columns("Value").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgwPrepaidHistory.Columns("Value").ReadOnly = True

        dgwPrepaidHistory.Columns.Add("transtype", "Transaction type")
        dgwPrepaidHistory.Columns("transtype").Width = 80
        dgwPrepaidHistory.Columns("transtype").ReadOnly = True

        dgwPrepaidHistory.Columns.Add("adjustby", "Adjust By")
        dgwPrepaidHistory.Columns("adjustby").Width = 80
        dgwPrepaidHistory.Columns("adjustby").ReadOnly = True

        dgwPrepaidHistory.Columns.Add("bal", "Balance")
        dgwPrepaidHistory.Columns("bal").Width = 80
        dgwPrepaidHistory.Columns("bal").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgwPrepaidHistory.Columns("bal").ReadOnly = True

        dgwPrepaidHistory.Columns.Add("remark", "Remark")
        dgwPrepaidHistory.Columns("remark").Width = 200
        dgwPrepaidHistory.Columns("remark").ReadOnly = True

    End Sub
    Private Sub loadPrepaidHistory(ByVal customeruuid As String)
        layoutPrepaidHistory()
        ' With no contact, no query runs and the grid stays empty.
        If customeruuid <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "select cct.credit, i.itemcode, cct.insertdate, cct.transtype, " & _
                "COALESCE(username,'System') as adjustby, cct.remark " & _
                "from cust_credit_trans cct " & _
                "left join pos p on p.posuuid = cct.transactionuuid " & _
                "left join inventoryitem i on i.itemuuid = cct.itemuuid " & _
                "left join admin a on a.adminuuid = cct.giver_uuid where cct.companyid = @companyid and cct.customeruuid = " & _
                "@customeruuid and insertdate >= @datefrom and insertdate <= " & _
                "@dateto order by cct.insertdate desc;"
            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
            ' Dates are sent as text with second precision, and both bounds are inclusive, so a
            ' row stamped exactly 23:59:59 is listed.
            cmd.Parameters.AddWithValue("@datefrom", dtpFrom.Value.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@dateto", dtpto.Value.ToString("yyyy-MM-dd HH:mm:ss"))

            Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
            Dim creditResult As Double = 0
            Dim intItemControl As Integer = 0
            ' Starts from the live balance, which already includes any transactions after the end
            ' of the range.
            creditResult = contact_dll.getMemberCreditBalance(currentContact)
            'get current time
            Dim dtCurrent As DateTime = DateTime.Now
            ' When the range ends in the past, credits after it are subtracted to give the balance
            ' at the end of the range; for example, a balance of 100 with 30 credited later gives
            ' 70. COALESCE makes the sum 0 when there are no later rows.
            If dtCurrent > dtpto.Value Then
                'Redo Prepaid amount
                Dim credit_cmd As SqlClient.SqlCommand = getCmd()
                credit_cmd.Connection.Open()
                credit_cmd.CommandText = "select COALESCE(sum(cct.credit),0) from cust_credit_trans cct " & _
                    "left join pos p on p.posuuid = cct.transactionuuid " & _
                    "left join inventoryitem i on i.itemuuid = cct.itemuuid where cct.companyid = @companyid and cct.customeruuid = " & _
                    "@customeruuid and insertdate > @dateto "
                credit_cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                credit_cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
                credit_cmd.Parameters.AddWithValue("@dateto", dtpto.Value.ToString("yyyy-MM-dd HH:mm:ss"))
                creditResult = creditResult - credit_cmd.ExecuteScalar()
                credit_cmd.Connection.Close()
            End If
            Dim creditResult_old As Double = creditResult
            Dim lstResult_old As New ArrayList

            ' Rows arrive newest first, so each row shows the balance just after that row: the
            ' first row shows creditResult, and each later row shows creditResult minus the
            ' credits of all newer rows. For example, an ending balance of 100 with credits 20
            ' then -5 shows 100 and 80.
            Do While dr.Read
                creditResult_old = creditResult_old - dr("credit")
                lstResult_old.Add(creditResult_old.ToString("0.00"))
                Dim drObj As String() = {dr("insertdate").ToString, dr("itemcode").ToString, _
                        Val(dr("credit")).ToString("0.00"), dr("transtype").ToString, dr("adjustby").ToString, _
                             If(intItemControl <> 0, lstResult_old(intItemControl - 1), creditResult.ToString("0.00")), dr("remark").ToString}
                dgwPrepaidHistory.Rows.Add(drObj)
                intItemControl += 1
            Loop
            dr.Close()
            cmd.Connection.Close()
        End If
    End Sub
    Private Sub btnAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAll.Click
        'set amt
        txtAmount.Text = contact_dll.getMemberCreditBalance(currentContact).ToString
    End Sub
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim custID As String = currentContact
        ' Val reads the leading number and gives 0 for text, which then exits below; the sign is
        ' dropped, so both -15 and 15 add 15.
        Dim amt As Double = Val(txtAmount.Text)
        If amt < 0 Then amt = amt * -1
        If amt <= 0 Then Exit Sub
        transtype = "ADJUST"
        If txtRemark.Text = "" Then
            txtRemark.Text = "Manual Adjust"
        End If
        Dim cust As New clsContact3x
        ' The adjustment is written first, then the grid and label are reloaded so they include
        ' the new entry.
        cust.adjustCredit(amt, custID, Me.transtype, txtRemark.Text)
        transtype = ""
        layoutPrepaidHistory()
        loadPrepaidHistory(custID)
        txtRemark.Text = ""
        lblInfo.Text = "Current balance: " & contact_dll.getMemberCreditBalance(currentContact)
    End Sub
    Private Sub btnDeduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeduct.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim custID As String = currentContact
        Dim amt As Double = Val(txtAmount.Text)
        ' A RESET set by btnClearCredit survives this line; a direct click records ADJUST.
        If transtype <> "RESET" Then transtype = "ADJUST"
        ' A positive entry is turned negative. Zero or a negative entry does nothing and clears
        ' transtype, so a negative balance handed over by btnClearCredit is not reset.
        If amt > 0 Then
            amt = amt * -1
        ElseIf amt <= 0 Then
            transtype = ""
            Exit Sub
        End If
        If txtRemark.Text = "" Then
            txtRemark.Text = "Manual Adjust"
        End If
        Dim cust As New clsContact3x
        cust.adjustCredit(amt, custID, Me.transtype, txtRemark.Text)
        transtype = ""
        layoutPrepaidHistory()
        loadPrepaidHistory(currentContact)
        txtRemark.Text = ""
        lblInfo.Text = "Current balance: " & contact_dll.getMemberCreditBalance(currentContact)
    End Sub

    Private Sub btnClearCredit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearCredit.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' Fills the amount with the full balance, so that deducting it brings the balance to zero.
        txtAmount.Text = contact_dll.getMemberCreditBalance(currentContact).ToString
        transtype = "RESET"
        If CDbl(txtAmount.Text) <> 0 Then
            If txtRemark.Text = "" Then
                txtRemark.Text = "Manual Reset Prepaid Credits"
            End If
            ' Runs btnDeduct's handler synchronously, which adjusts and reloads the grid before
            ' the selection below.
            btnDeduct.PerformClick()
            If WELSALIXAdmin3x.varPrepaidCreditResetAutoPrint Then
                ' Selects rows from the top down and stops before the next older RESET row. The
                ' print therefore covers the top row, normally the new reset, plus the
                ' transactions back to the previous reset within the shown range.
                For i As Integer = 0 To dgwPrepaidHistory.RowCount - 1
                    If i > 0 And dgwPrepaidHistory("transtype", i).Value = "RESET" Then Exit For
                    dgwPrepaidHistory.Rows(i).Selected = True
                Next
                btnPrintSelected.PerformClick()
            End If
        End If

    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' Prints every grid row; the report text is built from the grid itself, so it follows the
        ' currently shown range.
        If dgwPrepaidHistory.RowCount > 0 Then
            Dim r As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
            Dim data As String
            data = reportprinter_dll.preparePrepaidHistory(ixlavel.clsReportPrinter.rptType_selection.contact_prepaid_history _
                            , Me.dgwPrepaidHistory, currentContact, "Prepaid Credit")
            frmiSMSEmail_widget.selectedContact = currentContact
            r.g_dataToPrint = data
            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
            frmReportPreview.g_dataToPrint = data
            frmReportPreview.g_dataToPrint = r.g_dataToPrint
            frmReportPreview.right_align_csv = r.right_align_csv
            frmReportPreview.prtPreview.Document = r.printDoc
            ' The preview is prepared on r.printDoc, which was just made the preview form's
            ' document, before the dialog shows it.
            r.print_preview()
            frmReportPreview.ShowDialog()
        End If
    End Sub

    Private Sub btnPrintSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintSelected.Click
        ' Prints only the selected rows, and does nothing when no row is selected.
        If dgwPrepaidHistory.RowCount > 0 And dgwPrepaidHistory.SelectedRows.Count > 0 Then
            Dim r As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
            Dim data As String
            data = reportprinter_dll.prepareSelectedPrepaidHistory(ixlavel.clsReportPrinter.rptType_selection.contact_prepaid_history_selected _
                            , Me.dgwPrepaidHistory, currentContact)
            frmiSMSEmail_widget.selectedContact = currentContact
            r.g_dataToPrint = data
            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
            frmReportPreview.g_dataToPrint = data
            frmReportPreview.g_dataToPrint = r.g_dataToPrint
            frmReportPreview.right_align_csv = r.right_align_csv
            frmReportPreview.prtPreview.Document = r.printDoc
            r.print_preview()
            frmReportPreview.ShowDialog()
        End If
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Reloads with the chosen range; the balance label is left as is, since the current
        ' balance does not depend on the range.
        loadPrepaidHistory(currentContact)
    End Sub

    Private Sub chkPrepaidCreditResetAutoPrint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrepaidCreditResetAutoPrint.CheckedChanged
        ' Saves the setting at once; this also fires during Load when the stored value differs
        ' from the checkbox's initial state.
        WELSALIXAdmin3x.varPrepaidCreditResetAutoPrint = chkPrepaidCreditResetAutoPrint.Checked
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The same selection as the auto-print after a reset, back to the previous RESET row, but
        ' without printing.
        For i As Integer = 0 To dgwPrepaidHistory.RowCount - 1
            If i > 0 And dgwPrepaidHistory("transtype", i).Value = "RESET" Then Exit For
            dgwPrepaidHistory.Rows(i).Selected = True
        Next
    End Sub
End Class
