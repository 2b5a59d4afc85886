' Builds the general settings page of frmSetting3x entirely in code inside container.Panel2. The
' page holds the system mode and offline options, the setting and shared folders, the
' client-server database fields, the window or kiosk mode, the legacy auto-sync schedule and the
' theme colours. Each control is seeded from the shared WELSALIXAdmin3x values,
' My.Settings.fileLoc or dbloc_btn, and is placed by offsetting from the control laid out before
' it. It is then wired to a handler of this class that reacts to later edits. The database text
' boxes are enabled only when the stored database type is exactly "clientserver". Because the
' panel is cleared first, calling the method again redraws the page from whatever the stored
' values are at that moment.
Option Strict On

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

#Region "SystemGeneralSetting"

    ''' <summary>
    ''' Rebuilds the general settings page from scratch each time it is shown. Every control is
    ''' created here, filled from the stored WELSALIXAdmin3x values or My.Settings, and only then
    ''' given its change handler. That way loading a stored value does not raise the handler, unless
    ''' the handler was attached first.
    ''' </summary>
    Private Sub System_general()
        ' Removes whatever page was shown before. Without this, each call would stack a second
        ' full set of controls, with the same names, on top of the old ones.
        container.Panel2.Controls.Clear()

        ' The toolbar save button is switched off for this page, which supplies its own Save
        ' button, wired to btnSave_Click at the end of this method.
        tsBtnSaveSetting.Enabled = False

        ' Coordinates here are relative to the g1 group box that this check box is added to later,
        ' not to the panel.
        Dim chkOfflineMode As New CheckBox
        chkOfflineMode.Name = "chkOfflineMode"
        chkOfflineMode.Text = "Offline Mode"
        chkOfflineMode.Width = 100
        chkOfflineMode.Height = 20
        chkOfflineMode.Location = New Point(150, 15)
        If pos_global_local = True Then
            chkOfflineMode.Checked = True
            chkOfflineMode.Enabled = False
        End If
        ' This runs after the pos_global_local branch, so in that mode the box stays disabled, but
        ' its tick comes from varOfflineMode rather than being forced on. The handler is attached
        ' only after this, so loading the stored value does not raise
        ' chkOfflineMode_CheckedChanged.
        chkOfflineMode.Checked = WELSALIXAdmin3x.varOfflineMode
        AddHandler chkOfflineMode.CheckedChanged, AddressOf chkOfflineMode_CheckedChanged

        Dim chkOfflineModeAllowContactDuplicate As New CheckBox
        chkOfflineModeAllowContactDuplicate.Name = "chkOfflineModeAllowContactDuplicate"
        chkOfflineModeAllowContactDuplicate.Text = "Allow Same Contact In Offline Mode"
        chkOfflineModeAllowContactDuplicate.Width = 300
        chkOfflineModeAllowContactDuplicate.Height = 20
        chkOfflineModeAllowContactDuplicate.Location = New Point(150, 35)
        chkOfflineModeAllowContactDuplicate.Checked = WELSALIXAdmin3x.varOfflineModeAllowDuplicateContact
        AddHandler chkOfflineModeAllowContactDuplicate.CheckedChanged, AddressOf chkOfflineModeAllowContactDuplicate_CheckedChanged

        ' The first test ticks this button for any type other than "clientserver", but the If
        ' below overwrites that result. For example, with an empty type it is first set True, then
        ' set False, and rdoClientServer is not ticked either, so neither radio button shows as
        ' selected.
        Dim rdoSingle As New RadioButton
        If WELSALIXAdmin3x.varSystemDatabaseType <> "clientserver" Then
            rdoSingle.Checked = True
        End If
        rdoSingle.Name = "rdoSingle"
        rdoSingle.Text = "Stand alone"
        rdoSingle.Width = 130
        rdoSingle.Location = New Point(10, 35)
        ' This decides the final state: only the exact string "standalone" leaves Stand alone
        ' ticked.
        If WELSALIXAdmin3x.varSystemDatabaseType = "standalone" Then
            rdoSingle.Checked = True
        Else
            rdoSingle.Checked = False
        End If
        AddHandler rdoSingle.CheckedChanged, AddressOf rdoSingle_CheckedChanged

        Dim rdoClientServer As New RadioButton
        ' Only the exact string "clientserver" ticks this button. The same Checked value later
        ' decides whether the database text boxes in gDB are enabled.
        If WELSALIXAdmin3x.varSystemDatabaseType = "clientserver" Then
            rdoClientServer.Checked = True
        End If
        rdoClientServer.Name = "rdoClientServer"
        rdoClientServer.Text = "Client and Server"
        rdoClientServer.Width = 130
        rdoClientServer.Location = New Point(10, 60)
        AddHandler rdoClientServer.CheckedChanged, AddressOf rdoClientServer_CheckedChanged

        Dim btnLocalDB As New Button
        btnLocalDB.Name = "btnLocalDB"
        btnLocalDB.Text = "LocalDB Setting"
        btnLocalDB.Width = 130
        ' Placed directly to the right of the Client and Server button on the same row: X = 10 +
        ' 130 = 140, Y = 60 inside g1.
        btnLocalDB.Location = New Point((rdoClientServer.Location.X + rdoClientServer.Width), rdoClientServer.Location.Y)
        AddHandler btnLocalDB.Click, AddressOf btnLocalDB_Click

        Dim btnMySQLDB As New Button
        btnMySQLDB.Name = "btnMySQLDB"
        btnMySQLDB.Text = "MySQL Setting"
        btnMySQLDB.Width = 130
        ' Stacked under the LocalDB button. With the default button height of 23 this gives Y = 60
        ' + 23 = 83.
        btnMySQLDB.Location = New Point(btnLocalDB.Location.X, (btnLocalDB.Location.Y + btnLocalDB.Height))
        AddHandler btnMySQLDB.Click, AddressOf btnMySQLDB_Click


        ' The group is 120 high, so the folder rows below start at Y = 10 + 120 + 5 = 135 on the
        ' panel.
        Dim g1 As New GroupBox
        g1.Name = "g1"
        g1.Text = "System"
        g1.Location = New Point(10, 10)
        g1.Height = 120
        g1.Width = 350
        g1.Controls.Add(rdoSingle)
        g1.Controls.Add(rdoClientServer)
        g1.Controls.Add(btnLocalDB)
        g1.Controls.Add(btnMySQLDB)
        g1.Controls.Add(chkOfflineMode)
        g1.Controls.Add(chkOfflineModeAllowContactDuplicate)

        Dim lblSettingFolder As New Label
        lblSettingFolder.Name = "lblSettingFolder"
        lblSettingFolder.Text = "Setting Folder"
        lblSettingFolder.Location = New Point(10, g1.Location.Y + g1.Height + 5)

        Dim txtSysFolder As New TextBox
        txtSysFolder.Name = "txtSysFolder"
        txtSysFolder.Width = 100
        ' The box is read-only, so the user cannot type into it; its text changes only when code
        ' sets it. The handler is attached after the initial text is loaded, so filling the box
        ' here does not raise txtSysFolder_TextChanged.
        txtSysFolder.Text = My.Settings.fileLoc
        ' The label keeps its default width of 100, so the text box starts at X = 10 + 100 + 10 =
        ' 120.
        txtSysFolder.Location = New Point(lblSettingFolder.Location.X + lblSettingFolder.Width + 10, lblSettingFolder.Location.Y)
        txtSysFolder.ReadOnly = True
        AddHandler txtSysFolder.TextChanged, AddressOf txtSysFolder_TextChanged

        Dim btnSysFolder As New Button
        btnSysFolder.Name = "btnSysFolder"
        btnSysFolder.Text = "..."
        btnSysFolder.Width = 35
        btnSysFolder.Height = 20
        btnSysFolder.Location = New Point(txtSysFolder.Location.X + txtSysFolder.Width + 10, txtSysFolder.Location.Y)
        AddHandler btnSysFolder.Click, AddressOf btnSysFolder_Click


        Dim lblNetworkShared As New Label
        lblNetworkShared.Name = "lblNetworkShared"
        lblNetworkShared.Text = "Network Shared"
        ' Placed one label height under Setting Folder; with the default label height of 23 this
        ' is Y = 135 + 23 = 158.
        lblNetworkShared.Location = New Point(lblSettingFolder.Location.X, lblSettingFolder.Location.Y + lblSettingFolder.Height)


        Dim txtNetworkSharedFolder As New TextBox
        txtNetworkSharedFolder.Name = "txtNetworkSharedFolder"
        txtNetworkSharedFolder.Width = 100
        txtNetworkSharedFolder.ReadOnly = True
        txtNetworkSharedFolder.Text = WELSALIXAdmin3x.varSharedFolder
        ' When no shared folder is stored, the box shows the local setting folder from
        ' My.Settings.fileLoc instead of staying blank.
        If txtNetworkSharedFolder.Text = "" Then
            txtNetworkSharedFolder.Text = My.Settings.fileLoc
        End If
        txtNetworkSharedFolder.Location = New Point(lblNetworkShared.Location.X + lblNetworkShared.Width + 10, lblNetworkShared.Location.Y)

        Dim btnNetworkFolder As New Button
        btnNetworkFolder.Name = "btnNetworkFolder"
        btnNetworkFolder.Text = "..."
        btnNetworkFolder.Width = 35
        btnNetworkFolder.Height = 20
        btnNetworkFolder.Location = New Point(txtNetworkSharedFolder.Location.X + txtNetworkSharedFolder.Width + 10, txtNetworkSharedFolder.Location.Y)
        AddHandler btnNetworkFolder.Click, AddressOf btnNetworkFolder_Click


        ' sharedimages / adminimage
        Dim chkSharedImages As New CheckBox
        chkSharedImages.Name = "chkSharedImages"
        chkSharedImages.Width = 100
        chkSharedImages.Text = "Shared Images"
        ' Aligned with the shared folder text box and placed on the row under the Network Shared
        ' label, so the two check boxes sit beneath that path.
        chkSharedImages.Location = New Point(txtNetworkSharedFolder.Location.X, lblNetworkShared.Location.Y + lblNetworkShared.Height)
        chkSharedImages.Checked = WELSALIXAdmin3x.varSharedImages
        AddHandler chkSharedImages.CheckedChanged, AddressOf chkSharedImages_CheckedChanged

        Dim chkSharedAdmin As New CheckBox
        chkSharedAdmin.Name = "chkSharedAdmin"
        chkSharedAdmin.Width = 100
        chkSharedAdmin.Text = "Shared Admin"
        chkSharedAdmin.Location = New Point(chkSharedImages.Location.X, chkSharedImages.Location.Y + chkSharedImages.Height)
        chkSharedAdmin.Checked = WELSALIXAdmin3x.varSharedAdmin
        AddHandler chkSharedAdmin.CheckedChanged, AddressOf chkSharedAdmin_CheckedChanged

        ' The system group and the folder rows go onto the panel now; the database, kiosk, sync
        ' and theme groups are added further down as each is completed.
        container.Panel2.Controls.Add(g1)
        container.Panel2.Controls.Add(lblSettingFolder)
        container.Panel2.Controls.Add(txtSysFolder)
        container.Panel2.Controls.Add(btnSysFolder)
        container.Panel2.Controls.Add(lblNetworkShared)
        container.Panel2.Controls.Add(txtNetworkSharedFolder)
        container.Panel2.Controls.Add(btnNetworkFolder)
        container.Panel2.Controls.Add(chkSharedImages)
        container.Panel2.Controls.Add(chkSharedAdmin)

        '==========================================
        'db nname
        Dim txtServerDBName As New TextBox
        If WELSALIXAdmin3x.varServerDBName <> "" Then
            txtServerDBName.Text = WELSALIXAdmin3x.varServerDBName
        End If
        '==============================
        'Client Server Setting
        Dim intLabelWidth As Integer = 100
        Dim lblServerAddress As New Label
        lblServerAddress.Text = "Server IP"
        lblServerAddress.Width = intLabelWidth
        lblServerAddress.Location = New Point(10, 20)

        Dim txtServerAddress As New TextBox
        txtServerAddress.Name = "txtServerAddress"
        txtServerAddress.Text = WELSALIXAdmin3x.varServerIP
        txtServerAddress.Width = 140
        txtServerAddress.Location = New Point(lblServerAddress.Location.X + lblServerAddress.Width + 10, lblServerAddress.Location.Y)
        ' The server fields are editable only when the stored type ticked Client and Server.
        ' Switching the radio buttons afterwards does not change Enabled here; only
        ' rdoClientServer_CheckedChanged can do that.
        If rdoClientServer.Checked = False Then
            txtServerAddress.Enabled = False
        End If
        ' Edits are reported on LostFocus, so the handler runs once when the user leaves the field
        ' rather than on every keystroke.
        AddHandler txtServerAddress.LostFocus, AddressOf txtServerAddress_LostFocus

        Dim lblServerPort As New Label
        lblServerPort.Text = "Port"
        lblServerPort.Width = intLabelWidth
        lblServerPort.Location = New Point(10, lblServerAddress.Location.Y + lblServerAddress.Height)

        Dim txtServerPort As New TextBox
        txtServerPort.Name = "txtServerPort"
        txtServerPort.Text = WELSALIXAdmin3x.varServerPort
        txtServerPort.Width = 140
        txtServerPort.Location = New Point(lblServerPort.Location.X + lblServerPort.Width + 10, lblServerPort.Location.Y)
        If rdoClientServer.Checked = False Then
            txtServerPort.Enabled = False
        End If
        AddHandler txtServerPort.LostFocus, AddressOf txtServerPort_LostFocus

        Dim lblUserName As New Label
        lblUserName.Text = "UserName"
        lblUserName.Width = intLabelWidth
        lblUserName.Location = New Point(10, lblServerPort.Location.Y + lblServerPort.Height)

        Dim txtServerUser As New TextBox
        txtServerUser.Name = "txtServerUser"
        txtServerUser.Text = WELSALIXAdmin3x.varServerUser
        txtServerUser.Width = 140
        txtServerUser.Location = New Point(lblUserName.Location.X + lblUserName.Width + 10, lblUserName.Location.Y)
        If rdoClientServer.Checked = False Then
            txtServerUser.Enabled = False
        End If
        AddHandler txtServerUser.LostFocus, AddressOf txtServerUser_LostFocus

        Dim lblPassword As New Label
        lblPassword.Text = "Password"
        lblPassword.Width = intLabelWidth
        lblPassword.Location = New Point(10, lblUserName.Location.Y + lblUserName.Height)

        Dim txtServerPwd As New TextBox
        txtServerPwd.Name = "txtServerPwd"
        txtServerPwd.Text = WELSALIXAdmin3x.varServerPwd
        ' The stored password is loaded as text but shown masked with asterisks.
        txtServerPwd.PasswordChar = "*"c
        txtServerPwd.Width = 140
        txtServerPwd.Location = New Point(lblPassword.Location.X + lblPassword.Width + 10, lblPassword.Location.Y)
        AddHandler txtServerPwd.LostFocus, AddressOf txtServerPwd_LostFocus
        If rdoClientServer.Checked = False Then
            txtServerPwd.Enabled = False
        End If

        Dim lblServerDBName As New Label
        lblServerDBName.Text = "Database Name"
        lblServerDBName.Width = intLabelWidth
        lblServerDBName.Location = New Point(10, lblPassword.Location.Y + lblPassword.Height)

        txtServerDBName.Name = "txtServerDBName"
        txtServerDBName.Text = WELSALIXAdmin3x.varServerDBName
        txtServerDBName.Width = 140
        txtServerDBName.Location = New Point(lblServerDBName.Location.X + lblServerDBName.Width + 10, lblServerDBName.Location.Y)
        If rdoClientServer.Checked = False Then
            txtServerDBName.Enabled = False
        End If
        AddHandler txtServerDBName.LostFocus, AddressOf txtServerDBName_LostFocus

        Dim lblDBLoc As New Label
        lblDBLoc.Text = "Database Folder"
        lblDBLoc.Width = intLabelWidth
        lblDBLoc.Location = New Point(10, lblServerDBName.Location.Y + lblServerDBName.Height)

        Dim txtDBLoc As New TextBox
        txtDBLoc.Name = "txtDBLoc"
        ' Shows dbloc_btn read-only, so this path can change only through code such as the
        ' btnDBLoc_Click handler, never by typing.
        txtDBLoc.Text = dbloc_btn
        txtDBLoc.Width = 140
        txtDBLoc.Location = New Point(lblDBLoc.Location.X + lblDBLoc.Width + 10, lblDBLoc.Location.Y)
        txtDBLoc.ReadOnly = True

        Dim btnDBLoc As New Button
        btnDBLoc.Text = "..."
        btnDBLoc.Width = 30
        btnDBLoc.Height = 20
        btnDBLoc.Location = New Point(txtDBLoc.Location.X + txtDBLoc.Width + 10, txtDBLoc.Location.Y)
        AddHandler btnDBLoc.Click, AddressOf btnDBLoc_Click

        Dim gDB As New GroupBox
        gDB.Text = "Database"
        ' The database group starts just under the Shared Admin check box, so its position follows
        ' the folder rows above it.
        gDB.Location = New Point(10, chkSharedAdmin.Location.Y + chkSharedAdmin.Height)
        gDB.Width = g1.Width
        gDB.Height = 200
        gDB.Controls.Add(lblServerAddress)
        gDB.Controls.Add(txtServerAddress)
        gDB.Controls.Add(lblServerPort)
        gDB.Controls.Add(txtServerPort)
        gDB.Controls.Add(lblUserName)
        gDB.Controls.Add(txtServerUser)
        gDB.Controls.Add(lblPassword)
        gDB.Controls.Add(txtServerPwd)
        gDB.Controls.Add(lblServerDBName)
        gDB.Controls.Add(txtServerDBName)
        gDB.Controls.Add(lblDBLoc)
        gDB.Controls.Add(txtDBLoc)
        gDB.Controls.Add(btnDBLoc)

        container.Panel2.Controls.Add(gDB)

        '=======================================
        Dim g2 As New GroupBox
        Dim rdoWindow As New RadioButton
        Dim rdoKiosk As New RadioButton
        Dim chkFrmTopMost As New CheckBox

        rdoWindow.Name = "rdoWindow"
        rdoWindow.Text = "Window"
        rdoWindow.Width = 150
        rdoWindow.Location = New Point(10, 15)
        ' Unlike most controls on this page, both kiosk radio buttons get their handler before the
        ' stored mode is applied. Setting Checked from varKioskMode below therefore already raises
        ' kiosk_changed while the page is being built.
        AddHandler rdoWindow.CheckedChanged, AddressOf kiosk_changed

        rdoKiosk.Name = "rdoKiosk"
        rdoKiosk.Text = "Kiosk"
        rdoKiosk.Width = 150
        rdoKiosk.Location = New Point(rdoWindow.Location.X + rdoWindow.Width, rdoWindow.Location.Y)
        AddHandler rdoKiosk.CheckedChanged, AddressOf kiosk_changed
        ' Only "window" or "kiosk" selects a button; any other stored value leaves both unchecked.
        ' Because both buttons share g2, a later click on one clears the other automatically.
        If WELSALIXAdmin3x.varKioskMode = "window" Then
            rdoWindow.Checked = True
            rdoKiosk.Checked = False
        ElseIf WELSALIXAdmin3x.varKioskMode = "kiosk" Then
            rdoWindow.Checked = False
            rdoKiosk.Checked = True
        End If

        chkFrmTopMost.Name = "chkFrmTopMost"
        chkFrmTopMost.Text = "Top Most"
        chkFrmTopMost.Location = New Point(rdoKiosk.Location.X, rdoKiosk.Location.Y + rdoKiosk.Height + 10)
        chkFrmTopMost.Checked = WELSALIXAdmin3x.varTopMost
        ' The Top Most box shares kiosk_changed with the two radio buttons, so that one handler
        ' sees every change in this group.
        AddHandler chkFrmTopMost.CheckedChanged, AddressOf kiosk_changed

        g2.Text = "Kiosk"
        g2.Width = 350
        g2.Height = 100
        g2.Controls.Add(rdoWindow)
        g2.Controls.Add(rdoKiosk)
        g2.Controls.Add(chkFrmTopMost)
        ' The kiosk group forms the right-hand column beside g1: X = 10 + 350 + 10 = 370, Y = 10.
        g2.Location = New Point(g1.Location.X + g1.Width + 10, g1.Location.Y)

        '=======================================
        Dim g3 As New GroupBox
        Dim chkEnableAutoSync As New CheckBox
        Dim chkShutDownAfterSync As New CheckBox
        Dim cboAutoSyncFreq As New ComboBox
        Dim nuAutoSyncHour As New NumericUpDown
        Dim nuAutoSyncMin As New NumericUpDown
        Dim cboAutoSyncAMPM As New ComboBox
        Dim chkAutoSyncAllowDelay As New CheckBox
        Dim chkShutDownAfterAutoSync As New CheckBox

        chkEnableAutoSync.Name = "chkEnableAutoSync"
        chkEnableAutoSync.Text = "Enable Auto Sync"
        chkEnableAutoSync.Width = 120
        chkEnableAutoSync.Checked = WELSALIXAdmin3x.varAutoSync
        chkEnableAutoSync.Location = New Point(20, 20)
        AddHandler chkEnableAutoSync.CheckedChanged, AddressOf chkEnableAutoSync_CheckedChanged

        chkShutDownAfterSync.Name = "chkShutDownAfterSync"
        chkShutDownAfterSync.Text = "Shut Down PC After Sync"
        chkShutDownAfterSync.Width = 200
        chkShutDownAfterSync.Checked = WELSALIXAdmin3x.varShutDownAfterSync
        chkShutDownAfterSync.Location = New Point(chkEnableAutoSync.Location.X + chkEnableAutoSync.Width, chkEnableAutoSync.Location.Y)
        AddHandler chkShutDownAfterSync.CheckedChanged, AddressOf chkShutDownAfterSync_CheckedChanged


        cboAutoSyncFreq.Name = "cboAutoSyncFreq"
        cboAutoSyncFreq.Width = 200
        ' The stored text is set before any items exist. The combo keeps its default editable
        ' style, so the text shows even if it matches none of the entries added below.
        cboAutoSyncFreq.Text = WELSALIXAdmin3x.varAutoSyncFrequency
        cboAutoSyncFreq.Location = New Point(chkEnableAutoSync.Location.X, chkEnableAutoSync.Location.Y + chkEnableAutoSync.Height)
        ' These strings are the only values offered in the drop-down. The handler is attached
        ' after they are added, so filling the list does not raise it.
        cboAutoSyncFreq.Items.Add("One Time Per Day")
        cboAutoSyncFreq.Items.Add("Every 3 Minutes")
        cboAutoSyncFreq.Items.Add("Every 5 Minutes")
        cboAutoSyncFreq.Items.Add("Every 10 Minutes")
        cboAutoSyncFreq.Items.Add("Every 15 Minutes")
        cboAutoSyncFreq.Items.Add("Every 30 Minutes")
        cboAutoSyncFreq.Items.Add("Every 45 Minutes")
        cboAutoSyncFreq.Items.Add("Every 60 Minutes")
        cboAutoSyncFreq.Items.Add("Every 120 Minutes")
        cboAutoSyncFreq.Items.Add("Every 360 Minutes")
        cboAutoSyncFreq.Items.Add("Every 480 Minutes")

        AddHandler cboAutoSyncFreq.SelectedValueChanged, AddressOf cboAutoSyncFreq_SelectedValueChanged

        nuAutoSyncHour.Name = "nuAutoSyncHour"
        nuAutoSyncHour.Width = 80
        ' The range is set before the value, so a stored hour outside 0 to 24 raises
        ' ArgumentOutOfRangeException here instead of being clamped.
        nuAutoSyncHour.Minimum = 0
        nuAutoSyncHour.Maximum = 24
        nuAutoSyncHour.Value = WELSALIXAdmin3x.varAutoSyncHour
        nuAutoSyncHour.Location = New Point(cboAutoSyncFreq.Location.X, cboAutoSyncFreq.Location.Y + cboAutoSyncFreq.Height + 3)
        AddHandler nuAutoSyncHour.ValueChanged, AddressOf nuAutoSyncHour_ValueChanged

        nuAutoSyncMin.Name = "nuAutoSyncMin"
        nuAutoSyncMin.Width = 80
        ' Here the value is set before the range is narrowed. While the default range of 0 to 100
        ' applies, a stored 75 is accepted, and setting Maximum to 60 then pulls it down to 60. A
        ' stored value above 100 throws. The handler is attached only afterwards, so that clamp is
        ' not reported.
        nuAutoSyncMin.Value = WELSALIXAdmin3x.varAutoSyncMin
        nuAutoSyncMin.Minimum = 0
        nuAutoSyncMin.Maximum = 60
        nuAutoSyncMin.Location = New Point(nuAutoSyncHour.Location.X + nuAutoSyncHour.Width, nuAutoSyncHour.Location.Y)
        AddHandler nuAutoSyncMin.ValueChanged, AddressOf nuAutoSyncMin_ValueChanged

        cboAutoSyncAMPM.Name = "cboAutoSyncAMPM"
        cboAutoSyncAMPM.Width = 80
        ' Like the frequency box, this shows the stored AM or PM text before the two choices are
        ' added to the list.
        cboAutoSyncAMPM.Text = WELSALIXAdmin3x.varAutoSyncAMPM  'PM/AM
        cboAutoSyncAMPM.Items.Add("AM")
        cboAutoSyncAMPM.Items.Add("PM")
        cboAutoSyncAMPM.Location = New Point(nuAutoSyncMin.Location.X + nuAutoSyncMin.Width, nuAutoSyncMin.Location.Y)
        AddHandler cboAutoSyncAMPM.SelectedValueChanged, AddressOf cboAutoSyncAMPM_SelectedValueChanged

        chkAutoSyncAllowDelay.Name = "chkAutoSyncAllowDelay"
        chkAutoSyncAllowDelay.Text = "Allow Delay"
        chkAutoSyncAllowDelay.Width = 100
        chkAutoSyncAllowDelay.Checked = WELSALIXAdmin3x.varAutoSyncAllowDelay
        chkAutoSyncAllowDelay.Location = New Point(nuAutoSyncHour.Location.X, nuAutoSyncHour.Location.Y + nuAutoSyncHour.Height)
        AddHandler chkAutoSyncAllowDelay.CheckedChanged, AddressOf chkAutoSyncAllowDelay_CheckedChanged


        chkShutDownAfterAutoSync.Name = "chkShutDownAfterAutoSync"
        chkShutDownAfterAutoSync.Text = "Shut Down PC After Auto Sync"
        chkShutDownAfterAutoSync.Width = 200
        chkShutDownAfterAutoSync.Checked = WELSALIXAdmin3x.varShutDownAfterAutoSync
        chkShutDownAfterAutoSync.Location = New Point(chkAutoSyncAllowDelay.Location.X + chkAutoSyncAllowDelay.Width, chkAutoSyncAllowDelay.Location.Y)
        AddHandler chkShutDownAfterAutoSync.CheckedChanged, AddressOf chkShutDownAfterAutoSync_CheckedChanged

        g3.Name = "grpSync"
        g3.Text = "[Legacy]Synchronization (Please Use Background Sync)"
        g3.Width = 350
        g3.Height = 120
        ' The legacy sync group sits under the kiosk group in the right column: Y = 10 + 100 =
        ' 110.
        g3.Location = New Point(g2.Location.X, g2.Location.Y + g2.Height)
        g3.Controls.Add(chkEnableAutoSync)
        g3.Controls.Add(chkShutDownAfterSync)
        g3.Controls.Add(cboAutoSyncFreq)
        g3.Controls.Add(nuAutoSyncHour)
        g3.Controls.Add(nuAutoSyncMin)
        g3.Controls.Add(cboAutoSyncAMPM)
        g3.Controls.Add(chkAutoSyncAllowDelay)
        g3.Controls.Add(chkShutDownAfterAutoSync)

        '=====================================
        Dim gTheme As New GroupBox

        Dim lblTheme_Color As New Label

        Dim chkborder As New CheckBox
        chkborder.Name = "chkborder"
        chkborder.Text = "Border"
        chkborder.Width = intLabelWidth
        chkborder.Location = New Point(10, 30)
        ' The border option is loaded from varPosBorder before its handler is attached, so loading
        ' it raises no event.
        chkborder.Checked = WELSALIXAdmin3x.varPosBorder
        AddHandler chkborder.CheckedChanged, AddressOf chkborder_checkedchanged

        lblTheme_Color.Name = "lblTheme_Color"
        lblTheme_Color.Text = "Background Color"
        lblTheme_Color.Width = intLabelWidth
        lblTheme_Color.Location = New Point(chkborder.Location.X, chkborder.Location.Y + chkborder.Height + 10)

        Dim btnTheme_Color As New Button
        btnTheme_Color.Name = "btnTheme_Color"
        btnTheme_Color.Text = "Background Color"
        btnTheme_Color.Width = 130
        btnTheme_Color.Height = 30
        ' The stored colour is a comma-separated string, and its first three parts become red,
        ' green and blue. For example, "55,97,128" gives Color.FromArgb(55, 97, 128). Any parts
        ' after the third are ignored. Fewer than three parts, a non-numeric part or a value
        ' outside 0 to 255 throws, and the rest of the page is then never built.
        Dim str_theme_Color() As String = Split(WELSALIXAdmin3x.varThemeBackColor, ",")
        btnTheme_Color.BackColor = Color.FromArgb(CInt(str_theme_Color(0)), CInt(str_theme_Color(1)), CInt(str_theme_Color(2)))

        Dim str_theme_ForeColor() As String = Split(WELSALIXAdmin3x.varThemeForeColor, ",")
        ' The button's text is drawn in the stored foreground colour, so it previews the theme's
        ' text on its background.
        btnTheme_Color.ForeColor = Color.FromArgb(CInt(str_theme_ForeColor(0)), CInt(str_theme_ForeColor(1)), CInt(str_theme_ForeColor(2)))

        btnTheme_Color.Location = New Point(lblTheme_Color.Location.X + lblTheme_Color.Width, lblTheme_Color.Location.Y)
        AddHandler btnTheme_Color.Click, AddressOf btnTheme_Color_Click
        '============================================================================================================

        Dim lblTheme_ForeColor As New Label

        lblTheme_ForeColor.Name = "lblTheme_ForeColor"
        lblTheme_ForeColor.Text = "Fore Color"
        lblTheme_ForeColor.Width = intLabelWidth
        lblTheme_ForeColor.Location = New Point(lblTheme_Color.Location.X, lblTheme_Color.Location.Y + lblTheme_Color.Height + 10)

        Dim btnTheme_ForeColor As New Button
        btnTheme_ForeColor.Name = "btnTheme_ForeColor"
        btnTheme_ForeColor.Text = "Fore Color"
        btnTheme_ForeColor.Width = 130
        btnTheme_ForeColor.Height = 30
        ' This is parsed from the same stored strings as the background button, so both buttons
        ' show the identical background and foreground pair.
        Dim str_theme_Color2() As String = Split(WELSALIXAdmin3x.varThemeBackColor, ",")
        btnTheme_ForeColor.BackColor = Color.FromArgb(CInt(str_theme_Color2(0)), CInt(str_theme_Color2(1)), CInt(str_theme_Color2(2)))

        Dim str_theme_ForeColor2() As String = Split(WELSALIXAdmin3x.varThemeForeColor, ",")
        btnTheme_ForeColor.ForeColor = Color.FromArgb(CInt(str_theme_ForeColor2(0)), CInt(str_theme_ForeColor2(1)), CInt(str_theme_ForeColor2(2)))

        btnTheme_ForeColor.Location = New Point(lblTheme_ForeColor.Location.X + lblTheme_ForeColor.Width, lblTheme_ForeColor.Location.Y)
        AddHandler btnTheme_ForeColor.Click, AddressOf btnTheme_ForeColor_Click
        '=============================================================
        Dim lblTheme_ItemPanelColor As New Label

        lblTheme_ItemPanelColor.Name = "lblTheme_ItemPanelColor"
        lblTheme_ItemPanelColor.Text = "Item Panel Backcolor"
        lblTheme_ItemPanelColor.Width = intLabelWidth
        lblTheme_ItemPanelColor.Location = New Point(lblTheme_ForeColor.Location.X, lblTheme_ForeColor.Location.Y + lblTheme_ForeColor.Height + 10)

        Dim btnTheme_ItemPanelColor As New Button
        btnTheme_ItemPanelColor.Name = "btnTheme_ItemPanelColor"
        btnTheme_ItemPanelColor.Text = "Item Panel Color"
        btnTheme_ItemPanelColor.Width = 130
        btnTheme_ItemPanelColor.Height = 30

        ' Only the background of this button follows the stored item panel colour; its text colour
        ' stays at the default.
        Dim str_theme_ItemPanelColor() As String = Split(WELSALIXAdmin3x.varThemeItemPanelBackColor, ",")
        btnTheme_ItemPanelColor.BackColor = Color.FromArgb(CInt(str_theme_ItemPanelColor(0)), CInt(str_theme_ItemPanelColor(1)), CInt(str_theme_ItemPanelColor(2)))

        btnTheme_ItemPanelColor.Location = New Point(lblTheme_ItemPanelColor.Location.X + lblTheme_ItemPanelColor.Width, lblTheme_ItemPanelColor.Location.Y)
        AddHandler btnTheme_ItemPanelColor.Click, AddressOf btnTheme_ItemPanelColor_Click
        '========================
        Dim lblTheme_reset As New Label

        lblTheme_reset.Name = "lblTheme_reset"
        lblTheme_reset.Text = "Reset"
        lblTheme_reset.Width = intLabelWidth
        lblTheme_reset.Location = New Point(lblTheme_ItemPanelColor.Location.X, lblTheme_ItemPanelColor.Location.Y + lblTheme_ItemPanelColor.Height + 10)

        Dim btnTheme_reset As New Button
        btnTheme_reset.Name = "btnTheme_reset"
        btnTheme_reset.Text = "Reset Color"
        btnTheme_reset.Width = 130
        btnTheme_reset.Height = 30
        ' The reset button always shows these fixed colours, whatever theme is currently stored.
        btnTheme_reset.BackColor = Color.FromArgb(55, 97, 128)
        btnTheme_reset.ForeColor = Color.FromArgb(255, 255, 255)
        btnTheme_reset.Location = New Point(lblTheme_reset.Location.X + lblTheme_reset.Width, lblTheme_reset.Location.Y)
        AddHandler btnTheme_reset.Click, AddressOf btnTheme_reset_Click

        gTheme.Name = "grpTheme"
        gTheme.Text = "Theme"
        gTheme.Width = g3.Width
        gTheme.Height = 200
        ' The theme group continues the right column under the sync group: Y = 110 + 120 + 10 =
        ' 240.
        gTheme.Location = New Point(g3.Location.X, g3.Location.Y + g3.Height + 10)
        gTheme.Controls.Add(lblTheme_Color)
        gTheme.Controls.Add(btnTheme_Color)
        gTheme.Controls.Add(lblTheme_ForeColor)
        gTheme.Controls.Add(btnTheme_ForeColor)
        gTheme.Controls.Add(lblTheme_ItemPanelColor)
        gTheme.Controls.Add(btnTheme_ItemPanelColor)
        gTheme.Controls.Add(lblTheme_reset)
        gTheme.Controls.Add(btnTheme_reset)
        gTheme.Controls.Add(chkborder)

        '=================================================================================
        Dim btnSave As New Button

        btnSave.Name = "btnSave"
        btnSave.Text = "Save"
        btnSave.Width = 80
        btnSave.Height = 40
        ' Save sits directly under the database group, whose height is fixed at 200, so it moves
        ' whenever the rows above gDB shift.
        btnSave.Location = New Point(gDB.Location.X, gDB.Location.Y + gDB.Height)
        AddHandler btnSave.Click, AddressOf btnSave_Click

        ' The right-column groups and the Save button go onto the panel last, after every child
        ' control inside them has been created and placed.
        container.Panel2.Controls.Add(g3)
        container.Panel2.Controls.Add(g2)
        container.Panel2.Controls.Add(gTheme)
        container.Panel2.Controls.Add(btnSave)

    End Sub
#End Region
End Class
