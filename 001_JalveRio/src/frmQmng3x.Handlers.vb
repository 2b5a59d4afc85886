Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class frmQmng3x
    Inherits System.Windows.Forms.Form

    ''' <summary>Sends a queue request to the queue server, or answers it here when this PC is the server.</summary>
    Private Function queueMsg(ByVal msg As String) As String
        If tcpClient Then
            Dim tcpConn As New clsTCPClient(qnoip, qnoport)
            Return tcpConn.sendMsg(msg)
        End If
        Dim api As New clsTcpAPI3x
        Return api.apiMsg(msg)
    End Function

#Region "Menu"

    Private Sub SettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem.Click
        ' The counter's own settings are read again each time the menu opens.
        PESettings_Click(sender, e)
    End Sub

    Private Sub SettingToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem1.Click
        frmSetting3x.Dispose()
        Try
            frmSetting3x.Show()
            Dim nodeQueue As DevExpress.XtraTreeList.Nodes.TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Queue Manager")
            If nodeQueue IsNot Nothing Then
                frmSetting3x.SettingList.FocusedNode = nodeQueue
                frmSetting3x.Queue_Manager()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ClearDisplayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearDisplayToolStripMenuItem.Click
        If MsgBox("Do you want to clear the queue display?", MsgBoxStyle.OkCancel, "Clear Display") = MsgBoxResult.Cancel Then Exit Sub
        queueMsg("setQueueEmpty(^|^)" & CStr(counterno) & "(^v^)" & CStr(cboType.SelectedValue) & "<EOF>")
        btnRefresh.PerformClick()
    End Sub

    Private Sub MarkServedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarkServedToolStripMenuItem.Click
        If MsgBox("Do you want to mark all as served?", MsgBoxStyle.OkCancel, "Served") = MsgBoxResult.Cancel Then Exit Sub
        queueMsg("setQueueAllServed(^|^)<EOF>")
        frmTopMsgBox.showMsg("All marked served", True, "", False, "", False, "", False, 1000, True, True)
        btnRefresh.PerformClick()
    End Sub

    Private Sub RestartNumberingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestartNumberingToolStripMenuItem.Click
        If MsgBox("Do you want to restart numbering?", MsgBoxStyle.OkCancel, "Restart Numbering") = MsgBoxResult.Cancel Then Exit Sub
        queueMsg("setQueueRestartNumbering(^|^)" & CStr(counterno) & "(^v^)" & CStr(cboType.SelectedValue) & "<EOF>")
        frmTopMsgBox.showMsg("Number restarted", True, "", False, "", False, "", False, 1000, True, True)
        btnRefresh.PerformClick()
    End Sub

    Private Sub mnuOnline_Click(sender As Object, e As EventArgs) Handles mnuOnline.Click
        frmQonline.Show()
    End Sub

    Private Sub DesignToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DesignToolStripMenuItem.Click
        frmReportDesigner.Show()
    End Sub

    Private Sub ListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ListToolStripMenuItem.Click
        frmReportDevList.Show()
    End Sub

    Private Sub DailyServedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DailyServedToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.q_served, True, Today, Today.AddDays(1), SettingLoc & "xreports\q_served.repx")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub SMSSentReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SMSSentReportToolStripMenuItem.Click
        frmIsmsSentHistory.ShowDialog()
    End Sub

    Private Sub SMSSettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SMSSettingToolStripMenuItem.Click
        frmiSMSSetting.ShowDialog()
    End Sub

    Private Sub SendSMSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SendSMSToolStripMenuItem.Click
        frmQSMS.ShowDialog()
    End Sub

#End Region

#Region "Queue buttons"

    Private Sub btnBarcodePrinter_Click(sender As Object, e As EventArgs) Handles btnBarcodePrinter.Click
        If PrinterDlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' The queue number printer is kept in prt11.vxd, as the settings screen keeps it.
        Dim ioStream As New FileStream(SettingLoc & "\prt11.vxd", FileMode.OpenOrCreate)
        Dim biFormatter As New BinaryFormatter
        biFormatter.Serialize(ioStream, PrinterDlg.PrinterSettings.Clone())
        ioStream.Close()
        txtBarcodePrinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString
    End Sub

    Private Sub btnSetServed_Click(sender As Object, e As EventArgs) Handles btnSetServed.Click
        Dim dr As DataRow = gvQHist.GetFocusedDataRow()
        If dr Is Nothing Then Exit Sub
        If MsgBox("Do you want to mark " & dr("qno_format") & " as served?", MsgBoxStyle.OkCancel, "Served") = MsgBoxResult.Cancel Then Exit Sub
        queueMsg("setQueueServed(^|^)" & CStr(counterno) & "(^v^)" & dr("qnoid").ToString & "(^v^)" & dr("qno_hist_id").ToString & "<EOF>")
        frmTopMsgBox.showMsg(dr("qno_format") & " marked served", True, "", False, "", False, "", False, 1000, True, True)
        btnRefresh.PerformClick()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim dr As DataRow = gvQHist.GetFocusedDataRow()
        If dr Is Nothing Then Exit Sub
        If MsgBox("Do you want to remove " & dr("qno_format") & " from the queue?", MsgBoxStyle.OkCancel, "Delete") = MsgBoxResult.Cancel Then Exit Sub
        queueMsg("setQueueDiscard(^|^)" & CStr(counterno) & "(^v^)" & dr("qnoid").ToString & "(^v^)" & dr("qno_hist_id").ToString & "<EOF>")
        btnRefresh.PerformClick()
    End Sub

    Private Sub btnPrintHist_Click(sender As Object, e As EventArgs) Handles btnPrintHist.Click
        Dim dr As DataRow = gvQHist.GetFocusedDataRow()
        If dr Is Nothing Then Exit Sub
        queueMsg("setQueuePrint(^|^)" & dr("qnoid").ToString & "(^v^)" & dr("qno_hist_id").ToString & "<EOF>")
    End Sub

    Private Sub btnPushCounter_Click(sender As Object, e As EventArgs) Handles btnPushCounter.Click
        ' Moves the focused number to the queue type chosen in the push list.
        Dim dr As DataRow = gvQHist.GetFocusedDataRow()
        If dr Is Nothing OrElse cboPushType.SelectedValue Is Nothing Then Exit Sub
        queueMsg("setQueueUpdateHist(^|^)" & dr("qno_hist_id").ToString & "(^v^)" & CStr(cboPushType.SelectedValue) & "<EOF>")
        btnRefresh.PerformClick()
    End Sub

    Private Sub btnInsertnCall_Click(sender As Object, e As EventArgs) Handles btnInsertnCall.Click
        ' The typed number goes into the queue and is called at this counter at once.
        If txtCustomNo.Text = "" Then Exit Sub
        queueMsg("setQueueInsertForCall(^|^)" & CStr(cboType.SelectedValue) & "(^v^)" & txtCustomNo.Text & "<EOF>")
        txtCustomCall.Text = txtCustomNo.Text
        btnCustomCall.PerformClick()
    End Sub

    ''' <summary>A status button sets that status on the number focused in the list.</summary>
    Private Sub HistoryClick(sender As Object, e As EventArgs, ByVal qstatusid As Object, ByVal qstatus As Object)
        Dim dr As DataRow = gvQHist.GetFocusedDataRow()
        If dr Is Nothing Then Exit Sub
        queueMsg("setQueueHistStatus(^|^)" & dr("qno_hist_id").ToString & "(^v^)" & qstatusid.ToString & "<EOF>")
    End Sub

