' A settings form for the table-layout screen: it copies the layout options held in shared fields
' on WELSALIXAdmin3x into its controls when it loads. On save it checks the countdown units,
' writes every control back to those fields, then calls saveSetting_Adhoc once and closes. The
' reminder checkbox switches the minutes box on and off for as long as the form is open. Nothing
' is written to the shared fields until save passes its check.
Imports ixlavel.WelsalixOnline

Public Class frmLayoutSetting

    Private Sub frmLayoutSetting_Load(sender As Object, e As EventArgs) Handles Me.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        ' The result of setVersionName, given the current caption, is added to the end of that
        ' caption.
        Text = Text & setVersionName(Text)

        cboLayoutTheme.Text = WELSALIXAdmin3x.varLayoutTheme
        txtThemePreferredName.Text = WELSALIXAdmin3x.varThemePreferredName
        nuLayoutTextSize.Value = WELSALIXAdmin3x.varLayoutTextSize
        cboIconSize.Text = WELSALIXAdmin3x.varIconSize
        chkRefreshLayoutManually.Checked = WELSALIXAdmin3x.varRefreshLayoutManually
        chkShowLayoutFirst.Checked = WELSALIXAdmin3x.varShowLayoutFirst
        nuReceiptTableSearchHourLimit.Value = WELSALIXAdmin3x.varReceiptTableSearchHourLimit
        chkKeepLayoutOpen.Checked = WELSALIXAdmin3x.varKeepLayoutOpen
        chkLayoutReminder.Checked = WELSALIXAdmin3x.varLayoutReminder
        ' A CheckBox starts unchecked, and assigning False raises no CheckedChanged, so the
        ' handler below would not run. This explicit disable covers that case.
        If Not chkLayoutReminder.Checked Then
            nuReminderMinu.Enabled = False
        End If
        nuReminderMinu.Value = WELSALIXAdmin3x.varReminderMinu
        chkManualClearTable.Checked = WELSALIXAdmin3x.varManualClearTable

        Dim dse As New clsInvForm
        dse.populateUnit(cboLayoutCountDownHourUnituuid)
        dse.populateUnit(cboLayoutCountDownMinuteUnituuid)
        dse.populateUnit(cboLayoutCountDownSecondsUnituuid)

        chkLayoutEnableCountDown.Checked = WELSALIXAdmin3x.varLayoutEnableCountDown
        cboLayoutCountDownHourUnituuid.SelectedValue = WELSALIXAdmin3x.varLayoutCountDownHourUnituuid
        cboLayoutCountDownMinuteUnituuid.SelectedValue = WELSALIXAdmin3x.varLayoutCountDownMinuteUnituuid
        cboLayoutCountDownSecondsUnituuid.SelectedValue = WELSALIXAdmin3x.varLayoutCountDownSecondsUnituuid

        chkShowTimer.Checked = WELSALIXAdmin3x.varLayoutShowTimer
        chkShowPending.Checked = WELSALIXAdmin3x.varLayoutShowPending
        chkShowServBy.Checked = WELSALIXAdmin3x.varLayoutShowServBy
        chkLayoutLimitServeOneTable.Checked = WELSALIXAdmin3x.varLayoutLimitServeOneTable
        chkAbleShareTable.Checked = WELSALIXAdmin3x.varAbleShareTable
    End Sub

    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        ' Units are only checked when countdown is enabled. All three are tested before one
        ' message is shown, so a single blank unit is enough to block the save. For example, hour
        ' and minute set but seconds blank shows the error and returns before any shared field
        ' changes.
        If chkLayoutEnableCountDown.Checked Then
            Dim Err As Boolean = False
            If cboLayoutCountDownHourUnituuid.SelectedValue = "" Then
                Err = True
            End If
            If cboLayoutCountDownMinuteUnituuid.SelectedValue = "" Then
                Err = True
            End If
            If cboLayoutCountDownSecondsUnituuid.SelectedValue = "" Then
                Err = True
            End If
            If Err = True Then
                clsTopMostMessageBox.Show("", "Time unit must be linked in order to enable countdown.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If
        WELSALIXAdmin3x.varLayoutTheme = cboLayoutTheme.Text
        WELSALIXAdmin3x.varThemePreferredName = txtThemePreferredName.Text
        WELSALIXAdmin3x.varLayoutTextSize = nuLayoutTextSize.Value
        WELSALIXAdmin3x.varIconSize = cboIconSize.Text
        WELSALIXAdmin3x.varRefreshLayoutManually = chkRefreshLayoutManually.Checked.ToString
        WELSALIXAdmin3x.varShowLayoutFirst = chkShowLayoutFirst.Checked.ToString
        WELSALIXAdmin3x.varReceiptTableSearchHourLimit = nuReceiptTableSearchHourLimit.Value.ToString
        WELSALIXAdmin3x.varKeepLayoutOpen = chkKeepLayoutOpen.Checked.ToString
        WELSALIXAdmin3x.varLayoutReminder = chkLayoutReminder.Checked
        WELSALIXAdmin3x.varReminderMinu = nuReminderMinu.Value
        WELSALIXAdmin3x.varManualClearTable = chkManualClearTable.Checked

        WELSALIXAdmin3x.varLayoutEnableCountDown = chkLayoutEnableCountDown.Checked
        ' When countdown is off, the three unit ids are stored as empty strings rather than kept.
        ' Reopening the form then shows no unit selected, and turning countdown back on means
        ' choosing the units again.
        If WELSALIXAdmin3x.varLayoutEnableCountDown Then
            WELSALIXAdmin3x.varLayoutCountDownHourUnituuid = cboLayoutCountDownHourUnituuid.SelectedValue
            WELSALIXAdmin3x.varLayoutCountDownMinuteUnituuid = cboLayoutCountDownMinuteUnituuid.SelectedValue
            WELSALIXAdmin3x.varLayoutCountDownSecondsUnituuid = cboLayoutCountDownSecondsUnituuid.SelectedValue
        Else
            WELSALIXAdmin3x.varLayoutCountDownHourUnituuid = ""
            WELSALIXAdmin3x.varLayoutCountDownMinuteUnituuid = ""
            WELSALIXAdmin3x.varLayoutCountDownSecondsUnituuid = ""
        End If

        WELSALIXAdmin3x.varLayoutShowTimer = chkShowTimer.Checked
        WELSALIXAdmin3x.varLayoutShowPending = chkShowPending.Checked
        WELSALIXAdmin3x.varLayoutShowServBy = chkShowServBy.Checked
        WELSALIXAdmin3x.varLayoutLimitServeOneTable = chkLayoutLimitServeOneTable.Checked
        WELSALIXAdmin3x.varAbleShareTable = chkAbleShareTable.Checked
        ' This runs only after every shared field above has been assigned, so the save call sees
        ' the new values. The form closes only after it returns.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps the reminder minutes editable only while the reminder is checked.
    ''' </summary>
    Private Sub chkLayoutReminder_CheckedChanged(sender As Object, e As EventArgs) Handles chkLayoutReminder.CheckedChanged
        If chkLayoutReminder.Checked Then
            nuReminderMinu.Enabled = True
        Else
            nuReminderMinu.Enabled = False
        End If
    End Sub
End Class
