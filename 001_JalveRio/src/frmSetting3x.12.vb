' Builds the settings pages of this form at runtime inside the right pane of the split container
' (container.Panel2), and handles the events of the settings controls. Each page builder clears
' the pane, creates its controls, fills them from WELSALIXAdmin3x fields or config parameters,
' places each one relative to the one built before it, wires handlers and then adds them all. Most
' handlers write straight into WELSALIXAdmin3x fields; the folder pickers also call save_setting.
' Handlers reach page controls by name through Controls.Find(name, True), so those names must
' match the ones the builders set.
Imports ixlavel
Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

#Region "[Variables Declare]"
#End Region

#Region "[Event]"
    ''' <summary>
    ''' Builds the petty cash page. The toolbar save button is disabled while this page is shown,
    ''' and this page has its own Save button.
    ''' </summary>
    Sub pettycash()
        Me.container.Panel2.Controls.Clear()
        tsBtnSaveSetting.Enabled = False

        Dim chkPettyCashLimitEnable As New CheckBox
        Dim chkPettyCashLimitEnableEmail As New CheckBox
        Dim txtPettyCashLimit As New TextBox
        Dim chkPettyCashBlockLimitReach As New CheckBox

        Dim lblSetLimit As New Label
        Dim btnSave As New Button
        ' Shared width for the limit label and text box, so the text box starts exactly where the
        ' label ends: 20 + 100 = x 120.
        Dim varWidth As Integer = 100

        With chkPettyCashLimitEnable
            .Name = "chkPettyCashLimitEnable"
            .Width = 200
            .Text = "Enable Petty Cash Limit (Popup Alert)"
            .Checked = WELSALIXAdmin3x.varPettyCashLimitEnable
            .Location = New Point(20, 20)
            AddHandler .CheckedChanged, AddressOf chkPettyCashLimitEnable_CheckedChanged
        End With

        With chkPettyCashLimitEnableEmail
            .Name = "chkPettyCashLimitEnableEmail"
            .Width = 200
            .Text = "Enable Petty Cash Limit (Email Alert)"
            .Checked = WELSALIXAdmin3x.varPettyCashLimitEnableEmail
            ' Each control is placed from the previous control's Location and Height, so the With
            ' blocks must stay in this order. For example, a 24-pixel checkbox at y 20 puts this
            ' one at y 44.
            .Location = New Point(chkPettyCashLimitEnable.Location.X, chkPettyCashLimitEnable.Location.Y + chkPettyCashLimitEnable.Height)
            AddHandler .CheckedChanged, AddressOf chkPettyCashLimitEnableEmail_CheckedChanged
        End With

        With lblSetLimit
            .Name = "lblSetLimit"
            .Width = varWidth
            .Text = "Set Limit"
            .Location = New Point(chkPettyCashLimitEnableEmail.Location.X, chkPettyCashLimitEnableEmail.Location.Y + chkPettyCashLimitEnableEmail.Height)
        End With

        With txtPettyCashLimit
            .Name = "txtPettyCashLimit"
            .Width = varWidth
            ' The stored limit is assigned to Text through an implicit conversion, so the box
            ' shows it unformatted.
            .Text = WELSALIXAdmin3x.varPettyCashLimit
            .Location = New Point(lblSetLimit.Location.X + lblSetLimit.Width, lblSetLimit.Location.Y)
            AddHandler .TextChanged, AddressOf txtPettyCashLimit_TextChanged
        End With

        With chkPettyCashBlockLimitReach
            .Name = "chkPettyCashBlockLimitReach"
            .Text = "Block Transaction If Limit Reached"
            .Width = 200
            .Checked = WELSALIXAdmin3x.varPettyCashBlockLimitReach
            .Location = New Point(lblSetLimit.Location.X, lblSetLimit.Location.Y + lblSetLimit.Height)
            AddHandler .CheckedChanged, AddressOf chkPettyCashBlockLimitReach_CheckedChanged
        End With

        With btnSave
            .Name = "btnSave"
            .Text = "Save"
            .Width = 80
            .Height = 40
            .Location = New Point(chkPettyCashBlockLimitReach.Location.X, chkPettyCashBlockLimitReach.Location.Y + chkPettyCashBlockLimitReach.Height)
            ' The Click handler is button4_bckcolor, which is defined outside this file.
            AddHandler .Click, AddressOf button4_bckcolor
        End With

        Me.container.Panel2.Controls.Add(chkPettyCashLimitEnable)
        Me.container.Panel2.Controls.Add(chkPettyCashLimitEnableEmail)
        Me.container.Panel2.Controls.Add(txtPettyCashLimit)
        Me.container.Panel2.Controls.Add(lblSetLimit)
        Me.container.Panel2.Controls.Add(chkPettyCashBlockLimitReach)
        Me.container.Panel2.Controls.Add(btnSave)
    End Sub

    ''' <summary>
    ''' Builds the payment voucher page: prefix, suffix and default Pay By account, read from config
    ''' keys VOU_PRE, VOU_SUF and VOU_PAYBY.
    ''' </summary>
    Sub paymentvoucher()
        Me.container.Panel2.Controls.Clear()

        Dim lblPrefix As New System.Windows.Forms.Label
        Dim txtPaymentVoucherPrefix As New System.Windows.Forms.TextBox

        Dim lblSuffix As New System.Windows.Forms.Label
        Dim txtPaymentVoucherSuffix As New System.Windows.Forms.TextBox

        Dim lblDefPayBy As New System.Windows.Forms.Label
        Dim conPayBy As New DevExpress.XtraEditors.LookUpEdit

        Dim btnSave As New Button

        Dim voucherPrefix = WELSALIX3x.getConfigPara("VOU_PRE")
        Dim voucherSuffix = WELSALIX3x.getConfigPara("VOU_SUF")
        Dim PayBy As String = WELSALIX3x.getConfigPara("VOU_PAYBY")

        ' lzSett (the account flags' settings file) is made by the kiosk control only; this page makes it when opened first.
        If lzSett Is Nothing Then lzSett = New clsLzSetting(lzSettingFile, DB)
        lzSett.loadSetting()

        With lblPrefix
            .Name = "lblPVPrefix"
            .Text = "Payment Voucher Prefix"
            .Width = 200
            .Location = New Point(10, 10)
        End With

        With txtPaymentVoucherPrefix
            .Name = "txtPVPrefix"
            .Text = voucherPrefix
            .Width = 200
            ' The text box sits right of its 200-wide label, so at x 210 on the label's row.
            .Location = New Point(lblPrefix.Location.X + lblPrefix.Width, lblPrefix.Location.Y)
        End With

        With lblSuffix
            .Name = "lblPVSuffix"
            .Text = "Payment Coucher Suffix"
            .Width = 200
            .Location = New Point(lblPrefix.Location.X, lblPrefix.Location.Y + lblPrefix.Height)
        End With

        With txtPaymentVoucherSuffix
            .Name = "txtPVSuffix"
            .Text = voucherSuffix
            .Width = 200
            .Location = New Point(lblSuffix.Location.X + lblSuffix.Width, lblSuffix.Location.Y)
        End With

        With lblDefPayBy
            .Name = "lbldefPayBy"
            .Text = "Default Pay By"
            .Width = 200
            .Location = New Point(lblSuffix.Location.X, lblSuffix.Location.Y + lblSuffix.Height)
        End With

        '=========================================================
        '       Pay By combobox setup
        '=========================================================
        Dim da As New clsReportDB
        Dim ds, dss As DataTable
        ' Both tables come from the same "Account Code" report query; only dss is bound to the
        ' lookup.
        ds = da.getReportDataSource("Account Code", "")
        dss = da.getReportDataSource("Account Code", "")
        With conPayBy
            ' DataSource is cleared before rebinding so the lookup drops its old binding.
            ' ForceInitialize then PopulateColumns creates one column per field of the table.
            .Properties.DataSource = Nothing
            .Properties.DataSource = dss
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.ForceInitialize()
            .Properties.PopulateColumns()
            .Properties.PopupWidth = 550
            .Properties.NullText = ""
        End With

        Dim col0 As DevExpress.XtraEditors.Controls.LookUpColumnInfo
        ' Every generated column is hidden first, then only GLacc (sorted ascending) and accdesc
        ' are shown again in the drop-down.
        For Each col0 In conPayBy.Properties.Columns
            col0.Visible = False
            Select Case col0.FieldName
                Case "GLacc"
                    col0.Visible = True
                    col0.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col0.Visible = True
            End Select
        Next
        '=========================================================
        With conPayBy
            .Name = "leDefCust"
            ' EditValue is matched against glaccuuid (the ValueMember), while GLacc is displayed.
            ' An id that is not in the list shows the empty NullText.
            .EditValue = PayBy
            .Width = 200
            .Location = New Point(lblDefPayBy.Location.X + lblDefPayBy.Width, lblDefPayBy.Location.Y)
        End With

        With btnSave
            .Name = "btnSave"
            ' The button lines up with the Pay By editor at x 210, 10 pixels below the bottom of
            ' the Pay By label.
            .Location = New Point(lblDefPayBy.Location.X + lblDefPayBy.Width, lblDefPayBy.Location.Y + lblDefPayBy.Height + 10)
            .Text = "Save"
            .Width = 80
            .Height = 40
            AddHandler .Click, AddressOf btnSaveClick
        End With

        Me.container.Panel2.Controls.Add(lblPrefix)
        Me.container.Panel2.Controls.Add(txtPaymentVoucherPrefix)
        Me.container.Panel2.Controls.Add(lblSuffix)
        Me.container.Panel2.Controls.Add(txtPaymentVoucherSuffix)
        Me.container.Panel2.Controls.Add(lblDefPayBy)
        Me.container.Panel2.Controls.Add(conPayBy)
        Me.container.Panel2.Controls.Add(btnSave)
    End Sub

    ''' <summary>
    ''' Going back online (unchecking) is allowed only when contact names are unique. If they are
    ''' not, the box is checked again. That raises CheckedChanged a second time, whose Else branch
    ''' also leaves offline mode True.
    ''' </summary>
    Private Sub chkOfflineMode_CheckedChanged(sender As Object, e As EventArgs)
        If Not sender.Checked Then
            If Not isContactUniquebyname() Then
                MsgBox("Duplicated contact(s) name found. Please make sure the contacts' name are unique before switch back to Online mode.")
                sender.Checked = True
                WELSALIXAdmin3x.varOfflineMode = True
            Else
                WELSALIXAdmin3x.varOfflineMode = False
            End If
        Else
            WELSALIXAdmin3x.varOfflineMode = True
        End If
    End Sub

    ''' <summary>
    ''' Enables the five server connection fields only while client-server mode is selected.
    ''' Find(...)(0) throws if a field with that name is not on the form.
    ''' </summary>
    Private Sub rdoClientServer_CheckedChanged(sender As Object, e As EventArgs)
        If sender.Checked = True Then
            CType(Me.Controls.Find("txtServerAddress", True)(0), TextBox).Enabled = True
            CType(Me.Controls.Find("txtServerPort", True)(0), TextBox).Enabled = True
            CType(Me.Controls.Find("txtServerUser", True)(0), TextBox).Enabled = True
            CType(Me.Controls.Find("txtServerPwd", True)(0), TextBox).Enabled = True
            CType(Me.Controls.Find("txtServerDBName", True)(0), TextBox).Enabled = True
        Else
            CType(Me.Controls.Find("txtServerAddress", True)(0), TextBox).Enabled = False
            CType(Me.Controls.Find("txtServerPort", True)(0), TextBox).Enabled = False
            CType(Me.Controls.Find("txtServerUser", True)(0), TextBox).Enabled = False
            CType(Me.Controls.Find("txtServerPwd", True)(0), TextBox).Enabled = False
            CType(Me.Controls.Find("txtServerDBName", True)(0), TextBox).Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Picks the system folder, stores it with one trailing backslash and saves. For example,
    ''' "C:\Data" becomes "C:\Data\", and a drive root "C:\" becomes "C:\\", which Replace turns
    ''' back into "C:\".
    ''' </summary>
    Private Sub btnSysFolder_Click(sender As Object, e As EventArgs)
        Dim folderDlg As New FolderBrowserDialog
        folderDlg.SelectedPath = CType(Me.Controls.Find("txtSysFolder", True)(0), TextBox).Text

        If (folderDlg.ShowDialog = DialogResult.OK) Then
            Dim conS1 As String
            conS1 = folderDlg.SelectedPath + "\"
            conS1 = conS1.Replace("\\", "\")
            SettingLoc = conS1
            CType(Me.Controls.Find("txtSysFolder", True)(0), TextBox).Text = conS1
            ' The network shared folder and database location are filled from the system folder
            ' only when they are still empty, so values already entered are kept.
            If CType(Me.Controls.Find("txtNetworkSharedFOlder", True)(0), TextBox).Text = "" Then
                CType(Me.Controls.Find("txtNetworkSharedFOlder", True)(0), TextBox).Text = conS1
            End If
            If CType(Me.Controls.Find("txtDBLoc", True)(0), TextBox).Text = "" Then
                CType(Me.Controls.Find("txtDBLoc", True)(0), TextBox).Text = conS1
            End If
            save_setting()

            ' Runs after save_setting and replaces whatever txtSysFolder_TextChanged stored with
            ' the sett.inf path under My.Settings.fileLoc.
            generalSettingFileloc = My.Settings.fileLoc & "\sett.inf"

            ' Only when that file exists is it read, loaded into the admin setting dictionary and
            ' shown again through loadSetting. Otherwise the current values stay as they are.
            If System.IO.File.Exists(My.Settings.fileLoc & "\sett.inf") Then
                Dim WelsalixDB As New WelsalixTripleDes
                Dim accountSummary As String
                accountSummary = WelsalixDB.ReadFile(My.Settings.fileLoc & "\sett.inf", "")
                WELSALIXAdmin3x.loaddicWELSALIXSetting(accountSummary)
                loadSetting()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Unlike the system and database folders, the shared folder is stored as the dialog returns
    ''' it, with no trailing backslash added.
    ''' </summary>
    Private Sub btnNetworkFolder_Click(sender As Object, e As EventArgs)
        Dim folderDlg As New FolderBrowserDialog
        folderDlg.SelectedPath = CType(Me.Controls.Find("txtNetworkSharedFolder", True)(0), TextBox).Text
        If (folderDlg.ShowDialog = DialogResult.OK) Then
            CType(Me.Controls.Find("txtNetworkSharedFolder", True)(0), TextBox).Text = folderDlg.SelectedPath
            WELSALIXAdmin3x.varSharedFolder = CType(Me.Controls.Find("txtNetworkSharedFolder", True)(0), TextBox).Text
            save_setting()
        End If
    End Sub

    ''' <summary>
    ''' Builds a company page with only a Company ID label and an empty text box. The other labels
    ''' and boxes created here are never added to the pane.
    ''' </summary>
    Private Sub System_company()
        Me.container.Panel2.Controls.Clear()
        Dim label1 As New Label
        Dim txtCompanyID As New TextBox

        Dim label2 As New Label
        Dim txtSeller As New TextBox

        Dim label3 As New Label
        Dim txtHeader As New TextBox

        With label1
            .Name = ""
            .Text = "Company ID"
            .Width = 100
            .Location = New Point(10, 10)
        End With

        With txtCompanyID
            .Name = "txtCompanyID"
            .Text = ""
            .Location = New Point(label1.Location.X + label1.Width + 10, label1.Location.Y)
        End With


        Me.container.Panel2.Controls.Add(label1)
        Me.container.Panel2.Controls.Add(txtCompanyID)

    End Sub
    Private Sub txtSysFolder_TextChanged(sender As Object, e As EventArgs)
        ' sender is Object, so .text is resolved at runtime through late binding.
        generalSettingFileloc = sender.text
    End Sub

    Private Sub chkSharedImages_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varSharedImages = sender.Checked
    End Sub

    Private Sub chkSharedAdmin_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varSharedAdmin = sender.Checked
    End Sub

    ''' <summary>
    ''' Unlike the system folder picker, this dialog opens without a preset path. The chosen folder
    ''' gets the same trailing-backslash handling.
    ''' </summary>
    Private Sub btnDBLoc_Click(sender As Object, e As EventArgs)
        Dim folderDlg As New FolderBrowserDialog
        If (folderDlg.ShowDialog = DialogResult.OK) Then
            Dim conS1 As String
            conS1 = folderDlg.SelectedPath + "\"
            conS1 = conS1.Replace("\\", "\")
            dbloc_btn = conS1
            CType(Me.Controls.Find("txtDBLoc", True)(0), TextBox).Text = dbloc_btn
            save_setting()
        End If
    End Sub

    ''' <summary>
    ''' The server fields are committed to WELSALIXAdmin3x when the field loses focus, not on every
    ''' keystroke, and the text is stored without checks.
    ''' </summary>
    Private Sub txtServerAddress_LostFocus(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varServerIP = sender.text
    End Sub

    Private Sub txtServerPort_LostFocus(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varServerPort = sender.text
    End Sub

    Private Sub txtServerUser_LostFocus(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varServerUser = sender.text

    End Sub

    Private Sub txtServerPwd_LostFocus(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varServerPwd = sender.text
    End Sub

    Private Sub txtServerDBName_LostFocus(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varServerDBName = sender.text
    End Sub

    ''' <summary>
    ''' This one handler sets both states. Checked means "standalone" and unchecked means
    ''' "clientserver", so it also runs when the other radio button takes the selection.
    ''' </summary>
    Private Sub rdoSingle_CheckedChanged(sender As Object, e As EventArgs)
        If sender.Checked = True Then
            WELSALIXAdmin3x.varSystemDatabaseType = "standalone"
        Else
            WELSALIXAdmin3x.varSystemDatabaseType = "clientserver"
        End If
    End Sub

    ''' <summary>
    ''' Reads all three kiosk controls, whichever one raised the event. If neither radio button is
    ''' checked, the mode is left unchanged.
    ''' </summary>
    Private Sub kiosk_changed(sender As Object, e As EventArgs)
        Try
            If CType(Me.Controls.Find("rdoWindow", True)(0), RadioButton).Checked Then
                WELSALIXAdmin3x.varKioskMode = "window"
            ElseIf CType(Me.Controls.Find("rdoKiosk", True)(0), RadioButton).Checked Then
                WELSALIXAdmin3x.varKioskMode = "kiosk"
            End If
            ' Any exception, such as a control missing from the form, is swallowed. If it comes
            ' from this line, the mode is already set but TopMost is not.
            WELSALIXAdmin3x.varTopMost = CType(Me.Controls.Find("chkFrmTopMost", True)(0), CheckBox).Checked
        Catch ex As Exception

        End Try
    End Sub

#End Region
End Class