#End Region

#Region "Lists"

    Private Sub cboType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboType.SelectedIndexChanged
        If filling OrElse cboType.SelectedValue Is Nothing OrElse dicType Is Nothing Then Exit Sub
        ' The chosen type is kept for the next start.
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        cmd.Connection.Open()
        cmd.CommandText = "update qsett set selected_qnoid = @qnoid"
        cmd.Parameters.AddWithValue("@qnoid", cboType.SelectedValue)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        If dicType.ContainsKey(cboType.SelectedValue) Then
            lblCounterNo.Text = If(dicType(cboType.SelectedValue) = "", "Counter", dicType(cboType.SelectedValue)) & " No: " & counterno.ToString
        End If
        btnRefresh.PerformClick()
    End Sub

    Private Sub tabCtrlManager_Click(sender As Object, e As EventArgs) Handles tabCtrlManager.Click
        If tabCtrlManager.SelectedTab Is tLayout2 Then
            loadServing(" where ((h.serve_done = 0 and serving = 1) or (h.serve_done = 1 and serving = 1)) ")
            loadServeDone(" where h.serve_done = 1 ")
        ElseIf tabCtrlManager.SelectedTab Is tLayout6 Then
            btnRefresh.PerformClick()
        End If
    End Sub

    Private Sub gvHist_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvHist.FocusedRowChanged
        ' A number called before can be called again from the history.
        Dim dr As DataRow = gvHist.GetFocusedDataRow()
        If dr Is Nothing Then Exit Sub
        currentno = dr("No.").ToString
        btnCallQ.Text = "Call " & currentno
        btnCallQ.Tag = dr("id").ToString
    End Sub

    Private Sub lstHistory_SelectedValueChanged(sender As Object, e As EventArgs) Handles lstHistory.SelectedValueChanged
        If lstHistory.SelectedItem Is Nothing Then Exit Sub
        For Each dr As DataRow In dtHist.Rows
            If dr("No.").ToString = lstHistory.SelectedItem.ToString Then
                currentno = dr("No.").ToString
                btnCallQ.Text = "Call " & currentno
                btnCallQ.Tag = dr("id").ToString
            End If
        Next
    End Sub

    Private Sub gvHist_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvHist.CustomDrawCell
        Dim row As DataRowView = gvHist.GetRow(e.RowHandle)
        If row Is Nothing Then Return
        If row("color").ToString <> "" Then e.Appearance.BackColor = Color.FromName(row("color"))
    End Sub

    Private Sub gvHist_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvHist.CustomDrawRowIndicator
        If e.RowHandle > -1 Then e.Info.DisplayText = e.RowHandle + 1
    End Sub

    ''' <summary>Fills the receipt list with today's receipts and their queue state (runs on its own thread).</summary>
    Private Sub write_admin()
        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp("select p.transdate, p.transno, coalesce(c.comname, '') as comname, p.posuuid, p.amount, coalesce(pp.paidamount, 0) as paidamount, " &
            "coalesce(c.custom_member_no, '') as member_no, coalesce(qm.countername, '') as countername, coalesce(qm.queue_manager_id, 0) as queue_no, coalesce(qm.displayed, '') as displayed " &
            "from pos p left join customer c on c.customeruuid = p.customeruuid left join pos_payment pp on pp.posuuid = p.posuuid " &
            "left join queue_manager qm on qm.posuuid = p.posuuid where p.transdate >= @from and p.transdate <= @to and (p.void is null or p.void != '1') order by p.transdate;")
        adp.SelectCommand.Parameters.AddWithValue("@from", dtpDateFrom.Value.ToString("yyyy-MM-dd 00:00:00"))
        adp.SelectCommand.Parameters.AddWithValue("@to", dtpReceiptto.Value.ToString("yyyy-MM-dd 23:59:59"))
        Try
            adp.Fill(dt)
        Catch ex As Exception
            Exit Sub
        End Try
        Me.Invoke(Sub()
                      dgwReceipt.Rows.Clear()
                      For Each r As DataRow In dt.Rows
                          Dim i As Integer = dgwReceipt.Rows.Add()
                          dgwReceipt(0, i).Value = r("transdate") : dgwReceipt(1, i).Value = r("transno")
                          dgwReceipt(2, i).Value = r("comname") : dgwReceipt(3, i).Value = r("posuuid")
                          dgwReceipt(4, i).Value = r("amount") : dgwReceipt(5, i).Value = r("paidamount")
                          dgwReceipt("Paid", i).Value = If(Val(r("paidamount")) >= Val(r("amount")), "Yes", "No")
                          dgwReceipt("Member No", i).Value = r("member_no") : dgwReceipt("Counter", i).Value = r("countername")
                          dgwReceipt("Queue No", i).Value = r("queue_no") : dgwReceipt("Displayed", i).Value = r("displayed")
                      Next
                  End Sub)
    End Sub

#End Region

#Region "Taskbar flash"
    Private Declare Function FlashWindowEx Lib "user32.dll" (ByRef pfwi As FLASHWINFO) As Integer

    Structure FLASHWINFO
        Public cbSize As Integer
        Public hwnd As IntPtr
        Public dwFlags As Integer
        Public uCount As Integer
        Public dwTimeout As Integer
    End Structure

    ''' <summary>Flashes the window in the taskbar while numbers wait (flags 0 stop it); skipped where there is no such call.</summary>
    Private Sub FlashIcon(ByVal Handle As IntPtr, ByVal Flags As Integer)
        Dim FlashWindowInfo As New FLASHWINFO()
        With FlashWindowInfo
            .cbSize = System.Runtime.InteropServices.Marshal.SizeOf(FlashWindowInfo)
            .hwnd = Handle
            .dwFlags = Flags
            .dwTimeout = 500
        End With
        Try
            FlashWindowEx(FlashWindowInfo)
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
