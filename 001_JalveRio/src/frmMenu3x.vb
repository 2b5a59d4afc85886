' Handles clicks on the frmMenu menu items, mostly by opening modal dialogs for settings, LED
' programs, sync, backup, petty cash and database maintenance. Most handlers first check the
' shared expired flag and stop with a message box when it is set. The settings handlers also
' require WELSALIX3x.perm_Setting, falling back to frmPassword3x to verify it before the target
' dialog opens. The database handlers build frmUpdateDatabase from sqlce_cls, sqlceloc and
' sqlServerloc and choose the work through updateModule. The petty cash handlers set
' varOperationType on frmPettyCashOperation3x before showing it, then run a pos_cls limit check
' once it closes.
Imports ixlavel.clsAlert3x.alertType
Imports System.Data.SqlClient
Imports Tamir.SharpSsh
Imports ixlavel
Imports DevExpress.XtraReports.UI
Imports System.ServiceProcess
Imports System.Timers
Imports System.Configuration
Imports System.Data.Common
Imports Ionic.Zip
Imports System.Data.SqlServerCe


Partial Public Class frmMenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses in this class attach to these menu items' events.
    ''' </summary>
    Public WithEvents btnOpenDrawer As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnQueueMng As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnAttn As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnInfo As System.Windows.Forms.ToolStripMenuItem

    Private Sub btnCustomHeader_Click(sender As Object, e As EventArgs) Handles btnCustomHeader.Click
        pos_cls.pos_btnCustomHeaderClick()
    End Sub

    Private Sub btnLayout_Click(sender As Object, e As EventArgs) Handles btnLayout.Click
        ' The default form instance keeps its fields between ShowDialog calls, so selectMode is
        ' reset to False on every open from this menu.
        frmLayout3x.selectMode = False
        ' The dialog is placed 50 pixels right of the menu's left edge and 100 pixels from the
        ' screen top, so a menu at X=200 puts it at (250, 100).
        frmLayout3x.Location = New Point(Me.Location.X + 50, 100)
        frmLayout3x.ShowDialog()
    End Sub

    Private Sub LedProgramToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LedProgramToolStripMenuItem.Click
        frmLED.ShowDialog()
    End Sub

    Private Sub LedProgramScheduleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LedProgramScheduleToolStripMenuItem.Click
        frmLEDSchedule.ShowDialog()
    End Sub

    Private Sub SyncToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SyncToolStripMenuItem.Click
        ' While expired is set, the sync history dialog is never shown.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmSyncHistory.ShowDialog()
    End Sub

    Private Sub btnBackup_Click(sender As Object, e As EventArgs) Handles btnBackup.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' ShowDialog is modal, so nothing after it runs until the backup dialog closes.
        frmBackingUp.ShowDialog()
        Try
           
        Catch ex As Exception

        End Try

    End Sub

    Private Sub PermissionAuthLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PermissionAuthLogToolStripMenuItem.Click
        frmPermAuthLog.ShowDialog()
    End Sub

    Private Sub POSSettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles POSSettingToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Try
            ' If the current user lacks perm_Setting, frmPassword3x verifies that same permission,
            ' and only a true permission_authenticated lets the flow reach the settings dialog.
            ' Any exception during the check also exits without opening it.
            If (Not WELSALIX3x.getPermission(WELSALIX3x.perm_Setting)) Then

                frmPassword3x.permission_to_verify = WELSALIX3x.perm_Setting
                frmPassword3x.ShowDialog()
                If (Not frmPassword3x.permission_authenticated) Then
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try
        frmPosSetting.ShowDialog()
    End Sub

    Private Sub InventorySettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InventorySettingToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Try
            ' Same perm_Setting gate as the POS setting handler, guarding the inventory settings
            ' instead.
            If (Not WELSALIX3x.getPermission(WELSALIX3x.perm_Setting)) Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_Setting
                frmPassword3x.ShowDialog()
                If (Not frmPassword3x.permission_authenticated) Then
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try
        frmInvSetting.ShowDialog()
    End Sub

    Private Sub SMSEmailSettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SMSEmailSettingToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Try
            ' Same perm_Setting gate, guarding the SMS and email settings dialog.
            If (Not WELSALIX3x.getPermission(WELSALIX3x.perm_Setting)) Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_Setting
                frmPassword3x.ShowDialog()
                If (Not frmPassword3x.permission_authenticated) Then
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try
        frmPosSettingEmailSMS.ShowDialog()
    End Sub

    Private Sub KeyBindingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KeyBindingsToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmSettingKeybinds.ShowDialog()
    End Sub

    Private Sub OrderStationListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OrderStationListToolStripMenuItem.Click
        frmOrderStationDevices.ShowDialog()
    End Sub

    Private Sub ReceiptConfigToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReceiptConfigToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Try
            ' Same perm_Setting gate, guarding the receipt configuration dialog.
            If (Not WELSALIX3x.getPermission(WELSALIX3x.perm_Setting)) Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_Setting
                frmPassword3x.ShowDialog()
                If (Not frmPassword3x.permission_authenticated) Then
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try
        frmReceiptConfig.ShowDialog()
    End Sub

    Private Sub UpdateDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateDatabaseToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' The database update, tax column update and on-hand repopulation all build the update
        ' form with the same arguments; only updateModule differs, here ALL.
        Dim determine_update As New frmUpdateDatabase(sqlce_cls, sqlceloc, sqlServerloc, "Primary Datatabase Update")
        determine_update.updateModule = "ALL"
        determine_update.ShowDialog()
    End Sub

    Private Sub UpdateReceiptTaxColumnsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateReceiptTaxColumnsToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim determine_update As New frmUpdateDatabase(sqlce_cls, sqlceloc, sqlServerloc, "Primary Datatabase Update")
        ' TAX limits the update form to the receipt tax columns.
        determine_update.updateModule = "TAX"
        determine_update.ShowDialog()
    End Sub

    Private Sub RepopulateOnhandToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RepopulateOnhandToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' The confirmation box is reused as a Yes/No prompt, with Button1 as No and Button2 as
        ' Yes.
        Dim frmConfirm As New frmTopMsgBox
        frmConfirm.Label1.Text = "Are you sure you want to repopulate stock onhand? You are unable to cancel this process while it is running."
        frmConfirm.Label1.Visible = True
        frmConfirm.Button1.Visible = True
        frmConfirm.Button1.Text = "No"
        frmConfirm.Button2.Visible = True
        frmConfirm.Button2.Text = "Yes"

        ' The auto-off timer is disabled so the prompt waits for the user instead of closing
        ' itself.
        frmConfirm.Timer_autooff.Interval = 1500
        frmConfirm.Timer_autooff.Enabled = False
        frmConfirm.ShowDialog()
        ' A clicked value of 1 comes from Button1, the No choice; any other value continues into
        ' the repopulation.
        If frmConfirm.clicked = 1 Then
            Exit Sub
        End If
        'clear the table
        Dim myCmd As SqlCommand = getCmd()
        Dim strSQL As String
        ' The on-hand cache table is emptied before the ONHAND update runs, so the rebuild starts
        ' from an empty table. The connection is closed before the update dialog opens.
        myCmd.Connection.Open()
        strSQL = ""
        strSQL = "delete from inventoryitem_onhand_cache;"
        myCmd.CommandText = strSQL
        myCmd.ExecuteNonQuery()
        myCmd.Connection.Close()
        ' ONHAND tells the update form to refill the cache that was just cleared.
        Dim determine_update As New frmUpdateDatabase(sqlce_cls, sqlceloc, sqlServerloc, "Primary Datatabase Update")
        determine_update.updateModule = "ONHAND"
        determine_update.ShowDialog()
    End Sub

    Private Sub InterfaceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InterfaceToolStripMenuItem.Click
        ' Disposing first makes the default instance be created fresh by Show, so the settings
        ' form opens in a new state rather than with its last selection.
        frmSetting3x.Dispose()
        Try
            frmSetting3x.Show()

            Dim tmpNode As DevExpress.XtraTreeList.Nodes.TreeListNode
            ' The tree is searched for the node whose Setting column reads "POS Layout". If found,
            ' it is focused and POSLayout is called so that panel shows; otherwise the form opens
            ' with no node focused.
            tmpNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "POS Layout")
            If tmpNode IsNot Nothing Then
                frmSetting3x.SettingList.FocusedNode = tmpNode
                frmSetting3x.POSLayout()
            End If

        Catch ex As Exception

        End Try

    End Sub
    Private Sub SettingToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem2.Click
        Try
            ' Unlike the interface handler, this does not dispose first, so an existing settings
            ' window is reused as it was left, and Show keeps it modeless.
            frmSetting3x.Show()
        Catch ex As Exception

        End Try

    End Sub
    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Dim msgResponse As MsgBoxResult
        ' MessageBox.Show returns a DialogResult, and its OK value equals MsgBoxResult.Ok, so the
        ' comparison holds. Cancel leaves the session open.
        msgResponse = MessageBox.Show("Please confirm log out", "Logout", MessageBoxButtons.OKCancel)
        If msgResponse = MsgBoxResult.Ok Then
            ' The menu form is both closed and disposed once the logout is confirmed.
            Me.Close()
            Me.Dispose()
        End If
    End Sub

    Private Sub btnPTCash_Click(sender As Object, e As EventArgs) Handles btnPTCash.Click
        frmPettyCash3x.ShowDialog()
    End Sub

    Private Sub PettyCashOutTypeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PettyCashOutTypeToolStripMenuItem.Click
        frmPettyCashCustomType.ShowDialog()
    End Sub

    Private Sub CashInToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CashInToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' The operation type must be set before ShowDialog so the shared dialog opens in cash-in
        ' mode.
        frmPettyCashOperation3x.varOperationType = "cashin"
        frmPettyCashOperation3x.ShowDialog()
        ' The limit check runs after the dialog closes, so it sees the amount just entered.
        pos_cls.checkPettyCashLimit()
    End Sub

    Private Sub CashOutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CashOutToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmPettyCashOperation3x.varOperationType = "cashout"
        frmPettyCashOperation3x.ShowDialog()
        ' Cash-out runs a different check than cash-in, the one for over-limit blocking.
        pos_cls.checkPettyCashOverLimitBlockTransaction()
        ' The drawer is only opened when varOpenDrawerWhenCashOut is set. varCashDrawer then
        ' chooses between opening the cash drawer directly and printing an empty receipt.
        If (WELSALIXAdmin3x.varOpenDrawerWhenCashOut) Then
            If WELSALIXAdmin3x.varCashDrawer Then
                cashDrawer3x_cls.open_cash_drawer()
            Else
                runningReceipt3x.printEmpty()
            End If
            ' Each drawer opening here is logged as a drawer alert whose message includes the
            ' current admin's user code, looked up from currentAdminID.
            Call alert_dll.insertAlert(WELSALIX3x.currentAdminUUID, "", "", "Drawer Opened After Cash Out: " & WELSALIX3x.getAdminUserCodeFromAdminID(WELSALIX3x.currentAdminID), clsAlert3x.alertType.drawer, WELSALIX3x.currentAdminUUID, "", 1, False)
        End If
    End Sub

End Class
