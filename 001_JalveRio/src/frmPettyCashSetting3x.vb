' Lets an admin pick the default petty cash in and out GL accounts for the current terminal, set
' the cash-out drawer and forced-notes options, and view the note presets for the current
' currency. Loading fills two combo boxes from the branch's configuration rows, preselects the
' defaults that PettyCash reports, and fills the preset grid. Saving stamps the terminal number
' onto the matching configuration rows and copies the checkboxes into the shared WELSALIXAdmin3x
' settings. It then persists those settings and refreshes the petty cash form and the POS display.
' Closing is refused until both combo boxes have a value.
Imports System.Data.SqlClient
Imports ixlavel

Public Class frmPettyCashSetting3x
    Dim selectedPettyCashNotesPresetuuid As String = ""

    Private Sub frmPettyCashSetting_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim dt As DataTable
        Dim dt2 As DataTable
        Dim qstring As String = ""
        Dim qstring2 As String = ""
        Dim adp As Object
        Dim adp2 As Object

        ' The display text joins code and description, so "1000" and "Cash" show as "1000 - Cash".
        ' The left join keeps configuration rows with no matching glacc, which then show null text
        ' and value.
        qstring = "Select GLacc + ' - ' + accdesc as pettycashacc, G.GLacc, G.accdesc, G.glaccuuid " &
                  "From configuration CON Left Join glacc G On CONVERT(NVARCHAR(50), CON.configuration_value) = G.glaccuuid " &
                  "WHERE configuration_key like 'TRANS_PTCASH_IN%' AND CON.companyid = '" & WELSALIX3x.companyid & "' and CON.branchuuid='" & WELSALIX3x.currentBranchUUID & "';"

        qstring2 = "Select GLacc + ' - ' + accdesc as pettycashacc, G.GLacc, G.accdesc, G.glaccuuid " &
                   "From configuration CON Left Join glacc G On CONVERT(NVARCHAR(50), CON.configuration_value) = G.glaccuuid " &
                   "WHERE configuration_key like 'TRANS_PTCASH_OUT%' AND CON.companyid = '" & WELSALIX3x.companyid & "' and CON.branchuuid='" & WELSALIX3x.currentBranchUUID & "';"

        adp = getAdp(qstring)
        adp2 = getAdp(qstring2)

        dt = New DataTable
        adp.Fill(dt)
        cboPettyCash.DataSource = dt
        cboPettyCash.DisplayMember = "pettycashacc"
        cboPettyCash.ValueMember = "glaccuuid"
        ' Binding selects the first row automatically; resetting to -1 leaves the box empty unless
        ' a stored default is found below.
        cboPettyCash.SelectedIndex = -1
        cboPettyCash.AutoCompleteSource = AutoCompleteSource.ListItems

        dt2 = New DataTable
        adp2.Fill(dt2)
        cboCash.DataSource = dt2
        cboCash.DisplayMember = "pettycashacc"
        cboCash.ValueMember = "glaccuuid"
        cboCash.SelectedIndex = -1
        cboCash.AutoCompleteSource = AutoCompleteSource.ListItems

        If WELSALIXAdmin3x.varOpenDrawerWhenCashOut = True Then
            chkAutoOpenCashOut.Checked = True
        Else
            chkAutoOpenCashOut.Checked = False
        End If
        chkForceUsePettyCashNotes.Checked = WELSALIXAdmin3x.varForceUsePettyCashNotes
        Dim pc As New PettyCash(db_conn, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIX3x.currentBranchUUID, WELSALIX3x.branch_config, WELSALIXAdmin3x.varTerminalNo)
        ' A default is applied only when the lookup returns a non-empty uuid, so the box otherwise
        ' stays blank.
        If pc.getDefaultPettyCashAccuuid("") <> "" Then
            cboPettyCash.SelectedValue = pc.getDefaultPettyCashAccuuid("")
        End If
        If pc.getDefaultPettyCashOutAccuuid("") <> "" Then
            cboCash.SelectedValue = pc.getDefaultPettyCashOutAccuuid("")
        End If

        ' Runs last, after the account boxes are bound, and rebuilds the grid columns before
        ' adding rows.
        populatePettyCashNotesPreset()
    End Sub

    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click

        Dim sqlcmd As SqlClient.SqlCommand = getCmd()

        ' One open connection serves both updates, and it is closed before the shared settings are
        ' saved.
        sqlcmd.Connection.Open()

        ' Marks each IN configuration row whose value matches the chosen account uuid with this
        ' terminal number and sets offline to '2'. Concatenating with "" turns a missing selection
        ' into an empty pattern, which matches only empty values.
        sqlcmd.CommandText = "update configuration set defaultPTCashAcc=@terminalno, offline = '2' where configuration_value like @glaccuuid and configuration_key like 'TRANS_PTCASH_IN%';"
        sqlcmd.Parameters.AddWithValue("@terminalno", "" & WELSALIXAdmin3x.varTerminalNo)
        sqlcmd.Parameters.AddWithValue("@glaccuuid", "" & cboPettyCash.SelectedValue)
        sqlcmd.ExecuteNonQuery()
        ' The second statement reuses the same parameter names, so the first pair is removed
        ' before they are added again.
        sqlcmd.Parameters.Clear()
        sqlcmd.CommandText = "update configuration set defaultPTCashAcc=@terminalno, offline = '2' where configuration_value like @glaccuuid and configuration_key like 'TRANS_PTCASH_OUT%';"
        sqlcmd.Parameters.AddWithValue("@terminalno", "" & WELSALIXAdmin3x.varTerminalNo)
        sqlcmd.Parameters.AddWithValue("@glaccuuid", "" & cboCash.SelectedValue)
        sqlcmd.ExecuteNonQuery()

        sqlcmd.Connection.Close()

        If chkAutoOpenCashOut.Checked = True Then
            WELSALIXAdmin3x.varOpenDrawerWhenCashOut = True
        Else
            WELSALIXAdmin3x.varOpenDrawerWhenCashOut = False
        End If

        WELSALIXAdmin3x.varForceUsePettyCashNotes = chkForceUsePettyCashNotes.Checked

        ' Must follow the two assignments above, or the persisted settings would hold the old
        ' checkbox values.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)

        MessageBox.Show("Petty cash account set successfully.", "Petty cash")
        Me.Close()
        ' The petty cash form's GL list is reloaded before that form closes, and the POS display
        ' is refreshed so the new defaults appear.
        frmPettyCash3x.populatePettyCashGL()
        frmPettyCash3x.Close()
        pos_cls.updatePettyCashDisplay()
    End Sub

    ''' <summary>
    ''' The column order here must match the order of the row arrays built in
    ''' populatePettyCashNotesPreset. The uuid and active columns are hidden.
    ''' </summary>
    Private Sub layoutPettyCashNotesPreset()
        dgwPettyCashNotes.Rows.Clear()
        dgwPettyCashNotes.Columns.Clear()

        dgwPettyCashNotes.Columns.Add("petty_cash_notes_preset_uuid", "petty_cash_notes_preset_uuid")
        dgwPettyCashNotes.Columns("petty_cash_notes_preset_uuid").Visible = False
        dgwPettyCashNotes.Columns.Add("petty_cash_notes_preset_name", "Name")
        dgwPettyCashNotes.Columns("petty_cash_notes_preset_name").Width = 100
        dgwPettyCashNotes.Columns("petty_cash_notes_preset_name").ReadOnly = True
        dgwPettyCashNotes.Columns.Add("petty_cash_notes_preset_value", "Value")
        dgwPettyCashNotes.Columns("petty_cash_notes_preset_value").Width = 50
        dgwPettyCashNotes.Columns("petty_cash_notes_preset_value").ReadOnly = True
        dgwPettyCashNotes.Columns.Add("code", "Currency")
        dgwPettyCashNotes.Columns("code").Width = 100
        dgwPettyCashNotes.Columns("code").ReadOnly = True
        dgwPettyCashNotes.Columns.Add("petty_cash_notes_preset_active", "Active")
        dgwPettyCashNotes.Columns("petty_cash_notes_preset_active").Visible = False
    End Sub

    Private Sub populatePettyCashNotesPreset()
        layoutPettyCashNotesPreset()
        Dim sqlcmd As SqlClient.SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        ' Only presets with company_id '0', an offline flag other than '3' or null, and the
        ' current currency code are listed.
        sqlcmd.CommandText = "select petty_cash_notes_preset_uuid, petty_cash_notes_preset_name, petty_cash_notes_preset_value, currencies_code, petty_cash_notes_preset_active" &
                    " from petty_cash_notes_preset p" &
                    " where p.company_id = '0' and (p.offline <> '3' or p.offline is null) and currencies_code = @currency;"
        sqlcmd.Parameters.AddWithValue("@currency", "" & WELSALIXAdmin3x.varCurrency)
        Dim dr As SqlClient.SqlDataReader
        dr = sqlcmd.ExecuteReader
        While dr.Read
            Dim row() As String = {dr("petty_cash_notes_preset_uuid").ToString, dr("petty_cash_notes_preset_name").ToString, dr("petty_cash_notes_preset_value").ToString, dr("currencies_code").ToString,
                                  If(dr("petty_cash_notes_preset_active").ToString = "1", "Active", "Inactive")}
            dgwPettyCashNotes.Rows.Add(row)
        End While
        dr.Close()
        sqlcmd.Connection.Close()
    End Sub

    Private Sub dgwPettyCashNotes_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwPettyCashNotes.CellClick
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' With nothing selected, SelectedValue is Nothing, and in VB Nothing = "" is True, so an
        ' empty box keeps the form open. Or evaluates both sides, so either empty box triggers the
        ' message.
        If cboPettyCash.SelectedValue = "" Or cboCash.SelectedValue = "" Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Please select default petty cash", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Me.Close()
        End If
    End Sub
End Class
