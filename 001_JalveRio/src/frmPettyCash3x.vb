' Shows petty-cash general-ledger entries for a chosen time range in a DevExpress grid, and lets
' the user filter, export, print and record cash in or cash out. Load checks the licence, fills
' the custom-type and account combos, and writes warnings about default accounts that are not set
' or a total over the limit. It then applies permissions and sets the report-day range, which
' leads to a search. populatePettyCashGL builds the SQL from the filter controls, binds the rows
' to the grid and writes credits minus debits into txtCurrentSum, whose change notifies pos_cls.
' The cash-in and cash-out buttons open an operation dialog, then query again and recheck the
' limits, while clicking a "Close Account" row narrows the date pickers to the span that entry
' closes.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports ixlavel
Imports ixlavel.WelsalixOnline


Public Class frmPettyCash3x
    Private Sub frmPettyCash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Whether the form stays on top follows the admin setting, and the title gets the version
        ' name appended to it.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text + setVersionName(Me.Text)

        ' When dongle licensing is on and the check fails, the application is told to exit, and
        ' Exit Sub stops the rest of Load from running while it shuts down.
        If useDongle Then
            If Not SN3x.getRockey2Verified() Then
                clsTopMostMessageBox.Show("", "License error, please make sure your dongle is plugged in, application will now exit.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
                Exit Sub
            End If
        End If

        ' Both pickers show a 12-hour time with AM/PM, and the string values are converted to
        ' dates, covering midnight to 23:59 today; the cboReportDay handling further down replaces
        ' this range.
        dtpPettyCashFrom.CustomFormat = "dd MMM yyyy hh:mm tt"
        dtpPettyCashto.CustomFormat = "dd MMM yyyy hh:mm tt"
        dtpPettyCashFrom.Value = DateTime.Now.ToString("dd MMM yyyy 00:00")
        dtpPettyCashto.Value = DateTime.Now.ToString("dd MMM yyyy 23:59")

        Dim customTypeSQL As String = ""
        ' Lists each custom type name once for the company (GROUP BY removes duplicates) and
        ' leaves out rows whose offline flag is '3'.
        customTypeSQL = "select pc_custom_type_name from petty_cash_custom_type where company_id = '" & WELSALIX3x.companyid & "' and (offline != '3' or offline is null) group by pc_custom_type_name;"
        Dim custom_type_adp As Object = getAdp(customTypeSQL)
        Dim custom_type_catalogtable As New DataTable
        custom_type_adp.Fill(custom_type_catalogtable)
        ' insert blank row into datatable
        Dim custom_type_catalogrow As DataRow
        ' The blank first row plus SelectedIndex -1 leave the combo text empty, so
        ' populatePettyCashGL adds no custom_type condition until the user picks a type.
        custom_type_catalogrow = custom_type_catalogtable.NewRow()
        custom_type_catalogtable.Rows.InsertAt(custom_type_catalogrow, 0)

        cboCustomType.DataSource = custom_type_catalogtable
        cboCustomType.DisplayMember = "pc_custom_type_name"
        cboCustomType.ValueMember = "pc_custom_type_name"
        cboCustomType.SelectedIndex = -1
        cboCustomType.AutoCompleteSource = AutoCompleteSource.ListItems

        ' The running total and its label are shown only to users who hold the petty-cash total
        ' permission.
        If Not WELSALIX3x.getPermission(WELSALIX3x.perm_petty_cash_total) Then
            lblTotal.Visible = False
            txtCurrentSum.Visible = False
        Else
            lblTotal.Visible = True
            txtCurrentSum.Visible = True
        End If

        Dim pettyCashGLaccuuid As String
        Dim pettyCashOutAccuuid As String
        ' The warning label is cleared first because each check below appends its own message to
        ' it.
        lblWarning.Text = ""

        ' This instance is built from the current session values and is used here only to read the
        ' default cash-in and cash-out account uuids.
        Dim FRMpettycash3x_dll As New PettyCash(db_conn, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIX3x.currentBranchUUID, WELSALIX3x.branch_config, WELSALIXAdmin3x.varTerminalNo)
        pettyCashGLaccuuid = FRMpettycash3x_dll.getDefaultPettyCashAccuuid("")
        pettyCashOutAccuuid = FRMpettycash3x_dll.getDefaultPettyCashOutAccuuid("")

        ' An empty uuid means no default account is configured, and both checks can add a message.
        If pettyCashGLaccuuid = "" Then
            lblWarning.Text = "Petty cash default cash in account not set."
        End If
        If pettyCashOutAccuuid = "" Then
            lblWarning.Text = lblWarning.Text + vbNewLine + "Default cash out account not set."
        End If

        ' Each account combo is filled only when its default exists, and the default becomes the
        ' preselected value.
        If pettyCashGLaccuuid <> "" Then
            populatePettyCashAccuuidCbo(cboPettyCashAcc, pettyCashGLaccuuid, "IN")
        End If
        If pettyCashOutAccuuid <> "" Then
            populatePettyCashAccuuidCbo(cboCashOutAcc, pettyCashOutAccuuid, "OUT")
        End If

        'check petty cash exceed limit
        If WELSALIXAdmin3x.varPettyCashLimitEnable And WELSALIXAdmin3x.varPettyCashLimit > 0 Then
            ' Runs only when the limit is enabled and positive; for example, a total of 650
            ' against a limit of 500 produces "Please cash out 150.00".
            Dim totalPettyCash As Double = pettycash3x_dll.getTotalPettyCash("", "")
            If totalPettyCash > WELSALIXAdmin3x.varPettyCashLimit Then
                lblWarning.Text = lblWarning.Text + vbNewLine + "Petty cash amount(" + totalPettyCash.ToString("0.00") + ") is more than " + WELSALIXAdmin3x.varPettyCashLimit.ToString("0.00") + " limit. Please cash out " + (totalPettyCash - WELSALIXAdmin3x.varPettyCashLimit).ToString("0.00") + "."
            End If
        End If

        ' This permission locks searching, but the select-date permission block further down sets
        ' the date pickers' Enabled state again, so that later block decides the pickers' final
        ' state.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_petty_cash_search_button) Then
            btnSearch.Enabled = False
            dtpPettyCashFrom.Enabled = False
            dtpPettyCashto.Enabled = False
            txtPIC.Enabled = False
        End If

        ' When the combo already reads "Today", the handler is called directly so the day-start
        ' range is still applied. populatePettyCashGL is also called directly because btnSearch
        ' may have been disabled above, and PerformClick on a disabled button raises no Click.
        If cboReportDay.Text <> "Today" Then
            cboReportDay.Text = "Today"
            populatePettyCashGL()
        Else
            cboReportDay_SelectedIndexChanged(sender, e)
            populatePettyCashGL()
        End If

        ' In "Current Terminal Only" mode the account combos are locked, and populatePettyCashGL
        ' uses the default accounts instead of the combo selections in every mode except "View
        ' All".
        If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" Then
            cboPettyCashAcc.Enabled = False
            cboCashOutAcc.Enabled = False
        Else
            cboPettyCashAcc.Enabled = True
            cboCashOutAcc.Enabled = True
        End If


        ' Cash-in, cash-out and report buttons are each switched off by their own permission.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_cash_in) Then
            tsBtnCashIn.Enabled = False
        End If

        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_cash_out) Then
            tsBtnCashOut.Enabled = False
        End If

        If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_receipt_petty_cash_report) Then
            tsBtnReport.Enabled = False
        Else
            tsBtnReport.Enabled = True
        End If

        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_petty_cash_select_date) Then
            cboReportDay.Enabled = False
            dtpPettyCashFrom.Enabled = False
            dtpPettyCashto.Enabled = False
        Else
            cboReportDay.Enabled = True
            dtpPettyCashFrom.Enabled = True
            dtpPettyCashto.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Re-runs the grid query with whatever the filter controls currently hold.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        populatePettyCashGL()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole grid from the database on every call. It collects optional filters into
    ''' one condition string, reads the ledger rows with a data reader, and sums debits and credits
    ''' as it goes. At the end it binds the table and writes the net amount into txtCurrentSum.
    ''' </summary>
    Public Sub populatePettyCashGL()
        ' Construct datatable to fill data
        Dim gltable As DataTable = New DataTable()
        ' Column order must match the order of the string array built in the read loop, because
        ' Rows.Add with an array fills the columns by position.
        gltable.Columns.Add("no")
        gltable.Columns.Add("refdate")
        gltable.Columns.Add("description")
        gltable.Columns.Add("refno")
        gltable.Columns.Add("comname")
        gltable.Columns.Add("dr")
        gltable.Columns.Add("cr")
        gltable.Columns.Add("balance")
        gltable.Columns.Add("insertby")
        gltable.Columns.Add("custom_type")
        gltable.Columns.Add("gluuid")

        ' Construct SQL stmt to retrieve Petty cash and cache management data
        Dim objCommand As SqlClient.SqlCommand = getCmd()
        objCommand.Connection.Open()
        Dim objReader As SqlClient.SqlDataReader
        Dim sqlstmt_cond As String = ""
        Dim targetAdminid As String
        ' The P.I.C. text is a user code that is resolved to an admin id; "0" means it was not
        ' found, and then a message is shown and the search continues without any user filter.
        If txtPIC.Text <> "" Then
            targetAdminid = WELSALIX3x.getAdminIDFromAdminUsercode(txtPIC.Text)
            If (targetAdminid <> "0") Then
                sqlstmt_cond = " and gl.insertby = @insertby "
                objCommand.Parameters.AddWithValue("@insertby", targetAdminid)
            Else
                MsgBox("P.I.C not exists")
            End If
        End If

        If dtpPettyCashFrom.Text <> "" Then
            ' The from condition opens a parenthesis that the to condition closes. Seconds are
            ' forced to :00 and :59, so a to value of 23:59 includes everything up to 23:59:59.
            sqlstmt_cond += " and (gl.refdate>='" + dtpPettyCashFrom.Value.ToString("yyyy-MM-dd HH:mm:00") + "'"
        End If

        If dtpPettyCashto.Text <> "" Then
            sqlstmt_cond += " and gl.refdate<='" + dtpPettyCashto.Value.ToString("yyyy-MM-dd HH:mm:59") + "')"
        End If

        If cboCustomType.Text <> "" Then
            sqlstmt_cond += " and gl.custom_type = @custom_type"
            objCommand.Parameters.AddWithValue("@custom_type", cboCustomType.Text)
        End If

        If txtDesc.Text <> "" Then
            sqlstmt_cond += " and gl.description like @description"
            ' Wrapping the text in % makes this a substring match anywhere in the description.
            objCommand.Parameters.AddWithValue("@description", "%" & txtDesc.Text & "%")
        End If
        Dim cashin_glaccuuid As String = ""
        Dim cashout_glaccuuid As String = ""
        ' In "View All" mode the account filter comes from the two combos and is added only when
        ' both have a value, so a blank in either one shows entries from all ledger accounts.
        ' Otherwise both default accounts are always used.
        If WELSALIXAdmin3x.varTerminalClientServer = "View All" Then
            cashin_glaccuuid = cboPettyCashAcc.SelectedValue
            cashout_glaccuuid = cboCashOutAcc.SelectedValue
            If cashin_glaccuuid <> "" And cashout_glaccuuid <> "" Then
                sqlstmt_cond += " and (gl.glaccuuid='" & cashin_glaccuuid & "' or gl.glaccuuid='" & cashout_glaccuuid & "')"
            End If
        Else
            cashin_glaccuuid = pettycash3x_dll.getDefaultPettyCashAccuuid("")
            cashout_glaccuuid = pettycash3x_dll.getDefaultPettyCashOutAccuuid("")
            sqlstmt_cond += " and (gl.glaccuuid='" & cashin_glaccuuid & "' or gl.glaccuuid='" & cashout_glaccuuid & "')"
        End If

        Dim condition_query As String = ""
        ' The leading 0 is a placeholder column, and the left joins keep ledger rows that have no
        ' POS record, customer or admin, giving them an empty contact name and an empty username
        ' through coalesce.
        condition_query = "Select 0, gl.refdate, gl.description, gl.refno, c.comname, " & _
                "gl.dr, gl.cr, gl.balance, gl.insertby, gl.custom_type, gl.gluuid, coalesce(a.username, '') as username " & _
                "From generalledger gl " & _
                "left join pos p on p.posuuid = gl.refuuid " & _
                "left join customer c on c.customeruuid = p.customeruuid " & _
                "left join admin a on a.admin_id = gl.insertby " & _
                "where gl.companyid=" & WELSALIX3x.companyid & _
                "" & sqlstmt_cond & " order by gl.refdate asc"
        objCommand.CommandText = condition_query
        objReader = objCommand.ExecuteReader()
        Dim currentSum As Decimal = 0
        Dim totalDR As Decimal = 0
        Dim totalCR As Decimal = 0
        Dim ctrx As Integer = 0

        Dim datarow As String()
        ' The "no" column gets a 1-based counter, and the PIC column takes the joined username
        ' rather than the stored insertby id.
        While (objReader.Read())
            datarow = {CStr(ctrx + 1), objReader("refdate").ToString, objReader("description").ToString, objReader("refno").ToString, objReader("comname").ToString, _
                       objReader("dr").ToString, objReader("cr").ToString, objReader("balance").ToString, objReader("username").ToString, _
                       objReader("custom_type").ToString, objReader("gluuid").ToString}
            gltable.Rows.Add(datarow)
            ' Val reads an empty string (for example a NULL dr) as 0, so missing amounts add
            ' nothing to the totals.
            totalDR = totalDR + Val(objReader("dr").ToString)
            totalCR = totalCR + Val(objReader("cr").ToString)
            ctrx = ctrx + 1
        End While


        objReader.Close()
        objCommand.Connection.Close()

        ' The DataTable is bound fresh each time, and the column layout is applied again
        ' afterwards because rebinding regenerates the grid columns.
        gcPettyCash.DataSource = gltable
        gcPettyCash.RefreshDataSource()
        gvPettyCash.RefreshData()
        gvPettyCash.OptionsView.ShowAutoFilterRow = True
        layoutPettyCashGV()

        ' The net is cash in minus cash out; credits of 100 and 50 with a debit of 30 give 120.00.
        ' Changing the text raises TextChanged, which refreshes the POS petty-cash display.
        currentSum = totalCR - totalDR
        txtCurrentSum.Text = currentSum.ToString("0.00")
    End Sub

    ''' <summary>
    ''' The column keys here must match the names given to gltable in populatePettyCashGL, or the
    ''' lookups by name fail.
    ''' </summary>
    Private Sub layoutPettyCashGV()
        ' The counter column is hidden because the row indicator already draws row numbers through
        ' CustomDrawRowIndicator.
        gvPettyCash.Columns("no").Visible = False
        gvPettyCash.Columns("no").OptionsColumn.ShowInCustomizationForm = False

        gvPettyCash.Columns("refdate").Caption = "Date"
        gvPettyCash.Columns("refdate").Width = 130
        gvPettyCash.Columns("refdate").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvPettyCash.Columns("refdate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPettyCash.Columns("description").Caption = "Description"
        gvPettyCash.Columns("description").Width = 220
        gvPettyCash.Columns("description").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPettyCash.Columns("refno").Caption = "RefNo"
        gvPettyCash.Columns("refno").Width = 60
        gvPettyCash.Columns("refno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPettyCash.Columns("comname").Caption = "Contact"
        gvPettyCash.Columns("comname").Width = 60
        gvPettyCash.Columns("comname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' In this ledger dr is shown as Cash Out and cr as Cash In, matching the cr-minus-dr
        ' total.
        gvPettyCash.Columns("dr").Caption = "Cash Out"
        gvPettyCash.Columns("dr").Width = 70
        gvPettyCash.Columns("dr").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvPettyCash.Columns("dr").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPettyCash.Columns("dr").DisplayFormat.FormatString = "0.00"
        gvPettyCash.Columns("dr").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPettyCash.Columns("cr").Caption = "Cash In"
        gvPettyCash.Columns("cr").Width = 70
        gvPettyCash.Columns("cr").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvPettyCash.Columns("cr").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPettyCash.Columns("cr").DisplayFormat.FormatString = "0.00"
        gvPettyCash.Columns("cr").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPettyCash.Columns("balance").Caption = "Bal"
        gvPettyCash.Columns("balance").Width = 70
        gvPettyCash.Columns("balance").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvPettyCash.Columns("balance").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPettyCash.Columns("balance").DisplayFormat.FormatString = "0.00"
        gvPettyCash.Columns("balance").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPettyCash.Columns("insertby").Caption = "PIC"
        gvPettyCash.Columns("insertby").Width = 60
        gvPettyCash.Columns("insertby").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains


        gvPettyCash.Columns("custom_type").Caption = "Type"
        gvPettyCash.Columns("custom_type").Width = 70
        gvPettyCash.Columns("custom_type").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains


        ' gluuid stays in the data but is hidden, because btnViewNotes reads it from the selected
        ' row.
        gvPettyCash.Columns("gluuid").Visible = False
        gvPettyCash.Columns("gluuid").OptionsColumn.ShowInCustomizationForm = False
    End Sub

    ''' <summary>
    ''' Any change of the total, including the one populatePettyCashGL writes, updates the
    ''' petty-cash display in the POS class.
    ''' </summary>
    Private Sub txtCurrentSum_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCurrentSum.TextChanged
        pos_cls.updatePettyCashDisplay()
    End Sub

    ''' <summary>
    ''' Turns the report-day choice into a from/to range and then searches. The configured day-start
    ''' hour is converted to 24-hour form: 7 PM becomes 19, 12 PM stays 12, and AM hours are kept as
    ''' they are.
    ''' </summary>
    Private Sub cboReportDay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReportDay.SelectedIndexChanged
        Dim dayStartHours As String = WELSALIXAdmin3x.varDayStartHour.ToString("00")
        Dim dayStartMins As String = WELSALIXAdmin3x.varDayStartMin.ToString("00")
        If WELSALIXAdmin3x.varDayStartAMPM = "PM" And Not dayStartHours = "12" Then
            dayStartHours = (Val(dayStartHours) + 12).ToString
        End If
        Dim span As TimeSpan
        Dim currentDate As Date = Date.Today
        If cboReportDay.Text = "Today" Then
            dtpPettyCashFrom.Value = DateTime.Now.ToString("dd MMM yyyy 00:00:00")
            dtpPettyCashto.Value = DateTime.Now.ToString("dd MMM yyyy 23:59:59")

            ' With a forced day start, the day ends at the next day-start time and reaches back by
            ' varDayStartDuration hours. For example, with a start of 06:00, a duration of 24 and
            ' a current time of 08:30, the range runs from today 06:00 to tomorrow 06:00; at 05:00
            ' it runs from yesterday 06:00 to today 06:00.
            If WELSALIXAdmin3x.varForceDayStart Then

                ' The day moves forward once the current time is past the start time. The hour and
                ' minute strings are compared as numbers, so 06:00 exactly does not count as past.
                If DateTime.Now.Hour > dayStartHours Or (DateTime.Now.Hour = dayStartHours And DateTime.Now.Minute > dayStartMins) Then
                    span = New TimeSpan(24, 0, 0)
                    currentDate = currentDate.Add(span)
                End If

                span = New TimeSpan(dayStartHours, dayStartMins, 0)
                Dim currentDayStart As Date = currentDate.Add(span)

                span = New TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
                currentDate = currentDayStart.Subtract(span)

                dtpPettyCashFrom.Value = currentDate.ToString("dd MMM yyyy HH:mm")
                dtpPettyCashto.Value = currentDayStart.ToString("dd MMM yyyy HH:mm")
            End If
        ElseIf cboReportDay.Text = "Yesterday" Then
            ' Yesterday uses the same rule shifted back one day; at 08:30 with a 06:00 start the
            ' range is yesterday 06:00 to today 06:00.
            span = New TimeSpan(24, 0, 0)
            Dim currentDayYesterday As Date = currentDate.Subtract(span)
            dtpPettyCashFrom.Value = currentDayYesterday.ToString("dd MMM yyyy 00:00:00")
            dtpPettyCashto.Value = currentDayYesterday.ToString("dd MMM yyyy 23:59:59")

            If WELSALIXAdmin3x.varForceDayStart Then

                If DateTime.Now.Hour > dayStartHours Or (DateTime.Now.Hour = dayStartHours And DateTime.Now.Minute > dayStartMins) Then
                    span = New TimeSpan(24, 0, 0)
                    currentDayYesterday = currentDayYesterday.Add(span)
                End If

                span = New TimeSpan(dayStartHours, dayStartMins, 0)
                Dim currentDayStart As Date = currentDayYesterday.Add(span)

                span = New TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
                currentDayYesterday = currentDayStart.Subtract(span)

                dtpPettyCashFrom.Value = currentDayYesterday.ToString("dd MMM yyyy HH:mm")
                dtpPettyCashto.Value = currentDayStart.ToString("dd MMM yyyy HH:mm")
            End If
        ElseIf cboReportDay.Text <> "Custom" Then
            ' Any other choice except "Custom" keeps the current dates and replaces the time with
            ' the hour before the first "-". The first 12 characters of "dd MMM yyyy HH:mm" are
            ' the date plus a space, so a text such as "9-10" gives 09:00 to 09:59 on the existing
            ' dates. "Custom" leaves the pickers as they are.
            Dim datefrom As String = dtpPettyCashFrom.Value.ToString("dd MMM yyyy HH:mm")
            Dim dateto As String = dtpPettyCashto.Value.ToString("dd MMM yyyy HH:mm")

            Dim options As String() = cboReportDay.Text.Split("-"c)
            dtpPettyCashFrom.Value = datefrom.Substring(0, 12) & (options(0)).PadLeft(2, "0"c) + ":00"
            dtpPettyCashto.Value = dateto.Substring(0, 12) & (options(0)).PadLeft(2, "0"c) + ":59"
        End If
        ' The search runs from here on every change of the report day, provided the button is
        ' enabled.
        btnSearch.PerformClick()
    End Sub

    ''' <summary>
    ''' Fills an account combo from configuration keys that start with TRANS_PTCASH_IN or
    ''' TRANS_PTCASH_OUT for the current company and branch. Each key's stored uuid is joined to
    ''' glacc to show "code - description". A key with no matching account gets an empty uuid
    ''' through coalesce.
    ''' </summary>
    Public Sub populatePettyCashAccuuidCbo(ByRef pettyCbo As ComboBox, ByVal glaccuuid As String, ByVal INOUT As String)
        'glaccuuid as value, pettycashacc as display name
        Dim pettycashacc_catalogtable As New DataTable
        Dim pettycashacc_adp As SqlClient.SqlDataAdapter
        Dim pettycashacc_catalogrow As DataRow
        Dim sql As String = ""
        sql = "Select COALESCE(G.glaccuuid,'') as glaccuuid, GLacc + ' - ' + accdesc as pettycashacc " & _
                "From configuration CON " & _
                "Left Join glacc G On convert(nvarchar(40), CON.configuration_value) = G.glaccuuid " & _
                "WHERE configuration_key like 'TRANS_PTCASH_" & INOUT & "%' AND CON.companyid = '" & WELSALIX3x.companyid & "' and CON.branchuuid='" & WELSALIX3x.currentBranchUUID & "';"

        pettycashacc_adp = getAdp(sql)
        pettycashacc_adp.Fill(pettycashacc_catalogtable)
        ' insert blank row into datatable
        Dim dataA As String()
        ' The blank row's two values follow the two selected columns, glaccuuid then pettycashacc,
        ' so the user can clear the selection.
        dataA = {"", ""}
        pettycashacc_catalogrow = pettycashacc_catalogtable.NewRow()
        pettycashacc_catalogrow.ItemArray = dataA
        pettycashacc_catalogtable.Rows.InsertAt(pettycashacc_catalogrow, 0)

        pettyCbo.DataSource = pettycashacc_catalogtable
        pettyCbo.ValueMember = "glaccuuid"
        pettyCbo.DisplayMember = "pettycashacc"
        ' SelectedValue is set after DataSource and ValueMember so the lookup matches against the
        ' glaccuuid column.
        pettyCbo.SelectedValue = glaccuuid
    End Sub

    ''' <summary>
    ''' Opens notes only when a row is selected, passing the first selected row's gluuid, date and
    ''' description to the notes dialog.
    ''' </summary>
    Private Sub btnViewNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewNotes.Click
        If gvPettyCash.SelectedRowsCount > 0 Then
            frmPettyCashNotes.gluuid = gvPettyCash.GetDataRow(gvPettyCash.GetSelectedRows(0))("gluuid")
            frmPettyCashNotes.lblDate.Text = gvPettyCash.GetDataRow(gvPettyCash.GetSelectedRows(0))("refdate")
            frmPettyCashNotes.lblPettyCashDesc.Text = gvPettyCash.GetDataRow(gvPettyCash.GetSelectedRows(0))("description")
            frmPettyCashNotes.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Builds the preview from the date range and the custom type text only; the P.I.C. and
    ''' description filters play no part in it.
    ''' </summary>
    Private Sub tsBtnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnPreview.Click
        Dim prt As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim printoutStr As String = reportprinter_dll.preparePettyCashReportString(dtpPettyCashFrom.Value, dtpPettyCashto.Value, cboCustomType.Text)

        prt.g_dataToPrint = printoutStr
        ' The same right-alignment list is given to both the printer object and the preview form
        ' so they lay out columns the same way.
        prt.right_align_csv = "2,3,4,5,6"
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = prt.g_dataToPrint
        frmReportPreview.right_align_csv = prt.right_align_csv
        frmReportPreview.prtPreview.Document = prt.printDoc
        prt.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Rebuilds its own conditions independently of populatePettyCashGL and always uses the default
    ''' cash-in and cash-out accounts. The upper time bound here ends at :00 seconds of the chosen
    ''' minute.
    ''' </summary>
    Private Sub tsBtnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnExport.Click
        Dim sqlstmt_cond As String = ""
        If dtpPettyCashFrom.Text <> "" Then
            sqlstmt_cond = " and (gl.refdate>='" + dtpPettyCashFrom.Value.ToString("yyyy-MM-dd HH:mm:00") + "'"
        End If

        If dtpPettyCashto.Text <> "" Then
            sqlstmt_cond += " and gl.refdate<='" + dtpPettyCashto.Value.ToString("yyyy-MM-dd HH:mm:00") + "')"
        End If

        If cboCustomType.Text <> "" Then
            sqlstmt_cond += " and gl.custom_type = @custom_type"
        End If
        Dim objCommand As SqlClient.SqlCommand = getCmd()
        ' The parameter is always added, but the query refers to it only when a custom type is
        ' chosen.
        objCommand.Parameters.AddWithValue("@custom_type", cboCustomType.Text)
        Dim objStreamWriter As IO.StreamWriter = Nothing

        Try
            Dim FilePath As String = ""
            saveFileDlg.InitialDirectory = "c:\"
            saveFileDlg.Filter = "CSV files (*.csv)|*.CSV"
            saveFileDlg.FilterIndex = 2
            saveFileDlg.RestoreDirectory = True
            ' Cancelling the dialog leaves FilePath empty, and then the query still runs but
            ' nothing is written and no message is shown.
            If saveFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                FilePath = saveFileDlg.FileName
            End If

            If (FilePath <> "") Then
                objStreamWriter = New IO.StreamWriter(FilePath)
            End If
            objCommand.Connection.Open()
            objCommand.CommandText = "Select 0,gl.refdate,gl.description, gl.refno, gl.dr, gl.cr, COALESCE(gl.balance, 0) AS balance,gl.insertby , gl.custom_type " & _
                                     " From generalledger gl where gl.glaccuuid in('" & pettycash3x_dll.getDefaultPettyCashAccuuid("") & "','" & pettycash3x_dll.getDefaultPettyCashOutAccuuid("") & "') and gl.companyid=" & WELSALIX3x.companyid & sqlstmt_cond & " order by gl.refdate asc"

            ' The header order must match the field order of each data line below.
            Dim strOutput As String = "No,Date,Desc,Ref No,Debit,Credit,Balance,PIC,Custom Type"

            Dim objReader As SqlClient.SqlDataReader = objCommand.ExecuteReader()
            Dim ctrx As Integer = 0
            If FilePath <> "" Then objStreamWriter.WriteLine(strOutput)
            While (objReader.Read())
                ctrx = ctrx + 1
                ' Each field is wrapped in double quotes; dr and cr are written with two decimals,
                ' the insertby id becomes a user code through one lookup per row, and an empty
                ' custom type is written as " - ".
                strOutput = ctrx.ToString + ",""" + objReader("refdate").ToString + """,""" + _
                    objReader("description").ToString + """,""" + objReader("refno").ToString + """,""" + _
                    Val(objReader("dr")).ToString("0.00") + """,""" + Val(objReader("cr")).ToString("0.00") + """,""" + _
                     Val(objReader("balance")).ToString + """,""" + WELSALIX3x.getAdminUserCodeFromAdminID(objReader("insertby").ToString) + """,""" + _
                If(objReader("custom_type").ToString <> "", objReader("custom_type").ToString, " - ") + """"

                If FilePath <> "" Then
                    objStreamWriter.WriteLine(strOutput)
                End If
            End While
            objReader.Close()
            objCommand.Connection.Close()
            If (FilePath <> "") Then
                objStreamWriter.Close()
                MsgBox("Data exported to " & FilePath)
                ' After the writer is closed, the file is opened with the application Windows
                ' associates with .csv.
                Process.Start(FilePath)
            End If
        Catch ex As Exception
            ' On any error the message is shown and the connection is closed.
            MsgBox(ex.Message)
            objCommand.Connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Recording is refused while the online account may be expired. After the modal dialog closes,
    ''' the grid is queried again before the limit check so the new entry is counted.
    ''' </summary>
    Private Sub tsBtnCashIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnCashIn.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        frmPettyCashOperation3x.varOperationType = "cashin"
        frmPettyCashOperation3x.ShowDialog()
        populatePettyCashGL()
        pos_cls.checkPettyCashLimit()
    End Sub

    Private Sub tsBtnCashOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnCashOut.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' After cashing out, the grid is refreshed and the over-limit block is checked again. If
        ' the setting asks for it, the drawer is opened (or an empty receipt is printed when no
        ' cash drawer is configured) and an alert is logged naming the current user.
        frmPettyCashOperation3x.varOperationType = "cashout"
        frmPettyCashOperation3x.ShowDialog()
        populatePettyCashGL()
        pos_cls.checkPettyCashOverLimitBlockTransaction()
        If WELSALIXAdmin3x.varOpenDrawerWhenCashOut Then
            If WELSALIXAdmin3x.varCashDrawer Then
                cashDrawer3x_cls.open_cash_drawer()
            Else
                runningReceipt3x.printEmpty()
            End If
            alert_dll.insertAlert(WELSALIX3x.currentAdminUUID, "", "", "Drawer Opened After Cash Out: " & WELSALIX3x.getAdminUserCodeFromAdminID(WELSALIX3x.currentAdminID), clsAlert3x.alertType.De_info, WELSALIX3x.currentAdminUUID, "", 1, False)
        End If
    End Sub

    ''' <summary>
    ''' Opens the drawer through the POS class, subject to the same expiry check.
    ''' </summary>
    Private Sub tsBtnOpenDrw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnOpenDrw.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        pos_cls.pos_btnOpenDrawerClick()
    End Sub

    ''' <summary>
    ''' Users without the Setting permission must authenticate it in the password dialog first. Any
    ''' exception during this check is caught and ignored, after which the settings dialog still
    ''' opens.
    ''' </summary>
    Private Sub tsBtnSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSetting.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Try
            If Not WELSALIX3x.getPermission(WELSALIX3x.perm_Setting) Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_Setting
                frmPassword3x.ShowDialog()
                If Not frmPassword3x.permission_authenticated Then
                    Exit Sub
                End If
            End If

        Catch ex As Exception

        End Try

        frmPettyCashSetting3x.ShowDialog()
    End Sub

    Private Sub tsBtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Uses the report printer setting, not the receipt printer one, and passes the P.I.C. text and
    ''' the custom type's SelectedValue as filters.
    ''' </summary>
    Private Sub PettyCashReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PettyCashReportToolStripMenuItem.Click
        Dim prt As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim printoutStr As String = reportprinter_dll.prepareCustPettyCashReport(dtpPettyCashFrom.Value, dtpPettyCashto.Value, txtPIC.Text, cboCustomType.SelectedValue, clsReportPrinter.rptType_selection.RPT_PettyCashReport)
        prt.g_dataToPrint = printoutStr
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReportPrinterSetting
        frmReportPreview.g_dataToPrint = prt.g_dataToPrint
        frmReportPreview.prtPreview.Document = prt.printDoc
        prt.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Each report menu item opens the report options for its report id with a range from the first
    ''' of this month to the first of next month; in mid-March that is 1 March to 1 April.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem1.Click
        frmReportOption.loadReport(133, True, New Date(Now.Year, Now.Month, 1), New Date(Now.Year, Now.Month, 1).AddMonths(1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub PettyCashWeeklyReportsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PettyCashWeeklyReportsToolStripMenuItem.Click
        frmReportOption.loadReport(135, True, New Date(Now.Year, Now.Month, 1), New Date(Now.Year, Now.Month, 1).AddMonths(1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub PettyCashMonthlyReportsToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles PettyCashMonthlyReportsToolStripMenuItem1.Click
        frmReportOption.loadReport(134, True, New Date(Now.Year, Now.Month, 1), New Date(Now.Year, Now.Month, 1).AddMonths(1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub ZReportToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ZReportToolStripMenuItem.Click
        frmReportOption.loadReport(205, True, New Date(Now.Year, Now.Month, 1), New Date(Now.Year, Now.Month, 1).AddMonths(1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub CloseShiftSummaryReportToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CloseShiftSummaryReportToolStripMenuItem.Click
        frmReportOption.loadReport(19, True, New Date(Now.Year, Now.Month, 1), New Date(Now.Year, Now.Month, 1).AddMonths(1), "")
        frmReportOption.ShowDialog()
    End Sub

    ''' <summary>
    ''' The delete clears every row of petty_cash_cache with no company filter. The total is
    ''' requested only after the connection is closed, and its return value is not kept here.
    ''' </summary>
    Private Sub btnRefreshPettyCashCache_Click(sender As System.Object, e As System.EventArgs) Handles btnRefreshPettyCashCache.Click
        '1.clear offline database
        '2.recalc total petty cash
        ' Construct SQL stmt
        Dim sql As String
        Dim objCommand As SqlClient.SqlCommand = getCmd()
        objCommand.Connection.Open()
        sql = ""
        sql = "delete from petty_cash_cache;"
        objCommand.CommandText = sql
        objCommand.ExecuteNonQuery()
        objCommand.Connection.Close()
        pettycash3x_dll.getTotalPettyCash("", "")
    End Sub

    ''' <summary>
    ''' Draws 1-based numbers in the indicator for data rows only; negative handles, such as the
    ''' auto-filter row, keep their default display.
    ''' </summary>
    Private Sub gvPettyCash_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvPettyCash.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = CStr(e.RowHandle + 1)
        End If
    End Sub

    ''' <summary>
    ''' Clicking a "Close Account" entry sets the pickers to the period that entry closes: it ends
    ''' at the entry's date and starts one second after the previous boundary. The account condition
    ''' is built the same way as in populatePettyCashGL. Setting the pickers does not run a search.
    ''' </summary>
    Private Sub gvPettyCash_RowClick(sender As Object, e As RowClickEventArgs) Handles gvPettyCash.RowClick
        If e.RowHandle < 0 Then Exit Sub

        ' update prev row date if this is Close Account
        If gvPettyCash.GetDataRow(e.RowHandle)("custom_type") = "Close Account" Then
            Dim cashin_glaccuuid As String = ""
            Dim cashout_glaccuuid As String = ""
            Dim closeacc_cond As String = ""
            Dim startDate As Date

            If WELSALIXAdmin3x.varTerminalClientServer = "View All" Then
                cashin_glaccuuid = cboPettyCashAcc.SelectedValue
                cashout_glaccuuid = cboCashOutAcc.SelectedValue
                If cashin_glaccuuid <> "" And cashout_glaccuuid <> "" Then
                    closeacc_cond += " and (glaccuuid='" & cashin_glaccuuid & "' or glaccuuid='" & cashout_glaccuuid & "')"
                End If
            Else
                cashin_glaccuuid = pettycash3x_dll.getDefaultPettyCashAccuuid("")
                cashout_glaccuuid = pettycash3x_dll.getDefaultPettyCashOutAccuuid("")

                closeacc_cond += " and (glaccuuid='" & cashin_glaccuuid & "' or glaccuuid='" & cashout_glaccuuid & "')"
            End If

            ' When a row sits above the clicked one in the grid's current order, its date plus one
            ' second becomes the start; if row 2 reads 10:15:00, the start becomes 10:15:01.
            If gvPettyCash.RowCount > 1 And e.RowHandle - 1 > -1 Then
                Date.TryParse(gvPettyCash.GetDataRow(e.RowHandle - 1)("refdate").ToString, startDate)
                startDate = startDate.AddSeconds(1)
                dtpPettyCashFrom.Value = startDate
            Else
                Dim objCommand As SqlClient.SqlCommand = getCmd()
                objCommand.Connection.Open()
                objCommand.CommandText = "Select max(inserton) from generalledger where (offline <> 3 or offline is null) and custom_type ='Close Account' and inserton < '" + gvPettyCash.GetDataRow(e.RowHandle)("refdate") + "' " & closeacc_cond

                ' MAX returns NULL when no earlier Close Account exists, and then the start falls
                ' back to the earliest matching ledger entry.
                If Not getHasRow(objCommand.CommandText) Or IsDBNull(objCommand.ExecuteScalar) Then
                    objCommand.CommandText = "Select min(inserton) from generalledger where (offline <> 3 or offline is null) " & closeacc_cond
                End If
                ' One second is added so that the boundary entry itself falls outside the new
                ' range.
                dtpPettyCashFrom.Text = objCommand.ExecuteScalar.AddSeconds(1)

                objCommand.Connection.Close()
            End If

            ' The clicked entry's own date becomes the end of the range.
            dtpPettyCashto.Text = gvPettyCash.GetDataRow(e.RowHandle)("refdate")
        End If
    End Sub
End Class
