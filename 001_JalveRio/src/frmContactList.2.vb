' Handles the contact list form's close and fills its assign-to combo box. On close, the window
' layout is saved to user settings and the contact selection is cleared. If attendance capture is
' on, an end-of-work check-out is recorded for the current admin. Then, if an event attendance
' form is open, that form gets focus and the close ends there. Otherwise, in the academy module,
' the user is signed out and the login form is shown again, with its auto-login armed when
' configured. Shared state is read from WELSALIXAdmin3x settings and the current admin in
' WELSALIX3x.
Imports ixlavel

Partial Public Class frmContactList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses in this class bind to these controls' events.
    ''' </summary>
    Friend WithEvents chkTtlSpending As System.Windows.Forms.CheckBox
    Friend WithEvents DailyCreditReportByTerminalAndCustomerGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SyncNowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FingerPrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnrollToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerificationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeletToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RelationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecurrenceToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents imgCat As System.Windows.Forms.ImageList
    Friend WithEvents InvoiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InvoiceListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdminCreditAdjustByCustomerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportCustomFieldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkContactListShowGroup As System.Windows.Forms.CheckBox
    Friend WithEvents EventCategoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EventCategoryToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EventListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalendarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnAttn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttendanceClockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttendanceListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UploadAttendanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MembershipConsignmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EventAttendanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnVehicle As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents tPrepaid As System.Windows.Forms.TabPage
    Friend WithEvents btnResetSelectedPrepaid As System.Windows.Forms.Button
    Friend WithEvents Edit4xToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DocumentScanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportDesignerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesignToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tLoadingContactList As System.Windows.Forms.Timer
    Public WithEvents tExportContact As Timer
    Friend WithEvents btnPrint As Button
    Friend WithEvents RecurrenceToolToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' The steps run in order, and the early Exit Sub below skips every step after it.
    ''' </summary>
    Private Sub frmContactList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Layout is saved first, so it is kept even when the method leaves early because an event
        ' attendance form is open.
        My.Settings.frmcontactlist_win_state = WindowState
        My.Settings.frmcontactlist_center_div = scMain.SplitterDistance
        My.Settings.frmContact_height = Me.Height
        My.Settings.frmContact_width = Me.Width
        ' Without Save, the values assigned above stay in memory and are lost when the application
        ' ends.
        My.Settings.Save()
        selectedContactIndex.Clear()
        If WELSALIXAdmin3x.varAttendanceCapture = True Then
            Dim tmp_ts As String
            Dim now_time As Date
            now_time = Now
            ' Now is local time. The format is 24-hour and zero-padded, so a quarter past two in
            ' the afternoon gives "14:15:00" after the date part.
            tmp_ts = now_time.ToString("yyyy-MM-dd HH:mm:ss")
            ' The check-out is written for the current admin before any sign-out happens below. It
            ' uses the ap append mode and the EndWork time type, and the automatic check-out type
            ' comes from settings.
            attendance3x_cls.checkOut(WELSALIX3x.currentAdminUUID, tmp_ts, "", clsAttendance3x.appendOverwrite.ap, clsAttendance3x.time_type.EndWork, 0, WELSALIXAdmin3x.varAutoCheckOutType)
        End If
        ' Only the first open event attendance form found is activated. Returning at that point
        ' leaves the user signed in and the login form hidden.
        For Each openform As Form In Application.OpenForms
            If TypeOf (openform) Is frmEventAttendance Then
                openform.Activate()
                Exit Sub
            End If
        Next
        ' Only the academy module goes back to the login screen. In other modules, closing this
        ' form ends the method here.
        If WELSALIXAdmin3x.varWELSALIXModule = ixlavel.clsAdmin3x.welsalixModule.academy Then
            WELSALIX3x.clearUser()
            ' frmLogin4x is used as the project's default form instance, so the existing login
            ' form is reset and reused.
            With frmLogin4x
                .txtStatus.Text = ""
                .picFP.Image = Nothing
                .txtPrompt.Text = ""
                .Show()
                .txtUserName.Focus()
                ' Credentials are filled in only when both the saved username and password are
                ' non-empty. The timer that logs in automatically starts only when
                ' varAuto_loginUse is also set, and the cancel button is shown so the user can
                ' stop it.
                If WELSALIXAdmin3x.varAuto_loginUsername <> "" And WELSALIXAdmin3x.varAuto_loginPassword <> "" Then
                    .txtUserName.Text = WELSALIXAdmin3x.varAuto_loginUsername
                    .txtPassword.Text = WELSALIXAdmin3x.varAuto_loginPassword
                    If WELSALIXAdmin3x.varAuto_loginUse Then
                        .btnCancelAutoLogin.Visible = True
                        .tmAutoLogin.Enabled = True
                        .tmAutoLogin.Start()
                    End If
                End If
            End With
        End If

    End Sub
    ''' <summary>
    ''' Binds the combo box to every admin, sorted by username, plus one blank entry so that no
    ''' assignee can be chosen.
    ''' </summary>
    Public Sub populateAssignTo_search()
        Dim tb As New DataTable
        Dim strSQL As String = ""
        Dim adp As SqlClient.SqlDataAdapter


        strSQL = "Select username, adminuuid from admin order by username;"
        adp = getAdp(strSQL)
        adp.Fill(tb)
        ' The blank row is added after Fill, so it appears last. Its two values follow the column
        ' order username, adminuuid.
        tb.Rows.Add("", "")
        cboAssignContactTo.DataSource = tb
        cboAssignContactTo.DisplayMember = "username"
        cboAssignContactTo.ValueMember = "adminuuid"
        ' Binding a data source selects the first row, so the index is reset to -1 to leave the
        ' box empty until the user picks an item.
        cboAssignContactTo.SelectedIndex = -1
        ' Suggestions come from the bound usernames. The auto-complete mode is left as it is here.
        cboAssignContactTo.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub

End Class
