' A Windows form that runs a batch of scheduled jobs once when it loads and then hands off to
' background database sync. Load builds the shared WELSALIX3x session from the admin settings,
' then builds every helper object from that session. It then runs reminders, reports, uploads and
' alerts in a fixed order on the form's own thread, and logs progress lines into lstTasks. After
' that it either starts the sync threads or closes the form and exits. syncdb reads the sync step
' table into memory first and then starts a worker thread together with the tSync timer, so both
' run after Load returns.
Imports ixlavel
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRunner
    Inherits System.Windows.Forms.Form

    Private email_cls As Email
    ''' <summary>
    ''' Set by syncdb each time it runs. It references the worker thread started on the in-memory
    ''' sync step table. A second call overwrites the reference without waiting for the earlier
    ''' thread.
    ''' </summary>
    Dim dbsync As Thread
    Dim dbsync_receipt As Thread
    Dim dbsyncAttn As Thread
    Dim old_lbl As String = ""

    <DllImport("plcommpro.dll", EntryPoint:="Connect")> _
    Public Shared Function Connect(ByVal Parameters As String) As IntPtr
    End Function

    <DllImport("plcommpro.dll", EntryPoint:="GetDeviceData")> _
    Public Shared Function GetDeviceData(ByVal h As IntPtr, ByRef buffer As Byte, ByVal buffersize As Integer, ByVal tablename As String, ByVal filename As String, ByVal filter As String, ByVal options As String) As Integer
    End Function

    <DllImport("plcommpro.dll", EntryPoint:="Disconnect")> _
    Public Shared Sub Disconnect(ByVal h As IntPtr)
    End Sub

    <DllImport("plcommpro.dll", EntryPoint:="DeleteDeviceData")> _
    Public Shared Function DeleteDeviceData(ByVal h As IntPtr, ByVal tablename As String, ByVal data As String, ByVal options As String) As Integer
    End Function

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components are disposed inside Try so that MyBase.Dispose in Finally still runs if a
        ' component throws while being disposed.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRunner))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lstTasks = New System.Windows.Forms.ListBox()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.lstTaskDtl = New System.Windows.Forms.ListBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.serialPortDisplay = New System.IO.Ports.SerialPort(Me.components)
        Me.tSync = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstTasks)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DateTimePicker1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lstTaskDtl)
        '
        'lstTasks
        '
        resources.ApplyResources(Me.lstTasks, "lstTasks")
        Me.lstTasks.FormattingEnabled = True
        Me.lstTasks.Name = "lstTasks"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.DateTimePicker1, "DateTimePicker1")
        Me.DateTimePicker1.Name = "DateTimePicker1"
        '
        'lstTaskDtl
        '
        resources.ApplyResources(Me.lstTaskDtl, "lstTaskDtl")
        Me.lstTaskDtl.FormattingEnabled = True
        Me.lstTaskDtl.Name = "lstTaskDtl"
        '
        'MenuStrip1
        '
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'SettingToolStripMenuItem
        '
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        resources.ApplyResources(Me.SettingToolStripMenuItem, "SettingToolStripMenuItem")
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'serialPortDisplay
        '
        Me.serialPortDisplay.WriteBufferSize = 20
        '
        'tSync
        '
        Me.tSync.Interval = 500
        '
        'frmRunner
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmRunner"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstTaskDtl As System.Windows.Forms.ListBox
    Friend WithEvents lstTasks As System.Windows.Forms.ListBox
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents serialPortDisplay As System.IO.Ports.SerialPort
    ''' <summary>
    ''' Public 500 ms timer that syncdb starts at the same moment it launches the dbsync thread.
    ''' </summary>
    Public WithEvents tSync As System.Windows.Forms.Timer

    ''' <summary>
    ''' Removes runner.txt from the settings folder whenever the form closes, whether the user
    ''' closed it or Load closed it. If the file is absent, nothing happens.
    ''' </summary>
    Private Sub frmRunner_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim prefFileLoc As String = SettingLoc & "runner.txt"
        If IO.File.Exists(prefFileLoc) Then
            IO.File.Delete(prefFileLoc)
        End If
    End Sub

    ''' <summary>
    ''' Runs the whole job list once, in order, on the UI thread. It returns early, with no jobs run
    ''' and no helpers built, when the runner login fails. After the jobs it either starts
    ''' background sync or closes the form and exits the application.
    ''' </summary>
    Private Sub frmRunner_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        lstTasks.Items.Add("Display Alert")
        ' hh with tt shows a 12-hour clock with an AM/PM marker.
        DateTimePicker1.CustomFormat = "dd MMM yyyy hh:mm tt"
        ' Formats now with a literal 00:00 and parses it back, so the picker starts at midnight of
        ' the current day. A load at 15:20 shows the same day at 12:00 AM.
        DateTimePicker1.Value = CDate(DateTime.Now.ToString("dd MMM yyyy 00:00"))
        ' When the shared-folder flags are on, the image path and the admin file point into the
        ' shared folder instead of their existing values. This must happen before WELSALIX3x is
        ' built, because both paths are passed to it.
        If WELSALIXAdmin3x.varSharedImages Then
            generalImgPath = WELSALIXAdmin3x.varSharedFolder & "\img"
        End If
        If WELSALIXAdmin3x.varSharedAdmin Then
            generalAdminFileLoc = WELSALIXAdmin3x.varSharedFolder & "\oldbad.inf"
        End If

        WELSALIX3x = New ixlavel.BmoOnline(WELSALIXAdmin3x.getAdminID(), WELSALIXAdmin3x.getCompanyID(), WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.getBranchID(),
                                          WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, generalAdminFileLoc, tLabel, generalImgPath, WELSALIXAdmin3x.varBMOLink, WELSALIXAdmin3x.varTerminalNo)

        Dim dbNameCountry As String = ""

        ' Picks the location name used to validate the runner login. The runner's own location
        ' comes first, then the default location, then the name looked up from the branch ID. With
        ' both settings blank, the final branch is the one taken.
        If WELSALIXAdmin3x.varRunnerInvLoc <> "" Then
            dbNameCountry = WELSALIXAdmin3x.varRunnerInvLoc
        ElseIf WELSALIXAdmin3x.varRunnerInvLoc = "" And WELSALIXAdmin3x.varDefLoc <> "" Then
            dbNameCountry = WELSALIXAdmin3x.varDefLoc
        ElseIf WELSALIXAdmin3x.varRunnerInvLoc = "" Then
            dbNameCountry = WELSALIX3x.getLocNameFromBranchID(WELSALIXAdmin3x.getBranchID())
        End If

        ' Username and password are both lower-cased before validation. On failure only a message
        ' box is shown, and the form stays open with none of the jobs run.
        If WELSALIX3x.validateUser(WELSALIXAdmin3x.varRunnerUserName.ToLower, WELSALIXAdmin3x.varRunnerPassword.ToLower, dbNameCountry) = False Then
            MsgBox("Runner username and password wrong, please modify setting")
            Return
        End If

        ' These helpers read company, branch and admin values from WELSALIX3x, so they must be built
        ' after it.
        email_cls = New ixlavel.Email(db_conn, WELSALIX3x, WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x)
        inventory3x_cls = New clsInventory3x(sqlceloc, WELSALIX3x.companyid, WELSALIX3x.locuuid, WELSALIX3x.currentAdminID, WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online))
        contact_dll = New ixlavel.Contacts(WELSALIX3x, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc)
        alert_dll = New ixlavel.clsAlert3x(db_conn, WELSALIX3x, WELSALIXAdmin3x, sqlceloc, sqlServerloc, WELSALIXAdmin3x.varAlertPushNotification)
        pos_cls = New clsPOS
        pettycash3x_dll = New ixlavel.PettyCash(db_conn, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency,
                                                    sqlceloc, sqlServerloc, WELSALIX3x.currentBranchUUID, WELSALIX3x.branch_config, WELSALIXAdmin3x.varTerminalNo)
        category_dll = New ixlavel.Category(db_conn, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIX3x.currentBranchUUID, WELSALIX3x.branch_config)


        ' Copies the bundled lzdb.sdf from the startup folder only when the data folder lacks it,
        ' and overwrite is False, so an existing local database is kept. The copy has to come
        ' before lzDB is built on that location.
        If Not IO.File.Exists(DBloc & "\lzdb.sdf") Then
            IO.File.Copy(Application.StartupPath() & "\lzdb.sdf", DBloc & "\lzdb.sdf", False)
        End If
        DB = New lzDB(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser,
                      WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName, db_connlz)
        ' The report printer is given the petty cash, contact and category helpers, so it must be
        ' built after all three.
        reportprinter_dll = New ixlavel.clsReportPrinter(db_conn, WELSALIX3x, WELSALIXAdmin3x, pettycash3x_dll, contact_dll, category_dll, db_connlz)

        ' The SMS reply check runs only when both the SMS username and password are set. A
        ' positive count opens frmSMSMOResponse modally, which holds up every later job until that
        ' dialog is closed.
        If WELSALIXAdmin3x.variSMSusername <> "" And WELSALIXAdmin3x.variSMSpassword <> "" Then
            Dim ismsClient As Isms = New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, WELSALIXAdmin3x.varARKey, WELSALIXAdmin3x.varSMSheader)

            Dim i_response As Integer = ismsClient.getISMS_AT_Response(WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword)
            If i_response > 0 Then
                lstTasks.Items.Add("Found " & CStr(i_response) & " SMS MO response ")
                ' Scrolls the list so the line just added is visible.
                lstTasks.TopIndex = lstTasks.Items.Count - 1
                frmSMSMOResponse.ShowDialog()
            End If

        End If


        ' A runnerwindow value of 1 starts the form minimized; any other value shows it normally.
        If WELSALIXAdmin3x.runnerwindow = 1 Then
            Me.WindowState = FormWindowState.Minimized
        Else
            Me.WindowState = FormWindowState.Normal
        End If

        generateReceiptForRecurrence()

        ' Each enabled reminder slot passes its own day count and its slot number, 1 to 3.
        If WELSALIXAdmin3x.varEnableMembershipReminder1 Then
            Member_expired_daysAlert(WELSALIXAdmin3x.varMembershipReminderDay1, 1)
        End If
        If WELSALIXAdmin3x.varEnableMembershipReminder2 Then
            Member_expired_daysAlert(WELSALIXAdmin3x.varMembershipReminderDay2, 2)
        End If
        If WELSALIXAdmin3x.varEnableMembershipReminder3 Then
            Member_expired_daysAlert(WELSALIXAdmin3x.varMembershipReminderDay3, 3)
        End If
        ' The collective prepaid reset takes precedence: the individual reset runs only when the
        ' collective flag is off.
        If WELSALIXAdmin3x.varPrepaidResetCollectively Then
            prepaidCreditResetCollectively()
        ElseIf WELSALIXAdmin3x.varPrepaidResetIndividually Then
            prepaidCreditResetIndividually()
        End If
        If WELSALIXAdmin3x.varEnableMFGExpiryReminder1 Then
            mfg_expired_daysAlert(WELSALIXAdmin3x.varMFGExpiryReminderDay1, clsAlert3x.alertType.item_mfg_expired1)
        End If
        If WELSALIXAdmin3x.varEnableMFGExpiryReminder2 Then
            mfg_expired_daysAlert(WELSALIXAdmin3x.varMFGExpiryReminderDay2, clsAlert3x.alertType.item_mfg_expired7)
        End If
        If WELSALIXAdmin3x.varEnableMFGExpiryReminder3 Then
            mfg_expired_daysAlert(WELSALIXAdmin3x.varMFGExpiryReminderDay3, clsAlert3x.alertType.item_mfg_expired14)
        End If
        If WELSALIXAdmin3x.varEnableCustomExpiryReminder1 Then
            custom_expired_daysAlert(WELSALIXAdmin3x.varCustomExpiryReminderDay1, clsAlert3x.alertType.item_custom_expired1)
        End If
        If WELSALIXAdmin3x.varEnableCustomExpiryReminder1 Then
            custom_expired_daysAlert(WELSALIXAdmin3x.varCustomExpiryReminderDay2, clsAlert3x.alertType.item_custom_expired7)
        End If
        If WELSALIXAdmin3x.varEnableCustomExpiryReminder1 Then
            custom_expired_daysAlert(WELSALIXAdmin3x.varCustomExpiryReminderDay3, clsAlert3x.alertType.item_custom_expired14)
        End If
        ' Road tax alerts are always raised at 5, 3 and 1 days, with no setting involved.
        road_tax_expired_daysAlert(5)
        road_tax_expired_daysAlert(3)
        road_tax_expired_daysAlert(1)

        If WELSALIXAdmin3x.varEmailReport <> "" Then
            autoEmailReport("day")
        End If
        If WELSALIXAdmin3x.varSendLastWeekReport Then
            autoEmailReport("weekly")
        End If
        If WELSALIXAdmin3x.varSendLastMonthReport Then
            autoEmailReport("monthly")
        End If
        If WELSALIXAdmin3x.varEmailVendorReport <> "" Then
            autoEmailVendorReport("day")
        End If
        ' The weekly and monthly vendor reports need both their period flag and a vendor report
        ' address. The matching general reports above need only the period flag.
        If WELSALIXAdmin3x.varSendLastWeekReport And WELSALIXAdmin3x.varEmailVendorReport <> "" Then
            autoEmailVendorReport("weekly")
        End If
        If WELSALIXAdmin3x.varSendLastMonthReport And WELSALIXAdmin3x.varEmailVendorReport <> "" Then
            autoEmailVendorReport("monthly")
        End If

        If WELSALIXAdmin3x.varLocalReport <> "" Then
            autoGenerateReport()
        End If


        If WELSALIXAdmin3x.varEnableVendorReorderStockEmail Then
            vendorReorderEmailAlert()
        End If

        If WELSALIXAdmin3x.varEnableItemUnderSalesEmail Then
            itemUnderSalesEmailAlert(False)
        End If

        If WELSALIXAdmin3x.varEnableStockSummaryEmail Then
            stockSummaryAlert()
        End If


        If WELSALIXAdmin3x.varEnableBirthdayReminder1 Then
            birthdayReminder(WELSALIXAdmin3x.varBirthdayReminderDay1, 1)
        End If
        If WELSALIXAdmin3x.varEnableBirthdayReminder2 Then
            birthdayReminder(WELSALIXAdmin3x.varBirthdayReminderDay2, 2)
        End If
        If WELSALIXAdmin3x.varEnableBirthdayReminder3 Then
            birthdayReminder(WELSALIXAdmin3x.varBirthdayReminderDay3, 3)
        End If



        reUploadReport()
        reUploadFailedReport()
        uploadOneUtamaZeroSalesRecord()
        service_history_reminder()

        If WELSALIXAdmin3x.varLayoutEnableCountDown Or WELSALIXAdmin3x.varLayoutReminder Then
            layoutReminder()
        End If


        If WELSALIXAdmin3x.varEnableCustomerNoTransAlert1 Then
            customerNoTransReminder(WELSALIXAdmin3x.varCustomerNoTransAlert1, clsAlert3x.alertType.customer_not_tran_1)
        End If
        If WELSALIXAdmin3x.varEnableCustomerNoTransAlert2 Then
            customerNoTransReminder(WELSALIXAdmin3x.varCustomerNoTransAlert2, clsAlert3x.alertType.customer_not_tran_2)
        End If
        If WELSALIXAdmin3x.varEnableCustomerNoTransAlert3 Then
            customerNoTransReminder(WELSALIXAdmin3x.varCustomerNoTransAlert3, clsAlert3x.alertType.customer_not_tran_3)
        End If

        If WELSALIXAdmin3x.varEnableCustomerAgingAlert1 Then
            customerAgingAlert(WELSALIXAdmin3x.varCustomerAgingAlert1, clsAlert3x.alertType.customer_aging_1)
        End If
        If WELSALIXAdmin3x.varEnableCustomerAgingAlert2 Then
            customerAgingAlert(WELSALIXAdmin3x.varCustomerAgingAlert2, clsAlert3x.alertType.customer_aging_2)
        End If
        If WELSALIXAdmin3x.varEnableCustomerAgingAlert3 Then
            customerAgingAlert(WELSALIXAdmin3x.varCustomerAgingAlert3, clsAlert3x.alertType.customer_aging_3)
        End If

        If WELSALIXAdmin3x.varEnableVehicleNextServiceReminder1 Then
            vehicleNextServiceReminder(WELSALIXAdmin3x.varVehicleNextServiceReminderDay1, clsAlert3x.alertType.vehicle_next_service_dateline_1)
        End If
        If WELSALIXAdmin3x.varEnableVehicleNextServiceReminder2 Then
            vehicleNextServiceReminder(WELSALIXAdmin3x.varVehicleNextServiceReminderDay2, clsAlert3x.alertType.vehicle_next_service_dateline_2)
        End If
        If WELSALIXAdmin3x.varEnableVehicleNextServiceReminder3 Then
            vehicleNextServiceReminder(WELSALIXAdmin3x.varVehicleNextServiceReminderDay3, clsAlert3x.alertType.vehicle_next_service_dateline_3)
        End If
        serviceHistoryTaskDueDate(clsAlert3x.alertType.thisSqcHaveTask)
        vehicleNextServiceDate(ixlavel.clsAlert3x.alertType.vehicle_next_service_date)
        deleteWebCamSnapOldPicture()
        redemptionExpiry()
        exportSQLAccountingNewData()
        syncReceipt()

        autoBackup()
        runScheduledSMS()
        ' The unread alert count is taken only after every job above has run. The alert form pops
        ' up only when that count is above zero and the pop-up setting is on.
        Dim cnt As Integer = alert_dll.getUnreadAlertCount_All
        lstTasks.Items.Add("Found " & cnt & " alerts")
        lstTasks.TopIndex = lstTasks.Items.Count - 1
        If cnt > 0 And WELSALIXAdmin3x.varRunnerPopUpAlert Then
            ' The unread-only flag and the unread date range are set before ShowDialog so that
            ' frmAlert3x opens on just those alerts.
            frmAlert3x.showUnReadOnly = True
            frmAlert3x.dtFr = alert_dll.getUnreadFromDate
            frmAlert3x.dtTo = alert_dll.getUnreadToDate
            frmAlert3x.ShowDialog()
        End If


        ' VB's And evaluates both sides, so the internet check runs even when background sync is
        ' off. If sync is off, there is no connection, or the account check fails, the form closes
        ' and the application exits, making the runner a one-pass job in those cases.
        If WELSALIXAdmin3x.backgroundSync And generalFile.checkInternet() Then
            If WELSALIX3x.checkAccountActive(tLabel) Then    'license checking
                ' Draws i from 0 to 99 to choose between a full sync and an attendance-only sync.
                ' With a chance of 30 and a draw of 42, the full sync is skipped, and attendance
                ' sync runs if it is enabled. A chance of 100 always runs the full sync and never
                ' the attendance sync, while a chance of 0 never runs the full sync.
                Dim rnd As New Random
                Dim i As Integer = rnd.Next(0, 100)
                If i < WELSALIXAdmin3x.varBackgroundSyncFullChance Or WELSALIXAdmin3x.varBackgroundSyncFullChance = 100 Then
                    lstTasks.Items.Add("Start general DB sync.")
                    syncdb()
                End If
                If WELSALIXAdmin3x.varBackgroundSyncAttn And i >= WELSALIXAdmin3x.varBackgroundSyncFullChance And WELSALIXAdmin3x.varBackgroundSyncFullChance <> 100 Then
                    lstTasks.Items.Add("Start attendance sync.")
                    syncAttn()
                End If

                ' This receipt count is used only for the log line. syncdb_receipt is called
                ' whatever the count is, including zero.
                Dim cmd As SqlClient.SqlCommand = getCmd()

                cmd.CommandText = "SELECT COUNT(*) as cn from pos p left join pos_uuid pu on pu.pos_uuid = p.posuuid where p.offline =2  or ( pos_uuid is null and (void is null or void = '0') )  and companyid=@companyid"
                cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                cmd.Connection.Open()
                Dim idr As Integer
                idr = CInt(cmd.ExecuteScalar)
                cmd.Connection.Close()
                lstTasks.Items.Add("Start POS receipt sync for " & idr & " receipts.")
                syncdb_receipt()
            Else
                Me.Close()
                Application.Exit()
            End If
        Else
            Me.Close()
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Loads the sync step list, then starts its processing on a separate thread and starts tSync.
    ''' It does nothing once the account expiry date is at or before the current time.
    ''' </summary>
    Private Sub syncdb()
        Dim s As New dq()

        Dim ok As Date = WELSALIX3x.expirydate

        If ok <= Now() Then
            Return
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()
        ' Rows come back ordered by sync_status, then step number, then the oldest lastsync first.
        ' Rows whose function_name is syncReceipt are left out of this list.
        Dim cmd_str As String = "select stepno, label, function_name, sync_status, lastsync from syncdb where function_name !='syncReceipt' order by sync_status, stepno, lastsync"
        cmd_str = t_my_select(cmd_str)
        cmd.CommandText = cmd_str

        cmd.Connection.Open()
        Dim idr As SqlDataReader
        idr = cmd.ExecuteReader

        s.aoa = New DataTable
        ' The reader is fully loaded into s.aoa before the connection is closed, so the worker
        ' thread works from the in-memory table rather than an open reader.
        s.aoa.Load(idr)
        cmd.Connection.Close()

        ' The worker thread is started before tSync, and neither call waits, so syncdb returns
        ' right away to Load.
        dbsync = New Thread(AddressOf s.aob)
        dbsync.Start()
        tSync.Start()
    End Sub

End Class
