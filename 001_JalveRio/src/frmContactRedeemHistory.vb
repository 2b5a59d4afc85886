' Shows a contact's redeem-point history between two chosen times, with the balance after each
' entry, and lets staff add, deduct, reset and print those points. The caller sets currentContact
' before the form loads. Load, each adjustment and the search button all rebuild the grid through
' layoutPrepaidHistory and refill it through loadPrepaidHistory, which reads the range from the
' date pickers. Adjustments go through clsContact3x.adjustRedeem, after which the history and the
' balance label are read again, so both show the stored values after each change. Reset reuses the
' deduct handler with the whole balance as the amount.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Public Class frmContactRedeemHistory
    ''' <summary>
    ''' Contact whose history is shown; an empty value leaves the grid with its headers but no rows.
    ''' </summary>
    Public currentContact As String = ""

    Private Sub frmContactPrepaidHistory_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        dtpFrom.CustomFormat = "dd MMM yyyy HH:mm:ss"
        dtpto.CustomFormat = "dd MMM yyyy HH:mm:ss"

        ' The pickers start on the whole current day, from midnight to 23:59:59, by formatting
        ' today's date with fixed times and parsing it back.
        dtpFrom.Value = CDate(Date.Now.ToString("dd MMM yyyy 00:00:00"))
        dtpto.Value = CDate(Date.Now.ToString("dd MMM yyyy 23:59:59"))
        layoutPrepaidHistory()
        loadPrepaidHistory(currentContact)
        lblInfo.Text = "Current balance: " & contact_dll.getMemberRedeemBalance(currentContact)
    End Sub

    Private Sub layoutPrepaidHistory()
        ' Clears both rows and columns, so calling it before each reload starts the grid from
        ' scratch instead of adding duplicate columns.
        dgwRedeemHistory.Columns.Clear()
        dgwRedeemHistory.Rows.Clear()

        dgwRedeemHistory.Columns.Add("Item", "Item")
        dgwRedeemHistory.Columns("Item").Width = 100
        dgwRedeemHistory.Columns("Item").ReadOnly = True

        dgwRedeemHistory.Columns.Add("Value", "Value")
        dgwRedeemHistory.Columns("Value").Width = 40
        dgwRedeemHistory.Columns("Value").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgwRedeemHistory.Columns("Value").ReadOnly = True


        dgwRedeemHistory.Columns.Add("Time", "Time")
        dgwRedeemHistory.Columns("Time").Width = 130
        dgwRedeemHistory.Columns("Time").ReadOnly = True

        dgwRedeemHistory.Columns.Add("transtype", "Transaction type")
        dgwRedeemHistory.Columns("transtype").Width = 80
        dgwRedeemHistory.Columns("transtype").ReadOnly = True
        ' Hidden column; the loader fills it with a dash for every row.
        dgwRedeemHistory.Columns("transtype").Visible = False

        dgwRedeemHistory.Columns.Add("adjustby", "Adjust By")
        dgwRedeemHistory.Columns("adjustby").Width = 80
        dgwRedeemHistory.Columns("adjustby").ReadOnly = True

        dgwRedeemHistory.Columns.Add("bal", "Balance")
        dgwRedeemHistory.Columns("bal").Width = 80
        dgwRedeemHistory.Columns("bal").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgwRedeemHistory.Columns("bal").ReadOnly = True

        dgwRedeemHistory.Columns.Add("remark", "Remark")
        dgwRedeemHistory.Columns("remark").Width = 200
        dgwRedeemHistory.Columns("remark").ReadOnly = True
    End Sub

    ''' <summary>
    ''' Fills the grid with history entries in the picker range, newest first, and works the Balance
    ''' column backwards from the contact's current balance, since each entry only stores the amount
    ''' it changed.
    ''' </summary>
    Private Sub loadPrepaidHistory(ByVal customeruuid As String)
        Dim cmd As SqlCommand
        Dim dtr As SqlDataReader
        Dim amount As Double
        Dim prevamount As Double
        Dim alreadyProcessed As New ArrayList
        Dim iRows As Integer
        Dim balanceNow As Double
        Dim newRow() As String

        layoutPrepaidHistory()
        ' Returns after the grid is rebuilt, so an empty contact shows an empty table.
        If customeruuid = "" Then Exit Sub

        cmd = getCmd()
        cmd.Connection.Open()

        With cmd
            .CommandText = "select ach.amount_given, i.itemcode, ach.date_obtain, " & _
                "COALESCE(username,'System') as adjustby, coalesce(ach.remark, '') as remark from " & _
                "affiliate_commission_history ach " & _
                "left join pos p on p.posuuid = ach.refuuid " & _
                "left join inventoryitem i on i.itemuuid = ach.itemuuid " & _
                "left join admin a on a.adminuuid = ach.giver_uuid " & _
                "where ach.companyid = @companyid" & _
                " and ach.receiver_uuid = @receiveruuid" & _
                " and date_obtain >= @datefrom" & _
                " and date_obtain <= @dateto" & _
                " order by ach.date_obtain desc;"
            ' A null company id is sent as an empty string rather than a null parameter.
            .Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            .Parameters.AddWithValue("@receiveruuid", customeruuid)
            ' Times are sent as text with seconds included, so an upper bound of 23:59:59 keeps
            ' entries from the last second of the day.
            .Parameters.AddWithValue("@datefrom", dtpFrom.Value.ToString("yyyy-MM-dd HH:mm:ss"))
            .Parameters.AddWithValue("@dateto", dtpto.Value.ToString("yyyy-MM-dd HH:mm:ss"))
        End With
        dtr = cmd.ExecuteReader

        prevamount = 0
        prevamount = CDbl(contact_dll.getMemberRedeemBalance(currentContact))
        ' When the range ends in the past, entries after it have already moved the balance, so
        ' their sum is taken off to get the balance at the end of the range; for example, a
        ' balance of 100 with 25 earned after the range gives 75.
        If Date.Now > dtpto.Value Then
            'minus the amount of adjustment records after the time range
            Dim cmd2 As SqlCommand
            cmd2 = getCmd()
            cmd2.Connection.Open()
            With cmd2
                .CommandText = "select COALESCE(sum(ach.amount_given),0) from affiliate_commission_history ach " & _
                    "left join pos p on p.posuuid = ach.refuuid " & _
                    "left join inventoryitem i on i.itemuuid = ach.itemuuid " & _
                    "where ach.companyid = @companyid" & _
                    " and ach.receiver_uuid = @receiveruuid" & _
                    " and date_obtain > @dateto "
                .Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                .Parameters.AddWithValue("@receiveruuid", customeruuid)
                .Parameters.AddWithValue("@dateto", dtpto.Value.ToString("yyyy-MM-dd HH:mm:ss"))
                ' COALESCE makes the sum 0 when there are no later entries, so the subtraction
                ' never sees a null.
                prevamount = prevamount - .ExecuteScalar
            End With
            cmd2.Connection.Close()
        End If
        balanceNow = prevamount
        iRows = 0
        ' Rows arrive newest first, and each row shows the balance just after it, which is the
        ' balance before the newer row. With 100 at range end and entries of 30 then 20, the first
        ' row shows 100.00 and stores 70.00, and the second shows 70.00 and stores 50.00.
        While dtr.Read
            balanceNow -= dtr.Item("amount_given")
            ' Kept as formatted text, indexed by row, so the next row can show it as its balance.
            alreadyProcessed.Add(balanceNow.ToString("0.00"))
            newRow = New String() {dtr.Item("itemcode").ToString, _
                                   Val(dtr.Item("amount_given")).ToString("0.00"), _
                                   dtr.Item("date_obtain").ToString, _
                                    "-", _
                                    dtr.Item("adjustby").ToString, _
                                    If(iRows <> 0, alreadyProcessed(iRows - 1), prevamount.ToString("0.00")), _
                                    dtr.Item("remark").ToString}
            dgwRedeemHistory.Rows.Add(newRow)
            iRows += 1
        End While
        dtr.Close()

        cmd.Connection.Close()
    End Sub

    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        ' Puts the whole current balance in the amount box, ready for a deduct.
        txtAmount.Text = contact_dll.getMemberRedeemBalance(currentContact).ToString
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim val_uuid As String
        Dim val_amount As Double
        val_uuid = currentContact
        ' Val reads the leading number and gives 0 for text it cannot read. The sign is then
        ' dropped, so Add only sends a zero or positive amount.
        val_amount = Val(txtAmount.Text)
        If val_amount < 0 Then val_amount = val_amount * -1
        ' The default remark is written into the box itself and cleared again after the reload.
        If txtRemark.Text = "" Then txtRemark.Text = "Manual Adjust"

        '''call ws to adjust value
        Dim clsData As New clsContact3x
        clsData.adjustRedeem(val_amount, val_uuid, txtRemark.Text)
        '''
        layoutPrepaidHistory()
        loadPrepaidHistory(val_uuid)
        txtRemark.Text = ""

        lblInfo.Text = "Current balance: " & contact_dll.getMemberRedeemBalance(currentContact)
    End Sub

    Private Sub btnDeduct_Click(sender As Object, e As EventArgs) Handles btnDeduct.Click
        Dim val_uuid As String
        Dim val_amount As Double
        val_uuid = currentContact
        val_amount = Val(txtAmount.Text)
        ' Flips the sign of the entered amount: 5 is sent as -5 and -5 as 5, while 0 stays 0.
        If val_amount > 0 Then
            val_amount = val_amount * -1
        ElseIf val_amount < 0 Then
            val_amount = (val_amount * -1) * 1
        End If
        If txtRemark.Text = "" Then txtRemark.Text = "Manual Adjust"

        '''call ws to adjust value
        Dim clsData As New clsContact3x
        clsData.adjustRedeem(val_amount, val_uuid, txtRemark.Text)
        '''

        layoutPrepaidHistory()
        loadPrepaidHistory(currentContact)
        txtRemark.Text = ""

        lblInfo.Text = "Current balance: " & contact_dll.getMemberRedeemBalance(currentContact)
    End Sub

    ''' <summary>
    ''' Sets the balance to zero by deducting the whole current balance. A negative balance such as
    ''' -10 becomes +10 through the deduct handler's sign flip, which also lands on zero.
    ''' </summary>
    Private Sub btnClearCredit_Click(sender As Object, e As EventArgs) Handles btnClearCredit.Click
        Dim newinputbox As New frmTopMsgBox
        newinputbox.Label1.Text = "Confirm reset contact redeem points to 0?" & vbCrLf & "Note: You may cancel if you wish to fill in some remarks."
        newinputbox.Label1.Visible = True
        newinputbox.Button1.Visible = True
        newinputbox.Button1.Text = "No"
        newinputbox.Button2.Visible = True
        newinputbox.Button2.Text = "Yes"
        newinputbox.Button2.Select()
        newinputbox.ShowDialog()
        ' clicked is 2 when the second button, labelled Yes, was pressed; any other close leaves
        ' the points untouched.
        If newinputbox.clicked = 2 Then
            txtAmount.Text = contact_dll.getMemberRedeemBalance(currentContact).ToString
            ' Set before the deduct runs, so the deduct handler keeps this remark, or one the user
            ' typed, instead of its own default.
            If txtRemark.Text = "" Then txtRemark.Text = "Manual Reset Redeem Points"
            btnDeduct.PerformClick()
        End If
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Dim oReportPrinter3x As clsReportPrinter3x
        Dim dataToPrint As String

        ' Nothing is printed for an empty grid.
        If dgwRedeemHistory.RowCount <= 0 Then Exit Sub

        oReportPrinter3x = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)

        ' The print text is built from the grid's current rows, so it matches the contact and
        ' range last loaded.
        dataToPrint = reportprinter_dll.preparePrepaidHistory(ixlavel.clsReportPrinter.rptType_selection.Redeem_history, dgwRedeemHistory, currentContact, "Redemption")
        oReportPrinter3x.g_dataToPrint = dataToPrint

        'report printing 
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = dataToPrint
        frmReportPreview.g_dataToPrint = oReportPrinter3x.g_dataToPrint
        ' The preview form gets the same text, alignment and document as the printer object, so
        ' the preview matches what that object prints.
        frmReportPreview.right_align_csv = oReportPrinter3x.right_align_csv
        frmReportPreview.prtPreview.Document = oReportPrinter3x.printDoc
        oReportPrinter3x.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' Reloads with whatever range the pickers now hold; the balance label is not refreshed
        ' here.
        loadPrepaidHistory(currentContact)
    End Sub
End Class
