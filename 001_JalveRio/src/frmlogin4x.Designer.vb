Partial Class frmLogin4x
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin4x))
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnPhoneApp = New System.Windows.Forms.Button()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.btnUSBDongle = New System.Windows.Forms.Button()
        Me.chkKeyboard = New System.Windows.Forms.CheckBox()
        Me.btnSetting = New System.Windows.Forms.Button()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.btnContact = New System.Windows.Forms.Button()
        Me.btnRfidLogin = New System.Windows.Forms.Button()
        Me.btnResetlayout = New System.Windows.Forms.Button()
        Me.btnMyCardLogin = New System.Windows.Forms.Button()
        Me.chkFingerPrint = New System.Windows.Forms.CheckBox()
        Me.btnPay = New System.Windows.Forms.Button()
        Me.chkSaveForAuto = New System.Windows.Forms.CheckBox()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lstLoc = New System.Windows.Forms.ListBox()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.btnCancelAutoLogin = New System.Windows.Forms.Button()
        Me.btnLogin = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.XwKey1 = New xwKeyBoard.xwKey()
        Me.tmAutoLogin = New System.Windows.Forms.Timer(Me.components)
        Me.cboLogin = New System.Windows.Forms.ComboBox()
        Me.picFP = New System.Windows.Forms.PictureBox()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.txtPrompt = New System.Windows.Forms.TextBox()
        Me.lblFPPrompt = New System.Windows.Forms.Label()
        Me.FPSettings = New DevExpress.Utils.FlyoutPanel()
        Me.FlyoutPanelControl1 = New DevExpress.Utils.FlyoutPanelControl()
        Me.rdoYesConfirmAgain = New System.Windows.Forms.RadioButton()
        Me.rdoNoDoNotAsk = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.rdoYesDoNotAsk = New System.Windows.Forms.RadioButton()
        Me.SBtnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.lblversion = New System.Windows.Forms.Label()
        Me.lblReg = New System.Windows.Forms.Label()
        Me.PEOpenSettings = New DevExpress.XtraEditors.PictureEdit()
        Me.Button1 = New System.Windows.Forms.Button()
        DirectCast(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me.picFP, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me.FPSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FPSettings.SuspendLayout()
        DirectCast(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlyoutPanelControl1.SuspendLayout()
        DirectCast(Me.PEOpenSettings.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtUserName
        '
        Me.txtUserName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.txtUserName.Location = New System.Drawing.Point(179, 111)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(287, 29)
        Me.txtUserName.TabIndex = 1
        '
        'txtPassword
        '
        Me.txtPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.txtPassword.Location = New System.Drawing.Point(179, 146)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(287, 29)
        Me.txtPassword.TabIndex = 2
        '
        'btnPhoneApp
        '
        Me.btnPhoneApp.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnPhoneApp.FlatAppearance.BorderSize = 0
        Me.btnPhoneApp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPhoneApp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnPhoneApp.Image = CType(resources.GetObject("btnPhoneApp.Image"), System.Drawing.Image)
        Me.btnPhoneApp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnPhoneApp.Location = New System.Drawing.Point(88, 468)
        Me.btnPhoneApp.Name = "btnPhoneApp"
        Me.btnPhoneApp.Size = New System.Drawing.Size(38, 38)
        Me.btnPhoneApp.TabIndex = 131
        Me.btnPhoneApp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnPhoneApp, "Phone App Download")
        Me.btnPhoneApp.UseVisualStyleBackColor = True
        '
        'btnInfo
        '
        Me.btnInfo.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnInfo.FlatAppearance.BorderSize = 0
        Me.btnInfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnInfo.Image = CType(resources.GetObject("btnInfo.Image"), System.Drawing.Image)
        Me.btnInfo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnInfo.Location = New System.Drawing.Point(180, 468)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(38, 38)
        Me.btnInfo.TabIndex = 132
        Me.btnInfo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnInfo, "Extra Information")
        Me.btnInfo.UseVisualStyleBackColor = True
        '
        'btnUSBDongle
        '
        Me.btnUSBDongle.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnUSBDongle.FlatAppearance.BorderSize = 0
        Me.btnUSBDongle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUSBDongle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnUSBDongle.Image = CType(resources.GetObject("btnUSBDongle.Image"), System.Drawing.Image)
        Me.btnUSBDongle.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnUSBDongle.Location = New System.Drawing.Point(-4, 468)
        Me.btnUSBDongle.Name = "btnUSBDongle"
        Me.btnUSBDongle.Size = New System.Drawing.Size(38, 38)
        Me.btnUSBDongle.TabIndex = 133
        Me.btnUSBDongle.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnUSBDongle, "Dongle")
        Me.btnUSBDongle.UseVisualStyleBackColor = True
        Me.btnUSBDongle.Visible = False
        '
        'chkKeyboard
        '
        Me.chkKeyboard.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkKeyboard.AutoSize = True
        Me.chkKeyboard.Image = CType(resources.GetObject("chkKeyboard.Image"), System.Drawing.Image)
        Me.chkKeyboard.Location = New System.Drawing.Point(226, 468)
        Me.chkKeyboard.Name = "chkKeyboard"
        Me.chkKeyboard.Size = New System.Drawing.Size(38, 38)
        Me.chkKeyboard.TabIndex = 158
        Me.ToolTip1.SetToolTip(Me.chkKeyboard, "Keyboard")
        Me.chkKeyboard.UseVisualStyleBackColor = True
        '
        'btnSetting
        '
        Me.btnSetting.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnSetting.FlatAppearance.BorderSize = 0
        Me.btnSetting.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnSetting.Image = CType(resources.GetObject("btnSetting.Image"), System.Drawing.Image)
        Me.btnSetting.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSetting.Location = New System.Drawing.Point(42, 468)
        Me.btnSetting.Name = "btnSetting"
        Me.btnSetting.Size = New System.Drawing.Size(38, 38)
        Me.btnSetting.TabIndex = 159
        Me.btnSetting.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnSetting, "Settings")
        Me.btnSetting.UseVisualStyleBackColor = True
        '
        'btnRegister
        '
        Me.btnRegister.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnRegister.FlatAppearance.BorderSize = 0
        Me.btnRegister.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRegister.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnRegister.Image = CType(resources.GetObject("btnRegister.Image"), System.Drawing.Image)
        Me.btnRegister.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnRegister.Location = New System.Drawing.Point(502, 468)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(38, 38)
        Me.btnRegister.TabIndex = 160
        Me.btnRegister.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnRegister, "Register")
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'btnContact
        '
        Me.btnContact.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnContact.FlatAppearance.BorderSize = 0
        Me.btnContact.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnContact.Image = CType(resources.GetObject("btnContact.Image"), System.Drawing.Image)
        Me.btnContact.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnContact.Location = New System.Drawing.Point(272, 468)
        Me.btnContact.Name = "btnContact"
        Me.btnContact.Size = New System.Drawing.Size(38, 38)
        Me.btnContact.TabIndex = 161
        Me.btnContact.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnContact, "Zennerix.com.my")
        Me.btnContact.UseVisualStyleBackColor = True
        '
        'btnRfidLogin
        '
        Me.btnRfidLogin.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnRfidLogin.FlatAppearance.BorderSize = 0
        Me.btnRfidLogin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRfidLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnRfidLogin.Image = CType(resources.GetObject("btnRfidLogin.Image"), System.Drawing.Image)
        Me.btnRfidLogin.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnRfidLogin.Location = New System.Drawing.Point(318, 468)
        Me.btnRfidLogin.Name = "btnRfidLogin"
        Me.btnRfidLogin.Size = New System.Drawing.Size(38, 38)
        Me.btnRfidLogin.TabIndex = 162
        Me.btnRfidLogin.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnRfidLogin, "RFID Login")
        Me.btnRfidLogin.UseVisualStyleBackColor = True
        '
        'btnResetlayout
        '
        Me.btnResetlayout.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnResetlayout.FlatAppearance.BorderSize = 0
        Me.btnResetlayout.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnResetlayout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnResetlayout.Image = CType(resources.GetObject("btnResetlayout.Image"), System.Drawing.Image)
        Me.btnResetlayout.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnResetlayout.Location = New System.Drawing.Point(410, 468)
        Me.btnResetlayout.Name = "btnResetlayout"
        Me.btnResetlayout.Size = New System.Drawing.Size(38, 38)
        Me.btnResetlayout.TabIndex = 163
        Me.btnResetlayout.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnResetlayout, "Reset Layout")
        Me.btnResetlayout.UseVisualStyleBackColor = True
        '
        'btnMyCardLogin
        '
        Me.btnMyCardLogin.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnMyCardLogin.FlatAppearance.BorderSize = 0
        Me.btnMyCardLogin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMyCardLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnMyCardLogin.Image = CType(resources.GetObject("btnMyCardLogin.Image"), System.Drawing.Image)
        Me.btnMyCardLogin.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnMyCardLogin.Location = New System.Drawing.Point(456, 468)
        Me.btnMyCardLogin.Name = "btnMyCardLogin"
        Me.btnMyCardLogin.Size = New System.Drawing.Size(38, 38)
        Me.btnMyCardLogin.TabIndex = 164
        Me.btnMyCardLogin.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnMyCardLogin, "MyKad")
        Me.btnMyCardLogin.UseVisualStyleBackColor = True
        '
        'chkFingerPrint
        '
        Me.chkFingerPrint.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkFingerPrint.AutoSize = True
        Me.chkFingerPrint.Image = CType(resources.GetObject("chkFingerPrint.Image"), System.Drawing.Image)
        Me.chkFingerPrint.Location = New System.Drawing.Point(364, 468)
        Me.chkFingerPrint.Name = "chkFingerPrint"
        Me.chkFingerPrint.Size = New System.Drawing.Size(38, 38)
        Me.chkFingerPrint.TabIndex = 169
        Me.ToolTip1.SetToolTip(Me.chkFingerPrint, "FingerPrint Login")
        Me.chkFingerPrint.UseVisualStyleBackColor = True
        '
        'btnPay
        '
        Me.btnPay.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnPay.FlatAppearance.BorderSize = 0
        Me.btnPay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnPay.Image = CType(resources.GetObject("btnPay.Image"), System.Drawing.Image)
        Me.btnPay.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnPay.Location = New System.Drawing.Point(134, 468)
        Me.btnPay.Name = "btnPay"
        Me.btnPay.Size = New System.Drawing.Size(38, 38)
        Me.btnPay.TabIndex = 181
        Me.btnPay.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnPay, "Payment")
        Me.btnPay.UseVisualStyleBackColor = True
        '
        'chkSaveForAuto
        '
        Me.chkSaveForAuto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkSaveForAuto.Location = New System.Drawing.Point(179, 181)
        Me.chkSaveForAuto.Name = "chkSaveForAuto"
        Me.chkSaveForAuto.Size = New System.Drawing.Size(287, 24)
        Me.chkSaveForAuto.TabIndex = 3
        Me.chkSaveForAuto.Text = "Remember Me"
        Me.chkSaveForAuto.UseVisualStyleBackColor = True
        '
        'lblUserName
        '
        Me.lblUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.lblUserName.ForeColor = System.Drawing.Color.DimGray
        Me.lblUserName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblUserName.Location = New System.Drawing.Point(78, 116)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(95, 20)
        Me.lblUserName.TabIndex = 125
        Me.lblUserName.Text = "User Name"
        Me.lblUserName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPassword
        '
        Me.lblPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.lblPassword.ForeColor = System.Drawing.Color.DimGray
        Me.lblPassword.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPassword.Location = New System.Drawing.Point(95, 151)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(78, 20)
        Me.lblPassword.TabIndex = 126
        Me.lblPassword.Text = "Password"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lstLoc
        '
        Me.lstLoc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.lstLoc.FormattingEnabled = True
        Me.lstLoc.ItemHeight = 24
        Me.lstLoc.Location = New System.Drawing.Point(179, 211)
        Me.lstLoc.Name = "lstLoc"
        Me.lstLoc.Size = New System.Drawing.Size(287, 122)
        Me.lstLoc.TabIndex = 4
        Me.lstLoc.TabStop = False
        '
        'lblLocation
        '
        Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.lblLocation.ForeColor = System.Drawing.Color.DimGray
        Me.lblLocation.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLocation.Location = New System.Drawing.Point(100, 211)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(70, 20)
        Me.lblLocation.TabIndex = 127
        Me.lblLocation.Text = "Location"
        Me.lblLocation.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnCancelAutoLogin
        '
        Me.btnCancelAutoLogin.Enabled = False
        Me.btnCancelAutoLogin.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnCancelAutoLogin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancelAutoLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnCancelAutoLogin.Image = Global.JalveRio.My.Resources.Resources.unlock_32x32
        Me.btnCancelAutoLogin.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCancelAutoLogin.Location = New System.Drawing.Point(218, 369)
        Me.btnCancelAutoLogin.Name = "btnCancelAutoLogin"
        Me.btnCancelAutoLogin.Size = New System.Drawing.Size(120, 70)
        Me.btnCancelAutoLogin.TabIndex = 7
        Me.btnCancelAutoLogin.Text = "Auto Login (0)"
        Me.btnCancelAutoLogin.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCancelAutoLogin.UseVisualStyleBackColor = True
        '
        'btnLogin
        '
        Me.btnLogin.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnLogin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnLogin.Image = Global.JalveRio.My.Resources.Resources.unlock_32x32
        Me.btnLogin.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnLogin.Location = New System.Drawing.Point(346, 369)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(120, 70)
        Me.btnLogin.TabIndex = 6
        Me.btnLogin.Text = "Login"
        Me.btnLogin.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLogin.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.JalveRio.My.Resources.Resources.zennerix_logo
        Me.PictureBox1.Location = New System.Drawing.Point(82, 52)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(187, 43)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 84
        Me.PictureBox1.TabStop = False
        '
        'XwKey1
        '
        Me.XwKey1.autoBtnSize = False
        Me.XwKey1.btn_left_margin = 10
        Me.XwKey1.btn_per_row = 10
        Me.XwKey1.button_height = 40
        Me.XwKey1.button_width = 40
        Me.XwKey1.buttonFontSize = 12
        Me.XwKey1.calcBoxFontsize = 12
        Me.XwKey1.DollarSign = "$"
        Me.XwKey1.focusCtrl = Nothing
        Me.XwKey1.Location = New System.Drawing.Point(472, 215)
        Me.XwKey1.Name = "XwKey1"
        Me.XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.MYR
        Me.XwKey1.setKey = "1;2;3;4;5;6;7;8;9;0;Q;W;E;R;T;Y;U;I;O;P;A;S;D;F;G;H;J;K;L;<;Z;X;C;V;B;N;M;.; " & _
    ";clear"
        Me.XwKey1.showCalcTextBox = False
        Me.XwKey1.Size = New System.Drawing.Size(423, 224)
        Me.XwKey1.TabIndex = 157
        Me.XwKey1.top_margin = 50
        Me.XwKey1.Visible = False
        '
        'tmAutoLogin
        '
        Me.tmAutoLogin.Interval = 1000
        '
        'cboLogin
        '
        Me.cboLogin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLogin.DropDownWidth = 400
        Me.cboLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cboLogin.FormattingEnabled = True
        Me.cboLogin.Location = New System.Drawing.Point(179, 339)
        Me.cboLogin.Name = "cboLogin"
        Me.cboLogin.Size = New System.Drawing.Size(287, 24)
        Me.cboLogin.TabIndex = 5
        '
        'picFP
        '
        Me.picFP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picFP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.picFP.Location = New System.Drawing.Point(483, 77)
        Me.picFP.Name = "picFP"
        Me.picFP.Size = New System.Drawing.Size(140, 175)
        Me.picFP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picFP.TabIndex = 168
        Me.picFP.TabStop = False
        Me.picFP.Visible = False
        '
        'txtStatus
        '
        Me.txtStatus.Location = New System.Drawing.Point(629, 118)
        Me.txtStatus.Multiline = True
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtStatus.Size = New System.Drawing.Size(248, 134)
        Me.txtStatus.TabIndex = 167
        Me.txtStatus.Visible = False
        '
        'txtPrompt
        '
        Me.txtPrompt.Location = New System.Drawing.Point(629, 90)
        Me.txtPrompt.Name = "txtPrompt"
        Me.txtPrompt.ReadOnly = True
        Me.txtPrompt.Size = New System.Drawing.Size(248, 20)
        Me.txtPrompt.TabIndex = 166
        Me.txtPrompt.Visible = False
        '
        'lblFPPrompt
        '
        Me.lblFPPrompt.AutoSize = True
        Me.lblFPPrompt.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFPPrompt.Location = New System.Drawing.Point(626, 74)
        Me.lblFPPrompt.Name = "lblFPPrompt"
        Me.lblFPPrompt.Size = New System.Drawing.Size(40, 13)
        Me.lblFPPrompt.TabIndex = 165
        Me.lblFPPrompt.Text = "Prompt"
        Me.lblFPPrompt.Visible = False
        '
        'FPSettings
        '
        Me.FPSettings.Controls.Add(Me.FlyoutPanelControl1)
        Me.FPSettings.Location = New System.Drawing.Point(25, 107)
        Me.FPSettings.Name = "FPSettings"
        Me.FPSettings.Options.AnchorType = CType(6, DevExpress.Utils.Win.PopupToolWindowAnchor)
        Me.FPSettings.Options.AnimationType = CType(0, DevExpress.Utils.Win.PopupToolWindowAnimation)
        Me.FPSettings.Options.CloseOnOuterClick = True
        Me.FPSettings.Options.HorzIndent = 40
        Me.FPSettings.Options.VertIndent = 12
        Me.FPSettings.OwnerControl = Me
        Me.FPSettings.Size = New System.Drawing.Size(474, 112)
        Me.FPSettings.TabIndex = 179
        '
        'FlyoutPanelControl1
        '
        Me.FlyoutPanelControl1.Controls.Add(Me.rdoYesConfirmAgain)
        Me.FlyoutPanelControl1.Controls.Add(Me.rdoNoDoNotAsk)
        Me.FlyoutPanelControl1.Controls.Add(Me.Label2)
        Me.FlyoutPanelControl1.Controls.Add(Me.rdoYesDoNotAsk)
        Me.FlyoutPanelControl1.Controls.Add(Me.SBtnSave)
        Me.FlyoutPanelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlyoutPanelControl1.FlyoutPanel = Me.FPSettings
        Me.FlyoutPanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.FlyoutPanelControl1.Name = "FlyoutPanelControl1"
        Me.FlyoutPanelControl1.Size = New System.Drawing.Size(474, 112)
        Me.FlyoutPanelControl1.TabIndex = 0
        '
        'rdoYesConfirmAgain
        '
        Me.rdoYesConfirmAgain.AutoSize = True
        Me.rdoYesConfirmAgain.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoYesConfirmAgain.Location = New System.Drawing.Point(5, 67)
        Me.rdoYesConfirmAgain.Name = "rdoYesConfirmAgain"
        Me.rdoYesConfirmAgain.Size = New System.Drawing.Size(347, 17)
        Me.rdoYesConfirmAgain.TabIndex = 104
        Me.rdoYesConfirmAgain.TabStop = True
        Me.rdoYesConfirmAgain.Text = "Yes, keep most recent 20, and ask for confirmation again next time"
        Me.rdoYesConfirmAgain.UseVisualStyleBackColor = True
        '
        'rdoNoDoNotAsk
        '
        Me.rdoNoDoNotAsk.AutoSize = True
        Me.rdoNoDoNotAsk.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoNoDoNotAsk.Location = New System.Drawing.Point(5, 45)
        Me.rdoNoDoNotAsk.Name = "rdoNoDoNotAsk"
        Me.rdoNoDoNotAsk.Size = New System.Drawing.Size(232, 17)
        Me.rdoNoDoNotAsk.TabIndex = 103
        Me.rdoNoDoNotAsk.TabStop = True
        Me.rdoNoDoNotAsk.Text = "No, keep them all, and do not ask me again"
        Me.rdoNoDoNotAsk.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(6, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(458, 13)
        Me.Label2.TabIndex = 102
        Me.Label2.Text = "You have more than 20 backups stored, would you like system to automatically clear" & _
    " them up?"
        '
        'rdoYesDoNotAsk
        '
        Me.rdoYesDoNotAsk.AutoSize = True
        Me.rdoYesDoNotAsk.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoYesDoNotAsk.Location = New System.Drawing.Point(5, 22)
        Me.rdoYesDoNotAsk.Name = "rdoYesDoNotAsk"
        Me.rdoYesDoNotAsk.Size = New System.Drawing.Size(271, 17)
        Me.rdoYesDoNotAsk.TabIndex = 101
        Me.rdoYesDoNotAsk.TabStop = True
        Me.rdoYesDoNotAsk.Text = "Yes, keep most recent 20, and do not ask me again"
        Me.rdoYesDoNotAsk.UseVisualStyleBackColor = True
        '
        'SBtnSave
        '
        Me.SBtnSave.Location = New System.Drawing.Point(386, 84)
        Me.SBtnSave.Name = "SBtnSave"
        Me.SBtnSave.Size = New System.Drawing.Size(75, 23)
        Me.SBtnSave.TabIndex = 100
        Me.SBtnSave.Text = "Save"
        '
        'lblversion
        '
        Me.lblversion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblversion.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblversion.Location = New System.Drawing.Point(304, 556)
        Me.lblversion.Name = "lblversion"
        Me.lblversion.Size = New System.Drawing.Size(241, 26)
        Me.lblversion.TabIndex = 180
        Me.lblversion.Text = "version"
        Me.lblversion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblReg
        '
        Me.lblReg.AutoSize = True
        Me.lblReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblReg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblReg.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblReg.Location = New System.Drawing.Point(12, 531)
        Me.lblReg.Name = "lblReg"
        Me.lblReg.Size = New System.Drawing.Size(29, 16)
        Me.lblReg.TabIndex = 182
        Me.lblReg.Text = "Info"
        '
        'PEOpenSettings
        '
        Me.PEOpenSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.PEOpenSettings.EditValue = CType(resources.GetObject("PEOpenSettings.EditValue"), Object)
        Me.PEOpenSettings.Location = New System.Drawing.Point(12, 556)
        Me.PEOpenSettings.Name = "PEOpenSettings"
        Me.PEOpenSettings.Properties.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.PEOpenSettings.Properties.Appearance.Options.UseBackColor = True
        Me.PEOpenSettings.Properties.BorderStyle = CType(0, DevExpress.XtraEditors.Controls.BorderStyles)
        Me.PEOpenSettings.Properties.ShowCameraMenuItem = CType(0, DevExpress.XtraEditors.Controls.CameraMenuItemVisibility)
        Me.PEOpenSettings.Properties.ShowMenu = False
        Me.PEOpenSettings.Properties.ZoomAccelerationFactor = 1.0R
        Me.PEOpenSettings.Size = New System.Drawing.Size(22, 22)
        Me.PEOpenSettings.TabIndex = 183
        '
        'Button1
        '
        Me.Button1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button1.Location = New System.Drawing.Point(30, 310)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 184
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'frmLogin4x
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(554, 591)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.PEOpenSettings)
        Me.Controls.Add(Me.lblReg)
        Me.Controls.Add(Me.btnPay)
        Me.Controls.Add(Me.lblversion)
        Me.Controls.Add(Me.FPSettings)
        Me.Controls.Add(Me.chkFingerPrint)
        Me.Controls.Add(Me.picFP)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.txtPrompt)
        Me.Controls.Add(Me.lblFPPrompt)
        Me.Controls.Add(Me.cboLogin)
        Me.Controls.Add(Me.btnMyCardLogin)
        Me.Controls.Add(Me.btnResetlayout)
        Me.Controls.Add(Me.btnRfidLogin)
        Me.Controls.Add(Me.btnContact)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.btnSetting)
        Me.Controls.Add(Me.chkKeyboard)
        Me.Controls.Add(Me.XwKey1)
        Me.Controls.Add(Me.btnUSBDongle)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.btnPhoneApp)
        Me.Controls.Add(Me.btnCancelAutoLogin)
        Me.Controls.Add(Me.btnLogin)
        Me.Controls.Add(Me.chkSaveForAuto)
        Me.Controls.Add(Me.lblUserName)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.lstLoc)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtUserName)
        Me.Name = "frmLogin4x"
        Me.Text = "frmlogin4x"
        DirectCast(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.picFP, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.FPSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FPSettings.ResumeLayout(False)
        DirectCast(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlyoutPanelControl1.ResumeLayout(False)
        Me.FlyoutPanelControl1.PerformLayout()
        DirectCast(Me.PEOpenSettings.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
