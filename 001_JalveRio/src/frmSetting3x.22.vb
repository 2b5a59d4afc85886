' Builds the SMTP settings page at runtime inside container.Panel2 and saves SMTP rows,
' inventory-item options and weight-scale options. SMTPSetup creates every SMTP control in code,
' sets each position from the control before it, and wires the buttons and combo boxes to the
' handlers below. Those handlers find the controls again with Controls.Find by Name, so the names
' assigned in SMTPSetup are the contract they all depend on. SMTP rows live in the SMTP table and
' use command objects taken from DB; after each insert, update or delete, refreshSMTPData rebinds
' the saved-SMTP combo. The inventory and weight-scale savers copy values from named controls in
' container into WELSALIXAdmin3x fields, then call saveSetting_Adhoc to store them.
Imports JalveRio.modGlobals
Imports System.Configuration
Imports Ionic.Zip
Imports System.Data.SqlClient
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Native
Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the page and rebuilds all SMTP controls from scratch, so any call replaces whatever
    ''' page was showing. The controls are only added to Panel2 further down, and the data load has
    ''' to happen after the saved-SMTP combo has been added.
    ''' </summary>
    Sub SMTPSetup()
        ' Emptying Panel2 first means Controls.Find later meets only this page's controls, and (0)
        ' takes the one created here.
        container.Panel2.Controls.Clear()
        Dim txtRbLabel As New Label
        Dim cboSavedSMTP As New ComboBox
        Dim lblSmtphost As New Label
        Dim cboSMTPSelector As New ComboBox
        Dim chkUseSSL As New CheckBox
        Dim lblHost As New Label
        Dim lblPort As New Label
        Dim txtSmtpHost As New TextBox
        Dim lblBelow As New Label
        Dim txtSmtpPort As New TextBox
        Dim lblUserName As New Label
        Dim txtSmtpUserName As New TextBox
        Dim lblPassword As New Label
        Dim txtSmtpPassword As New TextBox
        Dim chkDefault As New CheckBox
        Dim btnTestEmail As New Button
        Dim btnSaveSMTP As New Button
        Dim btnUpdateSMTP As New Button
        Dim btnDeleteSMTP As New Button


        ' Two-column grid: labels start at x = 10 with width 150, so inputs start at 10 + 150 =
        ' 160 with width 250. For example, the first label sits at (10, 15) and cboSavedSMTP at
        ' (160, 15).
        Dim leftPos As Integer = 10
        Dim labelWidth As Integer = 150
        Dim ctrlWidth As Integer = 250


        With txtRbLabel
            .Name = "lblSavedSmtp"
            .Text = "Saved SMTP"
            .Width = labelWidth
            .Location = New Point(10, 15)
        End With

        With cboSavedSMTP
            .Name = "cboSavedSMTP"
            .Width = ctrlWidth
            .DropDownStyle = ComboBoxStyle.DropDownList

            ' Each input takes its label's Y and sits just past the label's right edge, so
            ' changing labelWidth moves the whole input column.
            .Location = New Point(txtRbLabel.Location.X + txtRbLabel.Width, txtRbLabel.Location.Y)
        End With


        With lblSmtphost
            .Name = "lblSMTPSelector"
            .Text = "Preset Config"
            .Width = labelWidth

            ' Each new row starts at the previous label's Y plus that label's Height, so rows
            ' stack without fixed coordinates.
            .Location = New Point(txtRbLabel.Location.X, txtRbLabel.Location.Y + txtRbLabel.Height)
        End With

        With cboSMTPSelector
            .Name = "cboSMTPSelector"
            .Text = ""
            .Width = ctrlWidth
            ' The blank first entry lets the preset list start with no provider chosen; choosing
            ' an entry runs smtphelper, which is attached at the end of this method.
            .Items.Add("")
            .Items.Add("Gmail")
            .Items.Add("Yahoo")
            .Items.Add("Outlook.com")
            .Location = New Point(lblSmtphost.Location.X + lblSmtphost.Width, lblSmtphost.Location.Y)
        End With


        With chkUseSSL
            .Name = "chkuseSSL"
            .Text = "Use SSL"
            .Width = ctrlWidth

            ' The SSL checkbox sits in the input column under the preset combo and has no label of
            ' its own, so the next label row is measured from this checkbox.
            .Location = New Point(cboSMTPSelector.Location.X, cboSMTPSelector.Location.Y + cboSMTPSelector.Height)
        End With

        With lblHost
            .Name = "lblSmtpHost"
            .Text = "SMTP Host"
            .Width = labelWidth

            ' Returns to leftPos because the row above has no label; the host row's Y comes from
            ' the checkbox's bottom edge.
            .Location = New Point(leftPos, chkUseSSL.Location.Y + chkUseSSL.Height)
        End With


        With txtSmtpHost
            .Name = "txtSmtpHost"
            .Text = ""
            .Width = ctrlWidth
            .Location = New Point(lblHost.Location.X + lblHost.Width, lblHost.Location.Y)
        End With

        With lblPort
            .Name = "lblSmtpPort"
            .Text = "PORT"
            .Width = labelWidth

            .Location = New Point(lblHost.Location.X, lblHost.Location.Y + lblHost.Height)
        End With


        With txtSmtpPort
            .Name = "txtSmtpPort"
            .Text = ""
            .Width = ctrlWidth
            .Location = New Point(lblPort.Location.X + lblPort.Width, lblPort.Location.Y)
        End With

        With lblBelow
            .Name = "lblSmtpUsername"
            .Text = "User Name"
            .Width = labelWidth

            .Location = New Point(lblPort.Location.X, lblPort.Location.Y + lblPort.Height)
        End With


        With txtSmtpUserName
            .Name = "txtSmtpUsername"
            .Text = ""
            .Width = ctrlWidth
            .Location = New Point(lblBelow.Location.X + lblBelow.Width, lblBelow.Location.Y)
        End With

        With lblPassword
            .Name = "lblSmtpPassword"
            .Text = "Password"
            .Width = labelWidth

            .Location = New Point(lblBelow.Location.X, lblBelow.Location.Y + lblBelow.Height)
        End With

        With txtSmtpPassword
            .Name = "txtSmtpPassword"
            ' Masks the typed password on screen only; the Text property still holds plain
            ' characters, and those are what gets saved and sent.
            .PasswordChar = "*"c
            .Text = ""
            .Width = ctrlWidth
            .Location = New Point(lblPassword.Location.X + lblPassword.Width, lblPassword.Location.Y)
        End With

        With chkDefault
            .Name = "chkDefault"
            .Text = "Default"

            .Width = ctrlWidth
            .Location = New Point(txtSmtpPassword.Location.X, txtSmtpPassword.Location.Y + txtSmtpPassword.Height)
        End With


        With btnTestEmail
            .Name = "btnTestEmail"
            .Text = "Test Email"
            .Width = 120
            .Height = 40
            ' The extra 10 pixels separate the button block from the Default checkbox.
            .Location = New Point(chkDefault.Location.X, chkDefault.Location.Y + chkDefault.Height + 10)
            ' Test Email reads whatever is typed in the text boxes, not the saved row, so settings
            ' can be tried before they are stored.
            AddHandler .Click, AddressOf sendEmail_test
        End With

        With btnSaveSMTP
            .Name = "btnSaveSMTP"
            .Text = "Save New Setting"
            .Width = 120
            .Height = 40
            ' The button block is two rows: Test Email alone at x = 160, then Save, Update and
            ' Delete side by side below it at x = 160, 280 and 400 (each button is 120 wide).
            .Location = New Point(btnTestEmail.Location.X, btnTestEmail.Location.Y + btnTestEmail.Height)
            AddHandler .Click, AddressOf saveSMTP
        End With

        With btnUpdateSMTP
            .Name = "btnUpdateSMTP"
            .Text = "Update"
            .Width = 120
            .Height = 40
            .Location = New Point(btnSaveSMTP.Location.X + btnSaveSMTP.Width, btnSaveSMTP.Location.Y)
            AddHandler .Click, AddressOf updateSMTP
        End With

        With btnDeleteSMTP
            .Name = "btnDeleteSMTP"
            .Text = "Delete"
            .Width = 120
            .Height = 40
            .Location = New Point(btnUpdateSMTP.Location.X + btnUpdateSMTP.Width, btnUpdateSMTP.Location.Y)
            AddHandler .Click, AddressOf deleteSMTP
        End With

        With container.Panel2
            .Controls.Add(txtRbLabel)
            .Controls.Add(cboSavedSMTP)
            refreshSMTPData()
            .Controls.Add(lblSmtphost)
            .Controls.Add(cboSMTPSelector)
            .Controls.Add(chkUseSSL)
            .Controls.Add(lblHost)
            .Controls.Add(txtSmtpHost)
            .Controls.Add(lblPort)
            .Controls.Add(txtSmtpPort)
            .Controls.Add(lblBelow)
            .Controls.Add(txtSmtpUserName)
            .Controls.Add(lblPassword)
            .Controls.Add(txtSmtpPassword)
            .Controls.Add(chkDefault)
            .Controls.Add(btnTestEmail)
            .Controls.Add(btnSaveSMTP)
            .Controls.Add(btnUpdateSMTP)
            .Controls.Add(btnDeleteSMTP)
        End With

        AddHandler cboSavedSMTP.SelectedIndexChanged, AddressOf getSMTP
        AddHandler cboSMTPSelector.SelectedIndexChanged, AddressOf smtphelper

        ' reports() runs last, after the whole SMTP page has been built.
        reports()
    End Sub


    ''' <summary>
    ''' Loads every SMTP row into the saved-SMTP combo. Each entry shows smtphost and carries
    ''' smtpuuid as its value, so two rows with the same host look identical and differ only by
    ''' their uuid.
    ''' </summary>
    Private Sub refreshSMTPData()
        Dim sqlSel As String = "Select smtpuuid, smtphost, smtpport, [ssl], username, password, create_date, created_by from SMTP"

        ' Only the adapter's SELECT text is replaced, and the SQL first passes through
        ' t_my_select. Fill opens and closes the adapter's connection itself when it is closed, so
        ' no explicit Open is needed here.
        Dim cmd As SqlDataAdapter = DB.getlzadp
        cmd.SelectCommand.CommandText = ixlavel.tsql_mysql.t_my_select(sqlSel)

        Dim dt As New DataTable
        cmd.Fill(dt)
        ' Replacing DataSource rebinds the combo in place; an empty table leaves it with no
        ' selection, so SelectedValue becomes Nothing.
        CType(Me.Controls.Find("cboSavedSMTP", True)(0), System.Windows.Forms.ComboBox).DataSource = dt
        CType(Me.Controls.Find("cboSavedSMTP", True)(0), System.Windows.Forms.ComboBox).DisplayMember = "smtphost"
        CType(Me.Controls.Find("cboSavedSMTP", True)(0), System.Windows.Forms.ComboBox).ValueMember = "smtpuuid"
    End Sub

    ''' <summary>
    ''' Deletes the row whose uuid is selected in cboSavedSMTP, after a Yes/No prompt; any answer
    ''' other than Yes leaves the table unchanged.
    ''' </summary>
    Private Sub deleteSMTP()
        Dim prompt As MsgBoxResult = MsgBox("Are you sure to delete the SMTP setting?", MsgBoxStyle.YesNo, "Delete SMTP")
        If prompt <> MsgBoxResult.Yes Then Exit Sub
        ' SelectedValue is an Object holding the uuid string; with nothing selected it is Nothing.
        ' VB treats a Nothing string as equal to "", so the check below skips the delete in that
        ' case.
        Dim smtpuuid As String = CType(Me.Controls.Find("cboSavedSMTP", True)(0), ComboBox).SelectedValue
        If smtpuuid <> "" Then
            Dim cmd As SqlCommand = DB.getlzcmd
            ' DB.getlzcmd may hand back a command whose connection is already open, so it is
            ' opened only when needed.
            If cmd.Connection.State <> ConnectionState.Open Then
                cmd.Connection.Open()
            End If

            cmd.CommandText = "delete from SMTP where smtpuuid = @smtpuuid"
            ' Parameters are cleared before and after use because the command object comes from
            ' DB, and parameters left from another statement would otherwise be sent with this
            ' one.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@smtpuuid", smtpuuid)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            cmd.Connection.Close()

            ' Layout is suspended around the rebind so the combo is not redrawn part-way while its
            ' rows are replaced.
            CType(Me.Controls.Find("cboSavedSMTP", True)(0), Global.System.Windows.Forms.ComboBox).SuspendLayout()
            refreshSMTPData()
            CType(Me.Controls.Find("cboSavedSMTP", True)(0), Global.System.Windows.Forms.ComboBox).ResumeLayout()
        End If

    End Sub
    ''' <summary>
    ''' Overwrites the selected SMTP row with the current form values, matching it by uuid; with no
    ''' row selected the uuid is empty and no SQL runs.
    ''' </summary>
    Private Sub updateSMTP()

        Dim smtpuuid As String = CType(Me.Controls.Find("cboSavedSMTP", True)(0), ComboBox).SelectedValue
        Dim smtphost As String = CType(Me.Controls.Find("txtSmtpHost", True)(0), TextBox).Text.Trim
        Dim smtpport As String = CType(Me.Controls.Find("txtSmtpPort", True)(0), TextBox).Text.Trim
        Dim username As String = CType(Me.Controls.Find("txtSmtpUsername", True)(0), TextBox).Text.Trim
        Dim password As String = CType(Me.Controls.Find("txtSmtpPassword", True)(0), TextBox).Text.Trim
        Dim ssl As Integer = 0
        ' SSL and Default are stored as 0 or 1 and passed as the strings "0" and "1".
        ' Controls.Find matches names regardless of case, so "chkdefault" finds the control named
        ' chkDefault.
        If CType(Me.Controls.Find("chkuseSSL", True)(0), CheckBox).Checked Then ssl = 1
        Dim def As Integer = 0
        If CType(Me.Controls.Find("chkdefault", True)(0), CheckBox).Checked Then def = 1

        If smtpuuid <> "" Then
            Dim cmd As SqlCommand = DB.getlzcmd
            If cmd.Connection.State <> ConnectionState.Open Then
                cmd.Connection.Open()
            End If

            cmd.CommandText = "UPDATE SMTP set smtphost = @smtphost, smtpport = @smtpport, [ssl] = @ssl, username = @username, [password]=@password, def = @def where smtpuuid = @smtpuuid"
            ' The UPDATE text passes through t_my_insert before it runs, the same step saveSMTP
            ' uses for its INSERT.
            cmd.CommandText = ixlavel.tsql_mysql.t_my_insert(cmd.CommandText)
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@smtphost", smtphost)
            cmd.Parameters.AddWithValue("@smtpport", smtpport)
            cmd.Parameters.AddWithValue("@ssl", ssl.ToString)
            cmd.Parameters.AddWithValue("@username", username)
            cmd.Parameters.AddWithValue("@password", password)
            cmd.Parameters.AddWithValue("@def", def.ToString)
            cmd.Parameters.AddWithValue("@smtpuuid", smtpuuid)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            cmd.Connection.Close()

            CType(Me.Controls.Find("cboSavedSMTP", True)(0), Global.System.Windows.Forms.ComboBox).SuspendLayout()
            refreshSMTPData()
            CType(Me.Controls.Find("cboSavedSMTP", True)(0), Global.System.Windows.Forms.ComboBox).ResumeLayout()
        End If


        MsgBox("SMTP updated")
    End Sub
    ''' <summary>
    ''' Inserts a new SMTP row from the form values under a freshly generated uuid. Every click
    ''' therefore adds a new row, even when the host and user already exist.
    ''' </summary>
    Private Sub saveSMTP()
        Dim smtpuuid As Guid = Guid.NewGuid
        ' Guid.ToString gives the 36-character hyphenated form; this string is the key that
        ' updateSMTP, deleteSMTP and the combo's ValueMember later use.
        Dim new_smtpuuid As String = smtpuuid.ToString
        Dim smtphost As String = CType(Me.Controls.Find("txtSmtpHost", True)(0), TextBox).Text.Trim
        Dim smtpport As String = CType(Me.Controls.Find("txtSmtpPort", True)(0), TextBox).Text.Trim
        Dim username As String = CType(Me.Controls.Find("txtSmtpUsername", True)(0), TextBox).Text.Trim
        Dim password As String = CType(Me.Controls.Find("txtSmtpPassword", True)(0), TextBox).Text.Trim
        Dim ssl As Integer = 0
        If CType(Me.Controls.Find("chkuseSSL", True)(0), CheckBox).Checked Then ssl = 1
        Dim def As Integer = 0
        If CType(Me.Controls.Find("chkdefault", True)(0), CheckBox).Checked Then def = 1
        Dim cmd As SqlCommand = DB.getlzcmd
        If cmd.Connection.State <> ConnectionState.Open Then
            cmd.Connection.Open()
        End If

        cmd.CommandText = "Insert into SMTP (smtpuuid, smtphost, smtpport, [ssl], username, [password], def) values (@smtpuuid, @smtphost, @smtpport, @ssl, @username, @password, @def)"
        ' Same statement preparation as in updateSMTP, and then the same clear-parameters,
        ' execute, close and rebind sequence.
        cmd.CommandText = ixlavel.tsql_mysql.t_my_insert(cmd.CommandText)
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@smtpuuid", new_smtpuuid)
        cmd.Parameters.AddWithValue("@smtphost", smtphost)
        cmd.Parameters.AddWithValue("@smtpport", smtpport)
        cmd.Parameters.AddWithValue("@ssl", ssl.ToString)
        cmd.Parameters.AddWithValue("@username", username)
        cmd.Parameters.AddWithValue("@password", password)
        cmd.Parameters.AddWithValue("@def", def.ToString)
        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()
        cmd.Connection.Close()

        CType(Me.Controls.Find("cboSavedSMTP", True)(0), Global.System.Windows.Forms.ComboBox).SuspendLayout()
        refreshSMTPData()
        CType(Me.Controls.Find("cboSavedSMTP", True)(0), Global.System.Windows.Forms.ComboBox).ResumeLayout()
        MsgBox("SMTP saved")
    End Sub

    Private Sub attendance_station()
        ' Clear the panel content
        container.Panel2.Controls.Clear()

        Dim devAttendance As New CheckBox

        'New instance of the parent label 
        Dim devAttendance_station_label As New Label

        Dim devAttendance_station_cbo As New ComboBox
        Dim devAttendance_Area_label As New Label

        Dim devAttendance_area_cbo As New ComboBox

        Dim devAttendance_dept_cbo As New ComboBox

    End Sub
    Private Sub admin_attendance()
        ' Clear the panel content
        container.Panel2.Controls.Clear()
        Dim admMinScanRep_label As New Label
        Dim admMinScanRep_cbo As New ComboBox
    End Sub

    ''' <summary>
    ''' Sends a test message to the typed user name, using the typed host, port, password and SSL
    ''' flag, so settings can be checked before they are saved.
    ''' </summary>
    Private Sub sendEmail_test()
        'no need check privilege if can access system setting must be can access system setting
        Dim welsalixSendEmail = New ixlavel.Email(db_conn, WELSALIX3x, WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x)
        Dim smtphost As String = CType(Me.Controls.Find("txtSmtpHost", True)(0), TextBox).Text.Trim
        Dim smtpport As String = CType(Me.Controls.Find("txtSmtpPort", True)(0), TextBox).Text.Trim
        Dim username As String = CType(Me.Controls.Find("txtSmtpUsername", True)(0), TextBox).Text.Trim
        Dim password As String = CType(Me.Controls.Find("txtSmtpPassword", True)(0), TextBox).Text.Trim
        Dim ssl As Boolean = CType(Me.Controls.Find("chkuseSSL", True)(0), CheckBox).Checked


        Dim mail As New ixlavel.Email.email_content
        ' The recipient is the SMTP user name itself, so the test only reaches a mailbox when the
        ' user name is a full email address.
        mail.receiver_semicolon = username
        mail.subject = "Test Email from POS system"
        mail.innerHTML = "Do you receive this email. If yes, mean the SMTP setting is successfull"

        ' A DevExpress wait form stays over this form while sendEmail runs on the UI thread, and
        ' CloseForm removes it afterward.
        DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
        DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sending test email to " & username)

        ' sendEmail receives its own command object from DB along with the connection details and
        ' the message.
        Dim sender As SqlCommand = DB.getlzcmd
        Dim x As Integer = welsalixSendEmail.sendEmail(smtphost, username, password, smtpport, ssl, mail, sender, False)
        DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
        Dim frmMsg01 As New frmTopMsgBox
        ' The integer returned by sendEmail is shown to the user as-is, in front of the
        ' confirmation text.
        frmMsg01.showOKMsg(x & " Test Email Sent to " & username)

    End Sub
    Private Sub saveInventoryItem()
        ' The checkbox and edit values are copied into WELSALIXAdmin3x first. Nothing is stored
        ' until saveSetting_Adhoc runs.
        WELSALIXAdmin3x.varUniqueManufacturerCode = CType(Me.container.Controls.Find("chkUniqueMFGCode", True)(0), CheckBox).Checked
        ' Each Find(...)(0) needs a control with that name somewhere under container; if one is
        ' missing, the array is empty and indexing it throws before anything is saved.
        WELSALIXAdmin3x.varAutoHideEmptyCategory = CType(Me.container.Controls.Find("chkAutoHideCategory", True)(0), CheckBox).Checked
        WELSALIXAdmin3x.varAlertPriceLessThanCost = CType(Me.container.Controls.Find("chkAlertPriceLessThanCost", True)(0), CheckBox).Checked
        WELSALIXAdmin3x.varRejectPriceLessThanCost = CType(Me.container.Controls.Find("chkRejectPriceLessThanCost", True)(0), CheckBox).Checked


        WELSALIXAdmin3x.varSrvcOnline = CType(Me.container.Controls.Find("chkSrvcOnline", True)(0), CheckBox).Checked
        WELSALIXAdmin3x.varSrvcEnabled = CType(Me.container.Controls.Find("chkSrvcEnabled", True)(0), CheckBox).Checked
        WELSALIXAdmin3x.varSrvcType = CType(Me.container.Controls.Find("cboChargeType", True)(0), ComboBox).Text
        ' CDec parses the text using the current culture, so "12.5" gives 12.5 while empty or
        ' non-numeric text throws and stops the save. The same applies to the tax amount below.
        WELSALIXAdmin3x.varSrvcAmount = CDec(CType(Me.container.Controls.Find("txtChargeAmt", True)(0), TextBox).Text)

        WELSALIXAdmin3x.varTaxOnline = CType(Me.container.Controls.Find("chkTaxOnline", True)(0), CheckBox).Checked
        WELSALIXAdmin3x.varTaxEnabled = CType(Me.container.Controls.Find("chkTaxEnable", True)(0), CheckBox).Checked
        WELSALIXAdmin3x.varTaxType = CType(Me.container.Controls.Find("cboTaxType", True)(0), ComboBox).Text
        WELSALIXAdmin3x.varTaxAmount = CDec(CType(Me.container.Controls.Find("txtTaxAmount", True)(0), TextBox).Text)
        WELSALIXAdmin3x.varTaxLabel = CType(Me.container.Controls.Find("txtTaxLabel", True)(0), TextBox).Text


        Dim varDtlGroup As clsAdmin3x_local.dtlGroup
        Dim varMinimumQtyCond As Boolean

        Dim isGroup, isOne As Boolean

        isGroup = CType(Me.container.Controls.Find("rdoGrpSameItem", True)(0), RadioButton).Checked
        isOne = CType(Me.container.Controls.Find("rdoGroupSingleItem", True)(0), RadioButton).Checked

        ' Only rdoGrpSameItem decides the mode: checked gives group, and anything else gives one,
        ' so isOne is read but never changes the result.
        If isGroup Then varDtlGroup = clsAdmin3x_local.dtlGroup.group Else varDtlGroup = clsAdmin3x_local.dtlGroup.one
        WELSALIXAdmin3x.varDtlGroup = varDtlGroup

        Dim isMate, isOnlyOne As Boolean
        isMate = CType(Me.container.Controls.Find("rdoAllItemsFollow", True)(0), RadioButton).Checked
        isOnlyOne = CType(Me.container.Controls.Find("rdoOnlyOneItem", True)(0), RadioButton).Checked

        varMinimumQtyCond = True

        ' The value ends up True only when rdoAllItemsFollow is checked; rdoOnlyOneItem checked
        ' and neither option checked both give False.
        If isMate Then
            varMinimumQtyCond = True
        ElseIf isOnlyOne Then
            varMinimumQtyCond = False
        Else
            varMinimumQtyCond = False
        End If
        ' Converting the Boolean to "True" or "False" and back with CBool returns the same value.
        WELSALIXAdmin3x.varMinimumQtyCond = CBool(varMinimumQtyCond.ToString)

        WELSALIXAdmin3x.varAllowDeleteSetItems = CType(Me.container.Controls.Find("chkAllowDeleteSetItems", True)(0), CheckBox).Checked
        WELSALIXAdmin3x.varDisableUsePriceCodeInRemark = CType(Me.container.Controls.Find("chkDisableUsePriceCodeInRemark", True)(0), CheckBox).Checked

        ' The three default GL account fields take the LookUpEdits' EditValue converted with CStr.
        WELSALIXAdmin3x.varDefItemSalesGL = CStr(CType(Me.container.Controls.Find("leDefItemSalesGL", True)(0), DevExpress.XtraEditors.LookUpEdit).EditValue)
        WELSALIXAdmin3x.varDefItemPurchaseGL = CStr(CType(Me.container.Controls.Find("leDefItemPurchaseGL", True)(0), DevExpress.XtraEditors.LookUpEdit).EditValue)
        WELSALIXAdmin3x.varDefItemCOGGL = CStr(CType(Me.container.Controls.Find("leDefItemCOGGL", True)(0), DevExpress.XtraEditors.LookUpEdit).EditValue)

        ' Nothing reaches storage until this call, after every field has been copied; an exception
        ' in any earlier conversion leaves the stored settings unchanged.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Item Setting Saved")
    End Sub

    ''' <summary>
    ''' Copies the weight-scale serial settings from named controls into WELSALIXAdmin3x, then
    ''' stores them with the same saveSetting_Adhoc call used for item settings.
    ''' </summary>
    Private Sub saveWeightMachine()

        WELSALIXAdmin3x.varWeightEnable = CType(Me.container.Controls.Find("chkEnableWeightScale", True)(0), CheckBox).Checked
        WELSALIXAdmin3x.varWeightPort = CType(Me.container.Controls.Find("cboPort", True)(0), ComboBox).Text
        ' Baud rate and data bits are parsed with CInt, which rounds half to even, so "8.5"
        ' becomes 8. Stop bits use CDbl, so a value such as "1.5" is kept.
        WELSALIXAdmin3x.varWeightBaud = CInt(CType(Me.container.Controls.Find("cboBaud", True)(0), ComboBox).Text)
        WELSALIXAdmin3x.varWeightDataBits = CInt(CType(Me.container.Controls.Find("txtDataBits", True)(0), TextBox).Text)
        WELSALIXAdmin3x.varWeightStopBits = CDbl(CType(Me.container.Controls.Find("txtStopBits", True)(0), TextBox).Text)
        WELSALIXAdmin3x.varWeightParity = CType(Me.container.Controls.Find("cboParity", True)(0), ComboBox).Text
        WELSALIXAdmin3x.varWeightFlowControl = CType(Me.container.Controls.Find("cboFlowCtrl", True)(0), ComboBox).Text
        WELSALIXAdmin3x.varWeightHskip = CType(Me.container.Controls.Find("txtHeaderToSkip", True)(0), TextBox).Text
        WELSALIXAdmin3x.varWeightDefaultUnit = CType(Me.container.Controls.Find("cboWeightScaleDefUnit", True)(0), ComboBox).Text
        ' Each model option is stored as its own Boolean, one per radio button, instead of as a
        ' single selected value.
        WELSALIXAdmin3x.varWeightACSSeries = CType(Me.container.Controls.Find("optACS", True)(0), RadioButton).Checked
        WELSALIXAdmin3x.varWeightJWLSeries = CType(Me.container.Controls.Find("optJWL", True)(0), RadioButton).Checked
        WELSALIXAdmin3x.varWeightEqualSeparator = CType(Me.container.Controls.Find("optEqualSeparator", True)(0), RadioButton).Checked
        WELSALIXAdmin3x.varWeightHXZ1 = CType(Me.container.Controls.Find("optModelHX", True)(0), RadioButton).Checked
        WELSALIXAdmin3x.varWeightTMAA = CType(Me.container.Controls.Find("opTMAA", True)(0), RadioButton).Checked
        WELSALIXAdmin3x.varWeightPS1X = CType(Me.container.Controls.Find("opPS1X", True)(0), RadioButton).Checked
        WELSALIXAdmin3x.varWeightAutoGetWeight = CType(Me.container.Controls.Find("chkAutoGetWeight", True)(0), CheckBox).Checked
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Weight Scale Setting Saved")
    End Sub


End Class
