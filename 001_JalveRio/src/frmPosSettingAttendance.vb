''' <summary>
''' Edits the attendance and day-start settings stored as shared values on WELSALIXAdmin3x. Load
''' fills the check-in and check-out type lists through attendance3x_cls.populateAttnType. Shown,
''' which comes after Load, copies the stored values into the controls, so SelectedValue can match
''' an item already in each list. Save copies the controls back and passes sqlServerloc and sqlceloc
''' to saveSetting_Adhoc. The hour and minute spinners wrap at their upper bound.
''' </summary>
Public Class frmPosSettingAttendance
    Private Sub frmPosSettingPettyCash_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        chkAttendanceCapture.Checked = WELSALIXAdmin3x.varAttendanceCapture
        cboCheckInPOS.Text = WELSALIXAdmin3x.varCheckInFromPOS
        chkForceDayStart.Checked = WELSALIXAdmin3x.varForceDayStart
        nuDayStartHour.Value = WELSALIXAdmin3x.varDayStartHour
        nuDayStartMin.Value = WELSALIXAdmin3x.varDayStartMin
        cboDayStartAMPM.Text = WELSALIXAdmin3x.varDayStartAMPM
        nuDayStartDuration.Value = WELSALIXAdmin3x.varDayStartDuration
        cboStartOfWeek.Text = WELSALIXAdmin3x.varStartOfWeek

        ' Exactly one of the two radio buttons ends up checked, so the saved online flag always
        ' reflects a choice.
        If WELSALIXAdmin3x.varAttTimeOnline Then
            rdoAttTimeOnline.Checked = True
        Else
            rdoAttTimeOffline.Checked = True
        End If
        cboChkInType.SelectedValue = WELSALIXAdmin3x.varAutoCheckInType
        cboChkOutType.SelectedValue = WELSALIXAdmin3x.varAutoCheckOutType
        chkProvideCreditAttend.Checked = WELSALIXAdmin3x.varProvideCreditAttend
        txtProvideSubsidize.Text = WELSALIXAdmin3x.varProvideSubsidize
    End Sub
    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        Dim is_Online As Boolean = False

        If rdoAttTimeOnline.Checked Then
            is_Online = True
        Else
            is_Online = False
        End If

        WELSALIXAdmin3x.varAttendanceCapture = chkAttendanceCapture.Checked
        WELSALIXAdmin3x.varCheckInFromPOS = cboCheckInPOS.Text.ToString()
        WELSALIXAdmin3x.varForceDayStart = chkForceDayStart.Checked.ToString()
        WELSALIXAdmin3x.varDayStartHour = nuDayStartHour.Value.ToString
        WELSALIXAdmin3x.varDayStartMin = nuDayStartMin.Value.ToString()
        WELSALIXAdmin3x.varDayStartAMPM = cboDayStartAMPM.Text.ToString()
        WELSALIXAdmin3x.varDayStartDuration = nuDayStartDuration.Value.ToString()
        WELSALIXAdmin3x.varStartOfWeek = cboStartOfWeek.Text.ToString()
        WELSALIXAdmin3x.varAttTimeOnline = is_Online.ToString()
        ' This check runs only when attendance capture is on. An early exit leaves the values
        ' assigned above already set on WELSALIXAdmin3x, but saveSetting_Adhoc is not reached.
        If chkAttendanceCapture.Checked And (cboChkInType.SelectedValue = "" Or cboChkOutType.SelectedValue = "") Then
            MsgBox("checkin type and check out type cannot be empty.")
            Exit Sub
        Else
            WELSALIXAdmin3x.varAutoCheckInType = cboChkInType.SelectedValue
            WELSALIXAdmin3x.varAutoCheckOutType = cboChkOutType.SelectedValue

            'set nothing to empty value
            If WELSALIXAdmin3x.varAutoCheckInType = Nothing Then
                WELSALIXAdmin3x.varAutoCheckInType = ""
            End If
            If WELSALIXAdmin3x.varAutoCheckOutType = Nothing Then
                WELSALIXAdmin3x.varAutoCheckOutType = ""
            End If
        End If

        WELSALIXAdmin3x.varProvideCreditAttend = chkProvideCreditAttend.Checked
        WELSALIXAdmin3x.varProvideSubsidize = txtProvideSubsidize.Text

        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved")
    End Sub
    Private Sub frmReceiptConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The window title gets the text returned by setVersionName appended to it.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text + setVersionName(Me.Text)

        attendance3x_cls.populateAttnType(cboChkInType)
        attendance3x_cls.populateAttnType(cboChkOutType)
    End Sub

    Private Sub nuDayStartHour_ValueChanged(sender As Object, e As EventArgs) Handles nuDayStartHour.ValueChanged
        ' This keeps a 12-hour clock, with AM/PM picked separately in cboDayStartAMPM. For
        ' example, stepping up from 12 gives 13, which is reset to 1.
        If Convert.ToDouble(nuDayStartHour.Value) = "13" Then
            nuDayStartHour.Value = "1"
        End If
    End Sub

    Private Sub nuDayStartMin_ValueChanged(sender As Object, e As EventArgs) Handles nuDayStartMin.ValueChanged
        ' Stepping past 59 gives 60, which becomes 0. The hour is not carried forward.
        If Convert.ToDouble(nuDayStartMin.Value) = "60" Then
            nuDayStartMin.Value = "0"
        End If
    End Sub
End Class
