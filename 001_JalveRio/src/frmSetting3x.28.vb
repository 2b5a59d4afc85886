' Adds three setting tasks to a form. The first builds the right-hand settings panel in code from
' WELSALIXAdmin3x values and wires handlers that write each change back into those same values.
' The second creates a SQL login on a LocalDB server. The third checks a chosen folder for four
' known backup files and enables the restore button when at least one is present. WELSALIXAdmin3x
' is the state these parts share: SyncLayout reads it, the CheckedChanged and ValueChanged
' handlers change it, and createLocalDBUsername reads its server name.
Imports JalveRio.modProcedure3x
Imports JalveRio.modGlobals
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports Zen.Barcode
Imports System.Drawing.Printing
Imports System.Management
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Columns
Imports System.IO
Imports System.Deployment.Application
Imports Microsoft.Win32.TaskScheduler

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the whole right-hand panel on every call. Clearing first keeps repeated calls from
    ''' stacking a second set of controls. Each control starts from its WELSALIXAdmin3x value, and
    ''' the handlers write changes straight back, so those values change before Save is clicked.
    ''' </summary>
    Sub SyncLayout()
        container.Panel2.Controls.Clear()

        Dim chkimportGeneralLedgerLink As New CheckBox
        Dim chkimportInventoryItemBalanceLink As New CheckBox
        Dim chkimportReceiptListLink As New CheckBox
        Dim chkimportAdjustmentsLink As New CheckBox
        Dim chkimportInventoryReceiveLink As New CheckBox
        Dim chkdisablesyncbutton As New CheckBox
        Dim btnSave As New Button
        Dim chkLoadInventoryAuto As CheckBox

        Dim grpHttps, grepInvSync, grpUploadReceipt As GroupBox
        ' Shared width of 250 pixels for the label and the five import checkboxes, so their text
        ' lines up with the controls inside the groups.
        Dim w = 250
        Dim rdoUseSecureHttps, rdoUseBckupSecureHttps, rdoUseNonSecureHttp As RadioButton
        Dim rdoAuto, rdoManual, rdoNone As RadioButton
        Dim chkDisableGeneralLedger As CheckBox
        Dim lblItemImageSyncLink, lblnoteUpload As Label
        Dim chkEnableUploadReceipts As CheckBox
        Dim nuUploadReceiptsOld As NumericUpDown

        '========================================================
        '========================= HTTPS =========================
        '========================================================
        rdoUseSecureHttps = New RadioButton
        rdoUseBckupSecureHttps = New RadioButton
        rdoUseNonSecureHttp = New RadioButton
        grpHttps = New GroupBox 'This groups the radio buttons into one
        ' Checked is set here and again inside each With block, both times before AddHandler runs,
        ' so loading the initial values never raises the handlers.
        rdoUseSecureHttps.Checked = WELSALIXAdmin3x.varUseSecureHttps
        rdoUseBckupSecureHttps.Checked = WELSALIXAdmin3x.varUseBckupSecureHttps
        rdoUseNonSecureHttp.Checked = WELSALIXAdmin3x.varUseNonSecureHttp

        With rdoUseSecureHttps
            .Name = "rdoUseSecureHttps"
            .Text = "Use Secure Https Connection (Recommended)"
            .Width = 250
            .Location = New Point(20, 20)
            .Checked = WELSALIXAdmin3x.varUseSecureHttps
            AddHandler .CheckedChanged, AddressOf rdoUseSecureHttps_CheckedChanged
        End With

        With rdoUseBckupSecureHttps
            .Name = "rdoUseBckupSecureHttps"
            .Text = "Use Backup Secure Https Connection"
            .Width = 250
            ' Each radio is placed directly under the previous one by adding its Height to its Y.
            ' For example, a height of 24 puts the second radio at Y 44 and the third at Y 68, all
            ' at X 20 inside the group.
            .Location = New Point(rdoUseSecureHttps.Location.X, rdoUseSecureHttps.Location.Y + rdoUseSecureHttps.Height)
            .Checked = WELSALIXAdmin3x.varUseBckupSecureHttps
            AddHandler .CheckedChanged, AddressOf rdoUseBckupSecureHttps_CheckedChanged
        End With

        With rdoUseNonSecureHttp
            .Name = "rdoUseNonSecureHttp"
            .Text = "Use Non-Secure Http Connection"
            .Width = 250
            .Location = New Point(rdoUseBckupSecureHttps.Location.X, rdoUseBckupSecureHttps.Location.Y + rdoUseBckupSecureHttps.Height)
            .Checked = WELSALIXAdmin3x.varUseNonSecureHttp
            AddHandler .CheckedChanged, AddressOf rdoUseNonSecureHttp_CheckedChanged
        End With

        ' Child locations are relative to the group, so the radios' (20,20) start is measured from
        ' the group's corner, not the panel's. The group itself sits at (20,20) in Panel2 and is
        ' 100 high, which leaves room for the three stacked radios.
        With grpHttps
            .Name = "grpHttps"
            .Text = "CalvaVel Link"
            .Width = 280
            .Height = 100
            .Controls.Add(rdoUseSecureHttps)
            .Controls.Add(rdoUseBckupSecureHttps)
            .Controls.Add(rdoUseNonSecureHttp)
            .Location = New Point(20, 20)
        End With

        '========================================================
        '====================== END HTTPS =======================
        '========================================================


        '========================================================
        '====================== INVENTORY ITEM ===================
        '========================================================
        grepInvSync = New GroupBox 'This groups the radio buttons into one
        lblItemImageSyncLink = New Label
        rdoAuto = New RadioButton
        rdoManual = New RadioButton
        rdoNone = New RadioButton
        chkLoadInventoryAuto = New CheckBox

        ' The label, the three radios and the checkbox below them all take their X from this
        ' label, so moving it moves the whole inventory block.
        With lblItemImageSyncLink
            .Name = "lblItemImageSync"
            .Text = "Item Image Synchronization"
            .Width = w
            .Location = New Point(20, 20)
        End With

        With rdoAuto
            .Name = "rdoAuto"
            .Text = "Auto"
            .Width = 80
            .Location = New Point(lblItemImageSyncLink.Location.X, lblItemImageSyncLink.Location.Y + lblItemImageSyncLink.Height)
        End With

        With rdoManual
            .Name = "rdoManual"
            .Text = "Manual"
            .Width = 80
            ' The image-sync radios run left to right in one row, each 80 wide. Starting from X
            ' 20, Manual lands at X 100 and None at X 180.
            .Location = New Point(rdoAuto.Location.X + rdoAuto.Width, rdoAuto.Location.Y)
        End With

        With rdoNone
            .Name = "rdoNone"
            .Text = "None"
            .Width = 80
            .Location = New Point(rdoManual.Location.X + rdoManual.Width, rdoManual.Location.Y)
        End With

        ' This is an exact text match on Auto, Manual or None. Any other value, including an empty
        ' one, leaves all three radios unchecked.
        If WELSALIXAdmin3x.varInventoryImg = "Auto" Then
            rdoAuto.Checked = True
            rdoManual.Checked = False
            rdoNone.Checked = False
        ElseIf WELSALIXAdmin3x.varInventoryImg = "Manual" Then
            rdoAuto.Checked = False
            rdoManual.Checked = True
            rdoNone.Checked = False
        ElseIf WELSALIXAdmin3x.varInventoryImg = "None" Then
            rdoAuto.Checked = False
            rdoManual.Checked = False
            rdoNone.Checked = True
        End If

        With chkLoadInventoryAuto
            .Name = "chkLoadInventoryAutomatically"
            .Text = "Load Inventory Automatically"
            .Checked = WELSALIXAdmin3x.varLoadInvAuto
            .Width = 250
            ' Placed one row under the radio row, at the same X as Auto.
            .Location = New Point(rdoAuto.Location.X, rdoAuto.Location.Y + rdoAuto.Height)
            AddHandler .CheckedChanged, AddressOf chk_LoadInventoryAuto_CheckedChanged
        End With

        With grepInvSync
            .Text = "Inventory"
            .Width = 280
            .Height = 100
            ' Keeps a 10-pixel gap below the HTTPS group. With that group at Y 20 and 100 high,
            ' this group starts at Y 130.
            .Location = New Point(grpHttps.Location.X, grpHttps.Location.Y + grpHttps.Height + 10)
            .Controls.Add(lblItemImageSyncLink)
            .Controls.Add(rdoAuto)
            .Controls.Add(rdoManual)
            .Controls.Add(rdoNone)
            .Controls.Add(chkLoadInventoryAuto)
        End With

        '========================================================
        '================= END OF INVENTORY ITEM =================
        '========================================================


        '========================================================
        '========================= DB FILTERS ===================
        '========================================================
        With chkimportGeneralLedgerLink
            .Name = "chk_importGeneralLedger"
            .Text = "Import General Ledger"
            .Width = w
            .Checked = WELSALIXAdmin3x.varImportGeneralLedger
            ' The import checkboxes are not in a group and are added straight to Panel2. The first
            ' one starts at the inventory group's bottom edge, Y 130 + 100 = 230, and each one
            ' after it stacks on the previous checkbox's Y plus its Height.
            .Location = New Point(grepInvSync.Location.X, grepInvSync.Location.Y + grepInvSync.Height)
            AddHandler .CheckedChanged, AddressOf chk_importGeneralLedger_CheckedChanged
        End With

        With chkimportInventoryItemBalanceLink
            .Name = "chk_importInventoryItemBalance"
            .Text = "Import Inventory Item Balance"
            .Width = w
            .Checked = WELSALIXAdmin3x.varImportInventoryItemBalance
            .Location = New Point(chkimportGeneralLedgerLink.Location.X, chkimportGeneralLedgerLink.Location.Y + chkimportGeneralLedgerLink.Height)
            AddHandler .CheckedChanged, AddressOf chk_importInventoryItemBalance_CheckedChanged
        End With

        With chkimportReceiptListLink
            .Name = "chk_importReceiptList"
            .Text = "Import Receipt List"
            .Width = w
            .Checked = WELSALIXAdmin3x.varImportReceiptList
            .Location = New Point(chkimportInventoryItemBalanceLink.Location.X, chkimportInventoryItemBalanceLink.Location.Y + chkimportInventoryItemBalanceLink.Height)
            AddHandler .CheckedChanged, AddressOf chk_importReceiptList_CheckedChanged
        End With

        With chkimportAdjustmentsLink
            .Name = "chk_importAdjustments"
            .Text = "Import Adjustments"
            .Width = w
            .Checked = WELSALIXAdmin3x.varImportAdjustments
            .Location = New Point(chkimportReceiptListLink.Location.X, chkimportReceiptListLink.Location.Y + chkimportReceiptListLink.Height)
            AddHandler .CheckedChanged, AddressOf chk_importAdjustments_CheckedChanged
        End With

        With chkimportInventoryReceiveLink
            .Name = "chk_importInventoryReceive"
            .Text = "Import Inventory Receive"
            .Width = w
            .Checked = WELSALIXAdmin3x.varImportInventoryReceive
            .Location = New Point(chkimportAdjustmentsLink.Location.X, chkimportAdjustmentsLink.Location.Y + chkimportAdjustmentsLink.Height)
            AddHandler .CheckedChanged, AddressOf chk_importInventoryReceive_CheckedChanged
        End With
        '========================================================
        '======================= DB FILTERS END =================
        '========================================================


        '========================================================
        '===================== UPLOAD RECEIPT ===================
        '========================================================
        grpUploadReceipt = New GroupBox
        chkEnableUploadReceipts = New CheckBox
        nuUploadReceiptsOld = New NumericUpDown
        ' NumericUpDown keeps its default range here (Minimum 0, Maximum 100). A stored value
        ' outside that range raises ArgumentOutOfRangeException when Value is assigned.
        nuUploadReceiptsOld.Value = WELSALIXAdmin3x.varRunnerUploadReceiptsOld
        lblnoteUpload = New Label

        With chkEnableUploadReceipts
            .Name = "chkRunnerEnableUploadReceipts"
            .Text = "Enable upload receipt on minutes "
            .Width = 150
            ' Coordinates in this block are relative to grpUploadReceipt.
            .Location = New Point(20, 20)
            .Checked = WELSALIXAdmin3x.varRunnerEnableUploadReceipts
            AddHandler .CheckedChanged, AddressOf chkRunnerEnableUploadReceipts_CheckedChanged
        End With

        With nuUploadReceiptsOld
            .Name = "nuRunnerUploadReceiptsOld"
            .Width = 50
            ' The minutes box sits right after the 150-wide checkbox, at X 170, on the same row,
            ' so the two read as one sentence.
            .Location = New Point(chkEnableUploadReceipts.Location.X + chkEnableUploadReceipts.Width, chkEnableUploadReceipts.Location.Y)
            ' Value is assigned again after the earlier assignment. Because the handler is only
            ' attached on the next line, neither assignment triggers
            ' nuRunnerUploadReceiptsOld_ValueChanged.
            .Value = WELSALIXAdmin3x.varRunnerUploadReceiptsOld
            AddHandler .ValueChanged, AddressOf nuRunnerUploadReceiptsOld_ValueChanged
        End With

        With lblnoteUpload
            .Name = "lblnoteUpload"
            .Width = 240
            ' The doubled ampersand is needed because a Label treats a single & as a mnemonic
            ' marker. The text shows one ampersand.
            .Text = "*longer minute for F&&B to allow order update."
            .Location = New Point(chkEnableUploadReceipts.Location.X, chkEnableUploadReceipts.Location.Y + chkEnableUploadReceipts.Height)
        End With

        With grpUploadReceipt
            .Name = "grpUploadReceipt"
            .Width = 280
            .Height = 100
            .Text = "Upload receipt"
            ' The upload group follows the last import checkbox, so adding or removing a checkbox
            ' above shifts this group and everything below it.
            .Location = New Point(chkimportInventoryReceiveLink.Location.X, chkimportInventoryReceiveLink.Location.Y + chkimportInventoryReceiveLink.Height)
            .Controls.Add(chkEnableUploadReceipts)
            .Controls.Add(nuUploadReceiptsOld)
            .Controls.Add(lblnoteUpload)
        End With
        '========================================================
        '===================== UPLOAD RECEIPT END ===============
        '========================================================


        '========================================================
        '========================= SYNC BUTTON ==================
        '========================================================
        With chkdisablesyncbutton
            .Name = "chkdisablesyncbutton"
            .Width = 200
            .Text = "Disable sync button"
            ' The sync checkbox and the Save button below it chain their positions from the upload
            ' group's bottom edge.
            .Location = New Point(grpUploadReceipt.Location.X, grpUploadReceipt.Location.Y + grpUploadReceipt.Height)
            .Checked = WELSALIXAdmin3x.varSyncBtn
            AddHandler .CheckedChanged, AddressOf chkdisablesyncbutton_CheckedChanged
        End With
        '========================================================
        '======================= SYNC BUTTON END ================
        '========================================================


        '========================================================
        '========================== SAVE BUTTON =================
        '========================================================
        With btnSave
            .Name = "btnSave"
            .Text = "Save"
            .Location = New Point(chkdisablesyncbutton.Location.X, chkdisablesyncbutton.Location.Y + chkdisablesyncbutton.Height)
            ' Clicking Save runs btnSave_Click. The other handlers have already updated
            ' WELSALIXAdmin3x by the time Save is clicked.
            AddHandler .Click, AddressOf btnSave_Click
        End With
        '========================================================
        '========================== SAVE BUTTON END =============
        '========================================================

        container.Panel2.Controls.Add(grpHttps)
        container.Panel2.Controls.Add(grepInvSync)
        container.Panel2.Controls.Add(grpUploadReceipt)
        container.Panel2.Controls.Add(chkimportGeneralLedgerLink)
        container.Panel2.Controls.Add(chkimportInventoryItemBalanceLink)
        container.Panel2.Controls.Add(chkimportReceiptListLink)
        container.Panel2.Controls.Add(chkimportAdjustmentsLink)
        container.Panel2.Controls.Add(chkimportInventoryReceiveLink)
        container.Panel2.Controls.Add(chkdisablesyncbutton)
        container.Panel2.Controls.Add(btnSave)

    End Sub

    ''' <summary>
    ''' sender is used late-bound, so any sender with a Checked property works. The new value is
    ''' stored at once, not when Save is clicked.
    ''' </summary>
    Private Sub chk_importGeneralLedger_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        WELSALIXAdmin3x.varImportGeneralLedger = sender.Checked
    End Sub

    ''' <summary>
    ''' Same pattern as the handler above, for the inventory item balance setting.
    ''' </summary>
    Private Sub chk_importInventoryItemBalance_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        WELSALIXAdmin3x.varImportInventoryItemBalance = sender.Checked
    End Sub

    ''' <summary>
    ''' Same pattern, for the receipt list setting.
    ''' </summary>
    Private Sub chk_importReceiptList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        WELSALIXAdmin3x.varImportReceiptList = sender.Checked
    End Sub

    ''' <summary>
    ''' Same pattern, for the adjustments setting.
    ''' </summary>
    Private Sub chk_importAdjustments_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        WELSALIXAdmin3x.varImportAdjustments = sender.Checked
    End Sub

    ''' <summary>
    ''' Same pattern, for the inventory receive setting.
    ''' </summary>
    Private Sub chk_importInventoryReceive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        WELSALIXAdmin3x.varImportInventoryReceive = sender.Checked
    End Sub

    ''' <summary>
    ''' Only runs when the server name contains LOCALDB, in any letter case. It connects with the
    ''' current Windows account and creates the rendavex SQL login if it is missing. Other server
    ''' names do nothing.
    ''' </summary>
    Public Sub createLocalDBUsername()
        Dim connStr As String = ""
        ' The ToUpper call runs before the Try, so varServerIP must not be Nothing here.
        If WELSALIXAdmin3x.varServerIP.ToUpper.Contains("LOCALDB") Then
            Try
                ' The connection string has no database name, so the connection opens in the
                ' Windows account's default database. The login check names master explicitly for
                ' that reason.
                connStr = "Data Source=" & WELSALIXAdmin3x.varServerIP & ";Integrated Security=True;"
                Dim sqlData As String
                Dim sqlConn_userName As New SqlConnection(connStr)
                Dim sqlComm_userName As New SqlCommand("", sqlConn_userName)
                sqlComm_userName.Connection.Open()

                sqlComm_userName.CommandText = "select loginname from master.dbo.syslogins where loginname = 'rendavex'"
                ' ExecuteScalar returns Nothing when no row matches, which leaves sqlData as
                ' Nothing.
                sqlData = sqlComm_userName.ExecuteScalar()
                ' Or evaluates both sides, and in VB, Nothing = "" is True. A missing row
                ' therefore takes this branch without an error.
                If sqlData Is Nothing Or sqlData = "" Then
                    ' This step depends on order. The login has to exist before it can be added to
                    ' the sysadmin role and before CONNECT SQL can be granted to it. The new
                    ' login's default database is welsalix_offline.
                    sqlComm_userName.CommandText = "CREATE LOGIN [rendavex] WITH PASSWORD=N'<localdb-password>', DEFAULT_DATABASE=[welsalix_offline]"
                    sqlComm_userName.ExecuteNonQuery()
                    sqlComm_userName.CommandText = "ALTER SERVER ROLE [sysadmin] ADD MEMBER [rendavex]"
                    sqlComm_userName.ExecuteNonQuery()
                    ' Switching to master before the GRANT makes the server-level permission run
                    ' in the master context.
                    sqlComm_userName.CommandText = "USE [master]"
                    sqlComm_userName.ExecuteNonQuery()
                    sqlComm_userName.CommandText = "GRANT CONNECT SQL TO [rendavex];"
                    Dim i As Integer = sqlComm_userName.ExecuteNonQuery()
                End If

                sqlComm_userName.Connection.Close()
            Catch ex As Exception
                ' Every failure in this block ends here: opening the connection, reading the
                ' login, or any CREATE, ALTER or GRANT step. The exception is not rethrown, so a
                ' caller cannot tell whether the login was created.
                Dim out As New frmTopMsgBox
                out.showMsg("Connecting to LocalDB...", True, "Ok", True, "", False, "", False, 1300, True, True)
            End Try
        End If
    End Sub

    Private Sub btnBrowseDBRestore_Click(sender As Object, e As EventArgs)
        Dim FolderBrowserDialog1 As New FolderBrowserDialog
        ' If the dialog is cancelled, nothing changes. The path box, the label and the restore
        ' button keep their previous state.
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtDBRestore.Text = FolderBrowserDialog1.SelectedPath

            ' Counts how many of the four expected backup files exist directly in the chosen
            ' folder. Subfolders are not searched.
            Dim intBackupCount As Integer = 0
            lblBackupFound.Text = "Backup Found..."
            ' The path is built by joining the folder and the file name with a backslash. Each
            ' check appends one Found or Not Found line to the label, so the label lists all four
            ' files in a fixed order.
            If System.IO.File.Exists(FolderBrowserDialog1.SelectedPath + "\accdb.bak") Then
                lblBackupFound.Text = lblBackupFound.Text + vbCrLf & "accdb.bak...Found!"
                intBackupCount += 1
            Else
                lblBackupFound.Text = lblBackupFound.Text + vbCrLf & "accdb.bak...Not Found!"
            End If

            If System.IO.File.Exists(FolderBrowserDialog1.SelectedPath + "\welsalix_archi1.bak") Then
                lblBackupFound.Text = lblBackupFound.Text + vbCrLf & "welsalix_archi1.bak...Found!"
                intBackupCount += 1
            Else
                lblBackupFound.Text = lblBackupFound.Text + vbCrLf & "welsalix_archi1.bak...Not Found!"
            End If

            If System.IO.File.Exists(FolderBrowserDialog1.SelectedPath + "\welsalix_lz_db.bak") Then
                lblBackupFound.Text = lblBackupFound.Text + vbCrLf & "welsalix_lz_db.bak...Found!"
                intBackupCount += 1
            Else
                lblBackupFound.Text = lblBackupFound.Text + vbCrLf & "welsalix_lz_db.bak...Not Found!"
            End If

            If System.IO.File.Exists(FolderBrowserDialog1.SelectedPath + "\welsalix_offline.bak") Then
                lblBackupFound.Text = lblBackupFound.Text + vbCrLf & "welsalix_offline.bak...Found!"
                intBackupCount += 1
            Else
                lblBackupFound.Text = lblBackupFound.Text + vbCrLf & "welsalix_offline.bak...Not Found!"
            End If

            ' A single file is enough to enable restore. For example, if only accdb.bak and
            ' welsalix_offline.bak exist, the count is 2 and the button is enabled. At zero, the
            ' whole per-file list is replaced by one message and the button is disabled.
            If intBackupCount = 0 Then
                lblBackupFound.Text = "No Backup Found, Please Choose A Valid Folder"
                btnDBRestore.Enabled = False
            Else
                btnDBRestore.Enabled = True
            End If
        End If
    End Sub

End Class
