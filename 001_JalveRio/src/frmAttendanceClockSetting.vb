''' <summary>
''' Lets an administrator view and change the attendance clock, door access, button size, automatic
''' check-in/out type and attendance authentication options, all of which are held in shared
''' WELSALIXAdmin3x settings. On load, each control is filled from its setting, and the station
''' label is looked up for the current branch. On save, the control values are copied back into the
''' shared settings. If attendance capture is on, both type combos must have a value. The settings
''' are then persisted in a single saveSetting_Adhoc call and the form closes. The station label is
''' refreshed whenever the station dialog closes.
''' </summary>
Public Class frmAttendanceClockSetting
    Private Sub frmAttendanceClockSetting_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        chkAttendanceCapture.Checked = WELSALIXAdmin3x.varAttendanceCapture
        cboCheckInPOS.Text = WELSALIXAdmin3x.varCheckInFromPOS

        ' The two radio buttons form a pair, so exactly one is set here, and save can derive the
        ' mode from the online button alone.
        If WELSALIXAdmin3x.varAttTimeOnline Then
            rdoAttTimeOnline.Checked = True
        Else
            rdoAttTimeOffline.Checked = True
        End If
        lblStationValue.Text = attendance3x_cls.getCurrentStation(WELSALIX3x.currentBranchUUID)
        '--Door access
        chkDoorAccess.Checked = WELSALIXAdmin3x.varDoorAccess
        cboComPort.Text = WELSALIXAdmin3x.varDoorComPort
        cboBaudRate.Text = WELSALIXAdmin3x.varDoorBaudRate

        nuAttendanceBtnFontSize.Value = WELSALIXAdmin3x.varAttendanceBtnFontSize
        nuAttendanceBtnHeight.Value = WELSALIXAdmin3x.varAttendanceBtnHeight
        nuAttendanceBtnWidth.Value = WELSALIXAdmin3x.varAttendanceBtnWidth

        ' Both combos must be populated before their SelectedValue is assigned below, otherwise
        ' the stored type has no item to match.
        attendance3x_cls.populateAttnType(cboChkInType)
        attendance3x_cls.populateAttnType(cboChkOutType)
        cboChkInType.SelectedValue = WELSALIXAdmin3x.varAutoCheckInType
        cboChkOutType.SelectedValue = WELSALIXAdmin3x.varAutoCheckOutType

        chkAttnAuthByMemberStatus.Checked = WELSALIXAdmin3x.varAttnAuthByMemberStatus
        chkAttnAuthByContactStatus.Checked = WELSALIXAdmin3x.varAttnAuthByContactStatus
        chkAttnAuthByWorkPattern.Checked = WELSALIXAdmin3x.varAttnAuthByWorkPattern

        chkAttnClockAllowUsernameAuth.Checked = WELSALIXAdmin3x.varAttnClockAllowUsernameAuth
        chkAttnClockAllowCalvavelAppAuth.Checked = WELSALIXAdmin3x.varAttnClockAllowCalvavelAppAuth


    End Sub

    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        '--Attendance setting
        WELSALIXAdmin3x.varAttendanceCapture = chkAttendanceCapture.Checked.ToString
        WELSALIXAdmin3x.varCheckInFromPOS = cboCheckInPOS.Text.ToString
        Dim AttTimeOnline As Boolean = False
        ' Online only when its radio is checked; any other state counts as offline.
        If rdoAttTimeOnline.Checked Then
            AttTimeOnline = True
        Else
            AttTimeOnline = False
        End If
        WELSALIXAdmin3x.varAttTimeOnline = AttTimeOnline.ToString
        WELSALIXAdmin3x.varDoorAccess = chkDoorAccess.Checked
        WELSALIXAdmin3x.varDoorComPort = cboComPort.Text
        WELSALIXAdmin3x.varDoorBaudRate = cboBaudRate.Text

        WELSALIXAdmin3x.varAttendanceBtnFontSize = nuAttendanceBtnFontSize.Value
        WELSALIXAdmin3x.varAttendanceBtnHeight = nuAttendanceBtnHeight.Value
        WELSALIXAdmin3x.varAttendanceBtnWidth = nuAttendanceBtnWidth.Value

        ' By this point the fields above are already updated in memory, so exiting here only skips
        ' the type assignment, the persistence call and the close.
        If chkAttendanceCapture.Checked = True And (cboChkInType.SelectedValue = "" Or cboChkOutType.SelectedValue = "") Then
            MsgBox("checkin type or check out type cannot be empty.")
            Exit Sub
        End If

        If chkAttendanceCapture.Checked = True Then
            WELSALIXAdmin3x.varAutoCheckInType = cboChkInType.SelectedValue
            WELSALIXAdmin3x.varAutoCheckOutType = cboChkOutType.SelectedValue
        Else
            ' With capture off, both automatic types are stored as empty strings, regardless of
            ' the combos.
            WELSALIXAdmin3x.varAutoCheckInType = ""
            WELSALIXAdmin3x.varAutoCheckOutType = ""
        End If

        WELSALIXAdmin3x.varAttnAuthByMemberStatus = chkAttnAuthByMemberStatus.Checked
        WELSALIXAdmin3x.varAttnAuthByContactStatus = chkAttnAuthByContactStatus.Checked
        WELSALIXAdmin3x.varAttnAuthByWorkPattern = chkAttnAuthByWorkPattern.Checked

        WELSALIXAdmin3x.varAttnClockAllowUsernameAuth = chkAttnClockAllowUsernameAuth.Checked
        WELSALIXAdmin3x.varAttnClockAllowCalvavelAppAuth = chkAttnClockAllowCalvavelAppAuth.Checked

        ' Writes every shared value assigned above in one call.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved. Please relogin for the setting to take effect.")
        Me.Close()
    End Sub

    Private Sub btnAttendanceStation_Click(sender As Object, e As EventArgs) Handles btnAttendanceStation.Click
        frmAttendanceStation3x.ShowDialog()
        ' Re-read after the modal dialog returns, so the label shows any station chosen inside it.
        lblStationValue.Text = attendance3x_cls.getCurrentStation(WELSALIX3x.currentBranchUUID)
    End Sub
End Class
