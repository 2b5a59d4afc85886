''' <summary>
''' Edits the captions of the POS buttons (the varCustomBtn...Label settings). An empty caption
''' keeps the button's own text. Save writes them with the other settings.
''' </summary>
Public Class frmButtonsLabel

    ' Button shown to the user, and the setting holding its caption.
    Private ReadOnly buttonSettings As String(,) = {
        {"Receipt", "varCustomBtnReceiptLabel"}, {"Petty Cash", "varCustomBtnPTCashLabel"},
        {"Contact", "varCustomBtnContactLabel"}, {"Stock", "varCustomBtnStockLabel"},
        {"Drawer", "varCustomBtnDrawerLabel"}, {"Camera", "varCustomBtnCameraLabel"},
        {"Appointment", "varCustomBtnApptLabel"}, {"Layout", "varCustomBtnLayoutLabel"},
        {"iSMS / Email", "varCustomBtniSMSEmailLabel"}, {"Info", "varCustomBtnInfoLabel"},
        {"Attendance", "varCustomBtnAttnLabel"}, {"Alert", "varCustomBtnAlertLabel"},
        {"New", "varCustomBtnNewLabel"}, {"Delete", "varCustomBtnDeleteLabel"}}

    Private Sub frmButtonsLabel_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        dgvLabel.Columns.Clear()
        dgvLabel.Columns.Add("button", "Button")
        dgvLabel.Columns.Add("label", "Label")
        dgvLabel.Columns("button").ReadOnly = True
        dgvLabel.Columns("button").Width = 140
        dgvLabel.Columns("label").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        For i As Integer = 0 To buttonSettings.GetLength(0) - 1
            dgvLabel.Rows.Add(buttonSettings(i, 0), CallByName(WELSALIXAdmin3x, buttonSettings(i, 1), CallType.Get) & "")
        Next
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Try
            dgvLabel.EndEdit()
            For i As Integer = 0 To buttonSettings.GetLength(0) - 1
                ' "~", ":-" and "=" would break the saved settings line.
                Dim caption As String = (dgvLabel.Rows(i).Cells("label").Value & "").Replace("~", "").Replace(":-", "").Replace("=", "")
                CallByName(WELSALIXAdmin3x, buttonSettings(i, 1), CallType.Let, caption)
            Next
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
            Dim msg As New frmTopMsgBox
            msg.showMsg("Data saved", 1300)
            Me.Close()
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
