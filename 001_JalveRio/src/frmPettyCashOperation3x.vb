' Records one petty cash movement into or out of the ledger, chosen by the caller through
' varOperationType ("cashin" or "cashout"). On load the form restores the print preference and
' fills a grid of active note presets for the current currency. Each activation reloads the in and
' out account lists and the custom types from the database. Entering note counts in the grid
' recomputes the amount box. Apply validates the inputs, posts the entry through pettycash3x_dll,
' can print a receipt for it, stores the non-zero note counts against the returned transaction id,
' then closes the form and refreshes the petty cash display. A close-shift or "Close Account" cash
' out first posts a balancing "Disparity" entry so the day's petty cash ends at zero.
Imports ixlavel

Public Class frmPettyCashOperation3x

    'public var
    Public varOperationType As String
    ''' <summary>
    ''' Set to True by the caller when the form opens for a close shift. It preselects "Close
    ''' Account" and makes a cash out zero the balance. Apply sets it back to False after a cash
    ''' out.
    ''' </summary>
    Public closeShift As String = False
    ''' <summary>
    ''' True while Activated rebinds the combos, so cboCustomType_SelectedIndexChanged ignores the
    ''' index changes caused by binding and defaulting.
    ''' </summary>
    Dim loading As Boolean = False

    ''' <summary>
    ''' Validates the form, posts the ledger entry for the current operation type and keeps its
    ''' transaction id. It then optionally prints a receipt, saves the note counts against that id,
    ''' closes the form and refreshes the petty cash display.
    ''' </summary>
    Private Sub btnApply_Click(sender As System.Object, e As System.EventArgs) Handles btnApply.Click
        Dim petty_cash_transaction_uuid As String = ""
        ' A combo with no selection gives Nothing, and in Visual Basic Nothing compares equal to
        ' an empty string, so an unselected account takes this branch.
        If cboPettyCash.SelectedValue = "" Then
            MsgBox("Please complete the petty cash in setting.")
            Me.Close()
        End If
        If cboCash.SelectedValue = "" Then
            MsgBox("Please complete the petty cash out setting.")
            Me.Close()
        End If

        If txtDescription.Text = "" Then
            MsgBox("Please enter the description ", MsgBoxStyle.Exclamation, "Enter desription")
            Exit Sub
        End If

        If cboCustomType.SelectedIndex = -1 Then
            MsgBox("Please select type of petty cash ", MsgBoxStyle.Exclamation, "Invalid Petty Cash Type")
            Exit Sub
        End If

        If varOperationType = "cashin" Then
            lblCashOps.Text = "Cash In"
            ' Val returns 0 for blank or non-numeric text, so an empty or unreadable amount is
            ' rejected along with zero and negative amounts.
            If Val(txtCashAmt.Text) <= 0 Then
                MsgBox("Please enter correct amount.")
                Exit Sub
            End If
            ' The picker value is sent in 24-hour yyyy-MM-dd HH:mm:ss form; for example 3:05:09 PM
            ' on the picker becomes 15:05:09.
            Dim locale_date As String = Me.dtpPettyCashFrom.Value.ToString("yyyy-MM-dd HH:mm:ss")
            ' The returned id drives both the receipt and savePettyCashNotes. If it is empty, no
            ' notes are stored.
            petty_cash_transaction_uuid = pettycash3x_dll.insertPettyCashInGLedger(txtCashAmt.Text, txtDescription.Text, "", locale_date, cboCustomType.Text, "")
            If chkPrintPettyCash.Checked = True Then
                ' Every receipt section is switched on, and the logo follows the admin setting.
                ' The printed text is built from the stored transaction, not from the form fields.
                Dim receiptInfo As New clsReportPrinter3x.receiptContent
                receiptInfo.Logo = WELSALIXAdmin3x.varUseLogo
                receiptInfo.Header = True
                receiptInfo.TransInfo = True
                receiptInfo.ItemDetails = True
                receiptInfo.PaymentInfo = True
                receiptInfo.Footer = True
                Dim print_oPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
                Dim dataToPrint As String = ""
                dataToPrint = reportprinter_dll.preparePettyCashInOut(petty_cash_transaction_uuid)
                print_oPrinter.g_dataToPrint = dataToPrint
                print_oPrinter.print()
            End If
        ElseIf varOperationType = "cashout" Then

            ' The confirmation appears only for a "Close Account" cash out, and only while the
            ' admin has not suppressed it.
            If WELSALIXAdmin3x.varNeverShowMsgZeroOutPettyCashCloseAccount = False AndAlso (cboCustomType.SelectedValue = "Close Account") Then

                Dim tst As New frmTopMsgBox()
                tst.Label1.Text = "Warning, this will zero out petty cash for the day." & vbCrLf & "Continue?"
                tst.Label1.Visible = True
                tst.Timer_autooff.Interval = 1500
                tst.Timer_autooff.Enabled = False
                tst.Button1.Text = "No"
                tst.Button1.Visible = True
                tst.Button2.Text = "Yes"
                tst.Button2.Visible = True
                tst.chkBox1.Visible = True
                tst.chkBox1.Text = "Do not show this message again"

                tst.ShowDialog()
                ' The suppress choice is saved straight away, whichever button was pressed.
                If tst.chkBox1.Checked = True Then
                    WELSALIXAdmin3x.varNeverShowMsgZeroOutPettyCashCloseAccount = True
                    WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
                End If
                ' A clicked value of 1 leaves Apply before anything is written, and the form stays
                ' open.
                If tst.clicked = 1 Then
                    Exit Sub
                End If

            End If

            lblCashOps.Text = "Cash Out" 'display Cash Out
            If Val(txtCashAmt.Text) <= 0 Then
                MsgBox("Please enter correct amount.")
                Exit Sub
            End If

            Dim locale_date As String = Me.dtpPettyCashFrom.Value.ToString("yyyy-MM-dd HH:mm:ss") 'use date input from user

            ' Positive when the picker is earlier than now. If it is more than
            ' varLateCloseShiftDiffMinutes back, the description gets a "(late) - " prefix. For
            ' example, with a 30-minute limit, a time 45 minutes ago counts as late.
            Dim dateDiff As TimeSpan = DateTime.Now - dtpPettyCashFrom.Value

            Dim islateShift As Boolean = False
            If dateDiff.TotalMinutes > WELSALIXAdmin3x.varLateCloseShiftDiffMinutes Then
                islateShift = True
            End If

            ' Zeroing runs for a close shift or when the custom type is "Close Account". The
            ' balancing entry is posted before the user's own cash out.
            If closeShift Or cboCustomType.SelectedValue = "Close Account" Then

                ' Formatting to "0.00" and converting back rounds the running total to two
                ' decimals before the difference is taken.
                Dim pettycashamt As Double = pettycash3x_dll.getTotalPettyCash("", "").ToString("0.00")

                Dim cashOut_amt As Double = Val(txtCashAmt.Text)
                ' With a total of 250.00 and a cash out of 200, remaining is 50, so 50 is cashed
                ' out as Disparity and the user's 200 then brings the total to 0. With a cash out
                ' of 300, remaining is -50, so 50 is cashed in first. When remaining is exactly 0,
                ' no extra entry is posted.
                Dim remaining_amount As Double = pettycashamt - cashOut_amt

                If remaining_amount > 0 Then
                    'cash out the remaining_amount
                    pettycash3x_dll.insertPettyCashOutGLedger(remaining_amount.ToString, "Remaining amount after close shift, automatically cashed out to zero out", "", locale_date, "Disparity", "")
                ElseIf remaining_amount < 0 Then
                    pettycash3x_dll.insertPettyCashInGLedger((remaining_amount * -1).ToString, "Extra amount was cashed out when close shift, automatically cashed in to zero out", "", locale_date, "Disparity", "")
                End If

            End If

            ' The user's own entry is posted last, and its id, not the Disparity entry's id, is
            ' used for the receipt and the notes.
            petty_cash_transaction_uuid = pettycash3x_dll.insertPettyCashOutGLedger(txtCashAmt.Text, If(islateShift, "(late) - ", Nothing) & txtDescription.Text, "", locale_date, cboCustomType.Text, "")
            If chkPrintPettyCash.Checked = True Then
                Dim receiptInfo As New clsReportPrinter3x.receiptContent
                receiptInfo.Logo = WELSALIXAdmin3x.varUseLogo
                receiptInfo.Header = True
                receiptInfo.TransInfo = True
                receiptInfo.ItemDetails = True
                receiptInfo.PaymentInfo = True
                receiptInfo.Footer = True
                Dim print_oPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
                Dim dataToPrint As String = ""
                dataToPrint = reportprinter_dll.preparePettyCashInOut(petty_cash_transaction_uuid)
                print_oPrinter.g_dataToPrint = dataToPrint
                print_oPrinter.print()


            End If
            If closeShift = True Then
                'to clear close shift
                closeShift = False
            End If
        End If
        ' Runs for both branches. For any other operation type the id stays empty, so
        ' savePettyCashNotes does nothing.
        savePettyCashNotes(petty_cash_transaction_uuid)

        ' Close raises FormClosed, which clears the text boxes and saves the print preference
        ' before the display refresh below.
        Me.Close()

        pos_cls.updatePettyCashDisplay()

    End Sub
    ''' <summary>
    ''' Runs on every activation, including the return from the confirmation or num pad dialogs.
    ''' Each run requeries the lists and resets the combo selections, then applies the defaults
    ''' again.
    ''' </summary>
    Private Sub frmPettyCashOperation_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        loading = True
        If varOperationType = "cashin" Then
            lblCashOps.Text = "Cash In"
        ElseIf varOperationType = "cashout" Then
            lblCashOps.Text = "Cash Out"
        End If

        Dim left_query As String = ""
        Dim select_name As String = ""
        select_name = "GLacc + ' - ' + accdesc"

        ' Reads the configuration rows whose key starts with TRANS_PTCASH_IN for this company and
        ' joins them to glacc by uuid. The query builds a "GLacc - accdesc" display text and
        ' passes through tsql_mysql.t_my_select before the adapter is made.
        left_query = "Select  " & select_name & " as pettycashacc,G.GLacc, G.accdesc, G.glaccuuid From configuration CON Left Join glacc G On CONVERT(NVARCHAR(50), CON.configuration_value) = G.glaccuuid WHERE configuration_key like 'TRANS_PTCASH_IN%' AND CON.companyid = '" & WELSALIX3x.companyid & "';"
        left_query = tsql_mysql.t_my_select(left_query)
        Dim cmdLeft As Object = getAdp(left_query)

        Dim right_query As String = "Select " & select_name & " as pettycashacc, G.GLacc, G.accdesc, G.glaccuuid From configuration CON Left Join glacc G On CONVERT(NVARCHAR(50), CON.configuration_value) = G.glaccuuid WHERE configuration_key like 'TRANS_PTCASH_OUT%' AND CON.companyid = '" & WELSALIX3x.companyid & "';"
        right_query = tsql_mysql.t_my_select(right_query)
        Dim cmdRight As Object = getAdp(right_query)

        Dim dtLeft As New DataTable
        cmdLeft.Fill(dtLeft)
        cboPettyCash.DataSource = dtLeft
        cboPettyCash.DisplayMember = "pettycashacc"
        cboPettyCash.ValueMember = "glaccuuid"
        ' Clears the first row that binding picks by itself, so only the defaults set further down
        ' choose an account.
        cboPettyCash.SelectedIndex = -1
        cboPettyCash.AutoCompleteSource = AutoCompleteSource.ListItems

        Dim dtRight As New DataTable
        cmdRight.Fill(dtRight)
        cboCash.DataSource = dtRight
        cboCash.DisplayMember = "pettycashacc"
        cboCash.ValueMember = "glaccuuid"
        cboCash.SelectedIndex = -1
        cboCash.AutoCompleteSource = AutoCompleteSource.ListItems

        Dim query As String = ""
        ' Loads custom types for the current label text ("Cash In" or "Cash Out"), leaving out
        ' rows marked offline '3'. The GROUP BY removes duplicate names.
        query = "select pc_custom_type_name from petty_cash_custom_type where company_id = '" & WELSALIX3x.companyid & "' and (offline != '3' or offline is null) and type ='" & lblCashOps.Text & "' group by pc_custom_type_name;"
        Dim cmd As Object = getAdp(query)
        Dim dt As New DataTable
        cmd.Fill(dt)
        cboCustomType.DataSource = dt
        cboCustomType.DisplayMember = "pc_custom_type_name"
        cboCustomType.ValueMember = "pc_custom_type_name"
        cboCustomType.SelectedIndex = -1

        cboCustomType.AutoCompleteSource = AutoCompleteSource.ListItems

        ' Set while loading is still True, so the warning label is not switched on by this
        ' preselection.
        If closeShift = True Then
            cboCustomType.SelectedValue = "Close Account"
        End If

        'set cashin accuuid as default
        Dim petty As New PettyCash(db_conn, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIX3x.currentBranchUUID, WELSALIX3x.branch_config, WELSALIXAdmin3x.varTerminalNo)

        ' A default account is applied only when the lookup returns a non-empty uuid. Otherwise
        ' the combo stays unselected and Apply rejects it.
        If petty.getDefaultPettyCashAccuuid("") <> "" Then
            cboPettyCash.SelectedValue = petty.getDefaultPettyCashAccuuid("")
        End If
        If petty.getDefaultPettyCashOutAccuuid("") <> "" Then
            cboCash.SelectedValue = petty.getDefaultPettyCashOutAccuuid("")
        End If

        loading = False
    End Sub

    ''' <summary>
    ''' Clears the inputs and saves the print checkbox as the admin's preference for next time.
    ''' </summary>
    Private Sub frmPettyCashOperation_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        txtCashAmt.Text = ""
        txtDescription.Text = ""

        WELSALIXAdmin3x.varPrintPettyCashInOut = chkPrintPettyCash.Checked
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
    End Sub

    Private Sub frmPettyCashOperation3x_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost
        If WELSALIXAdmin3x.varPrintPettyCashInOut = True Then
            chkPrintPettyCash.Checked = True
        Else
            chkPrintPettyCash.Checked = False
        End If

        ' When note counts are compulsory the amount cannot be typed, so the grid total from
        ' CellValueChanged is the only source of the amount.
        If WELSALIXAdmin3x.varForceUsePettyCashNotes = True Then
            txtCashAmt.ReadOnly = True
        Else
            txtCashAmt.ReadOnly = False
        End If

        dtpPettyCashFrom.CustomFormat = "dd MMM yyyy hh:mm:ss tt"
        ' Starts the picker at the current time.
        dtpPettyCashFrom.Value = Date.Now.ToString("dd MMM yyyy hh:mm:ss tt") 'set to today's date

        ' Without the date permission the picker is hidden and disabled, so entries always carry
        ' the time the form loaded.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_allow_set_cash_in_out_date) = False Then
            dtpPettyCashFrom.Enabled = False
            dtpPettyCashFrom.Visible = False
            lblDate.Visible = False
        End If

        populatePettyCashNotes()

        If closeShift = True Then
            cboCustomType.SelectedValue = "Close Account"
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the grid columns. Their order must match the array built in populatePettyCashNotes,
    ''' since rows are added by position.
    ''' </summary>
    Private Sub layoutPettyCashNotes()
        dgwPettyCashNotes.Rows.Clear()
        dgwPettyCashNotes.Columns.Clear()
        dgwPettyCashNotes.Columns.Add("petty_cash_notes_uuid", "petty_cash_notes_uuid")
        dgwPettyCashNotes.Columns("petty_cash_notes_uuid").Visible = False
        dgwPettyCashNotes.Columns.Add("petty_cash_notes_preset_uuid", "petty_cash_notes_preset_uuid")
        dgwPettyCashNotes.Columns("petty_cash_notes_preset_uuid").Visible = False
        dgwPettyCashNotes.Columns.Add("gluuid", "gluuid")
        dgwPettyCashNotes.Columns("gluuid").Visible = False
        dgwPettyCashNotes.Columns.Add("petty_cash_notes_preset_name", "Note")
        dgwPettyCashNotes.Columns("petty_cash_notes_preset_name").Width = 100
        dgwPettyCashNotes.Columns("petty_cash_notes_preset_name").ReadOnly = True
        dgwPettyCashNotes.Columns.Add("petty_cash_notes_preset_value", "petty_cash_notes_preset_value")
        dgwPettyCashNotes.Columns("petty_cash_notes_preset_value").Visible = False
        dgwPettyCashNotes.Columns.Add("code", "Currency")
        dgwPettyCashNotes.Columns("code").Width = 100
        dgwPettyCashNotes.Columns("code").ReadOnly = True
        dgwPettyCashNotes.Columns.Add("petty_cash_notes_count", "Count")
        dgwPettyCashNotes.Columns("petty_cash_notes_count").Width = 50

        ' The running total is shown only to users who pass this permission check.
        If WELSALIX3x.getPermission("201305311122") Then
            lblCurrentPettyCash.Visible = True
            lblCurrentPettyCash.Text = "Current Petty Cash Total: " & pettycash3x_dll.getTotalPettyCash("", "").ToString("0.00")
        Else
            lblCurrentPettyCash.Visible = False
        End If

    End Sub
    Private Sub populatePettyCashNotes()
        layoutPettyCashNotes()
        Dim sqlCmd As System.Data.SqlClient.SqlCommand = getCmd()
        sqlCmd.Connection.Open()
        ' Selects active presets with company_id '0' that are not marked offline '3' and match the
        ' current currency, ordered by face value.
        sqlCmd.CommandText = "select p.petty_cash_notes_preset_uuid, petty_cash_notes_preset_name, petty_cash_notes_preset_value, currencies_code from petty_cash_notes_preset p where p.company_id = '0' and (p.offline <> '3' or p.offline is null) and (petty_cash_notes_preset_active = '1') and currencies_code = @currencies_code order by petty_cash_notes_preset_value;"
        sqlCmd.Parameters.Clear()
        ' An unset currency is sent as an empty string, which matches no preset unless presets are
        ' stored with an empty code.
        sqlCmd.Parameters.AddWithValue("@currencies_code", If(WELSALIXAdmin3x.varCurrency, ""))
        Dim reader = sqlCmd.ExecuteReader
        While reader.Read
            ' Positions follow the layout columns: blank notes uuid, preset uuid, blank gluuid,
            ' name, value, currency, and a starting count of "0".
            Dim petty_cash_row() As String = {"", reader("petty_cash_notes_preset_uuid").ToString, "", reader("petty_cash_notes_preset_name").ToString, reader("petty_cash_notes_preset_value").ToString, reader("currencies_code").ToString, "0"}
            dgwPettyCashNotes.Rows.Add(petty_cash_row)
        End While
        reader.Close()

        sqlCmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Inserts one petty_cash_notes row, with a new Guid and offline '1', for each grid row whose
    ''' count is above zero. Every row is linked to the transaction id passed in.
    ''' </summary>
    Private Sub savePettyCashNotes(ByVal gluuid As String)
        If gluuid = "" Then 'do nothing if gluuid is blank
            Exit Sub
        End If

        Dim sqlCmd As System.Data.SqlClient.SqlCommand = getCmd()
        sqlCmd.Connection.Open()

        Dim cmdStr As String = ""

        For i As Integer = 0 To dgwPettyCashNotes.Rows.Count - 1
            ' Val reads blank or non-numeric counts as 0, so those rows are skipped.
            If Val(dgwPettyCashNotes.Item("petty_cash_notes_count", i).Value) > 0 Then
                Dim store_uuid As String = System.Guid.NewGuid.ToString()
                cmdStr = "insert into petty_cash_notes(petty_cash_notes_uuid, petty_cash_notes_preset_uuid, gluuid, company_id, petty_cash_notes_count, offline) values(@petty_cash_notes_uuid, @petty_cash_notes_preset_uuid, @gluuid, @company_id, @petty_cash_notes_count, '1');"
                sqlCmd.CommandText = cmdStr
                sqlCmd.Parameters.Clear()
                sqlCmd.Parameters.AddWithValue("@petty_cash_notes_uuid", store_uuid)
                sqlCmd.Parameters.AddWithValue("@petty_cash_notes_preset_uuid", Convert.ToString(dgwPettyCashNotes.Item("petty_cash_notes_preset_uuid", i).Value))
                sqlCmd.Parameters.AddWithValue("@gluuid", gluuid)
                sqlCmd.Parameters.AddWithValue("@company_id", If(WELSALIX3x.companyid, ""))
                sqlCmd.Parameters.AddWithValue("@petty_cash_notes_count", Convert.ToString(dgwPettyCashNotes.Item("petty_cash_notes_count", i).Value))
                sqlCmd.ExecuteNonQuery()

            End If
        Next

        sqlCmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Clicking a count cell blanks it, which also fires CellValueChanged and recalculates the
    ''' amount. The num pad is then shown modally, and a cell still empty afterwards is reset to
    ''' "0".
    ''' </summary>
    Private Sub dgwPettyCashNotes_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwPettyCashNotes.CellClick
        If dgwPettyCashNotes.Columns(e.ColumnIndex).Name = "petty_cash_notes_count" Then
            dgwPettyCashNotes.Item(dgwPettyCashNotes.CurrentCell.ColumnIndex, dgwPettyCashNotes.CurrentCell.RowIndex).Value = "" 'clear value
            frmNumPad.gbonumpad.Text = "Petty Cash"
            frmNumPad.ShowDialog()
            If dgwPettyCashNotes.Item(dgwPettyCashNotes.CurrentCell.ColumnIndex, dgwPettyCashNotes.CurrentCell.RowIndex).Value = "" Then
                dgwPettyCashNotes.Item(dgwPettyCashNotes.CurrentCell.ColumnIndex, dgwPettyCashNotes.CurrentCell.RowIndex).Value = "0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the amount as the sum of face value times count over all rows. For example, 20.00
    ''' × 3 plus 5.00 × 2 gives 70.00.
    ''' </summary>
    Private Sub dgwPettyCashNotes_CellValueChanged(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwPettyCashNotes.CellValueChanged
        Dim total_val As Double = 0

        For i As Integer = 0 To dgwPettyCashNotes.Rows.Count - 1
            total_val = total_val + (Val(dgwPettyCashNotes.Item("petty_cash_notes_preset_value", i).Value) * Val(dgwPettyCashNotes.Item("petty_cash_notes_count", i).Value))
        Next

        txtCashAmt.Text = total_val.ToString("0.00")
    End Sub

    Private Sub frmPettyCashOperation3x_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown

        ' Centres the form horizontally and places it a quarter of the way down. A 1920×1080
        ' working area and a 600×400 form give a location of (660, 170).
        Me.Location = New Point(Convert.ToInt32(Math.Floor(My.Computer.Screen.WorkingArea.Width - Me.Width) / 2), Convert.ToInt32(Math.Floor(My.Computer.Screen.WorkingArea.Height - Me.Height) / 4))
    End Sub

    Private Sub cboCustomType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboCustomType.SelectedIndexChanged
        ' Ignored during Activated rebinding. Otherwise the warning is shown only while "Close
        ' Account" is selected.
        If loading = False Then
            If cboCustomType.SelectedValue = "Close Account" Then
                lblWarning.Visible = True
                lblWarning.Text = "Warning, this will zero out petty cash for the day"
            Else
                lblWarning.Visible = False
                lblWarning.Text = ""
            End If
        End If
    End Sub
End Class
