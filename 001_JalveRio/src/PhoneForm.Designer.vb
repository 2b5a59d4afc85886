<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PhoneForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PhoneForm))
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.labelIdentifier = New System.Windows.Forms.Label()
        Me.labelRegStatus = New System.Windows.Forms.Label()
        Me.labelDialingNumber = New System.Windows.Forms.Label()
        Me.labelCallStateInfo = New System.Windows.Forms.Label()
        Me.buttonHangUp = New System.Windows.Forms.Button()
        Me.buttonPickUp = New System.Windows.Forms.Button()
        Me.statusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsDisconnectAll = New System.Windows.Forms.ToolStripStatusLabel()
        Me.toolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusbLabel_Ozeki = New System.Windows.Forms.ToolStripStatusLabel()
        Me.button10 = New System.Windows.Forms.Button()
        Me.button11 = New System.Windows.Forms.Button()
        Me.button12 = New System.Windows.Forms.Button()
        Me.button7 = New System.Windows.Forms.Button()
        Me.button8 = New System.Windows.Forms.Button()
        Me.button9 = New System.Windows.Forms.Button()
        Me.button4 = New System.Windows.Forms.Button()
        Me.button5 = New System.Windows.Forms.Button()
        Me.panel2 = New System.Windows.Forms.Panel()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.cboCustomRemark = New System.Windows.Forms.ComboBox()
        Me.btnDel = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnContacts = New System.Windows.Forms.Button()
        Me.btnReg = New System.Windows.Forms.Button()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.btnCall = New System.Windows.Forms.Button()
        Me.txtPhoneToCall = New System.Windows.Forms.TextBox()
        Me.button6 = New System.Windows.Forms.Button()
        Me.button3 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.button1 = New System.Windows.Forms.Button()
        Me.menuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.fileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlienVoIPAccountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomRemarkListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.exitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CallDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CallDetailListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmWarDialer = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnStopDialer = New System.Windows.Forms.Button()
        Me.dgwDialList = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtGender = New System.Windows.Forms.TextBox()
        Me.btnShowFullContact = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMobileNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnResumeDialer = New System.Windows.Forms.Button()
        Me.tmCheckResumeDialer = New System.Windows.Forms.Timer(Me.components)
        Me.panel1.SuspendLayout()
        Me.statusStrip1.SuspendLayout()
        Me.panel2.SuspendLayout()
        Me.menuStrip1.SuspendLayout()
        CType(Me.dgwDialList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'panel1
        '
        Me.panel1.BackColor = System.Drawing.Color.White
        Me.panel1.Controls.Add(Me.labelIdentifier)
        Me.panel1.Controls.Add(Me.labelRegStatus)
        Me.panel1.Controls.Add(Me.labelDialingNumber)
        Me.panel1.Controls.Add(Me.labelCallStateInfo)
        Me.panel1.Location = New System.Drawing.Point(34, 8)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(225, 111)
        Me.panel1.TabIndex = 18
        '
        'labelIdentifier
        '
        Me.labelIdentifier.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.labelIdentifier.Location = New System.Drawing.Point(110, 6)
        Me.labelIdentifier.Name = "labelIdentifier"
        Me.labelIdentifier.Size = New System.Drawing.Size(105, 18)
        Me.labelIdentifier.TabIndex = 3
        Me.labelIdentifier.Text = "Identifier"
        Me.labelIdentifier.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'labelRegStatus
        '
        Me.labelRegStatus.AutoSize = True
        Me.labelRegStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.labelRegStatus.Location = New System.Drawing.Point(3, 6)
        Me.labelRegStatus.Name = "labelRegStatus"
        Me.labelRegStatus.Size = New System.Drawing.Size(50, 18)
        Me.labelRegStatus.TabIndex = 2
        Me.labelRegStatus.Text = "Offline"
        '
        'labelDialingNumber
        '
        Me.labelDialingNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.labelDialingNumber.Location = New System.Drawing.Point(9, 80)
        Me.labelDialingNumber.Name = "labelDialingNumber"
        Me.labelDialingNumber.Size = New System.Drawing.Size(180, 22)
        Me.labelDialingNumber.TabIndex = 1
        Me.labelDialingNumber.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'labelCallStateInfo
        '
        Me.labelCallStateInfo.BackColor = System.Drawing.Color.White
        Me.labelCallStateInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.labelCallStateInfo.Location = New System.Drawing.Point(5, 41)
        Me.labelCallStateInfo.Name = "labelCallStateInfo"
        Me.labelCallStateInfo.Size = New System.Drawing.Size(215, 38)
        Me.labelCallStateInfo.TabIndex = 0
        Me.labelCallStateInfo.Text = "No connection"
        Me.labelCallStateInfo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'buttonHangUp
        '
        Me.buttonHangUp.Location = New System.Drawing.Point(182, 163)
        Me.buttonHangUp.Name = "buttonHangUp"
        Me.buttonHangUp.Size = New System.Drawing.Size(74, 35)
        Me.buttonHangUp.TabIndex = 17
        Me.buttonHangUp.Text = "Hang Up"
        Me.buttonHangUp.UseVisualStyleBackColor = True
        '
        'buttonPickUp
        '
        Me.buttonPickUp.Location = New System.Drawing.Point(34, 163)
        Me.buttonPickUp.Name = "buttonPickUp"
        Me.buttonPickUp.Size = New System.Drawing.Size(74, 35)
        Me.buttonPickUp.TabIndex = 16
        Me.buttonPickUp.Text = "Pick Up"
        Me.buttonPickUp.UseVisualStyleBackColor = True
        '
        'statusStrip1
        '
        Me.statusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsDisconnectAll, Me.toolStripStatusLabel2, Me.statusbLabel_Ozeki})
        Me.statusStrip1.Location = New System.Drawing.Point(0, 530)
        Me.statusStrip1.Name = "statusStrip1"
        Me.statusStrip1.Size = New System.Drawing.Size(954, 22)
        Me.statusStrip1.TabIndex = 21
        Me.statusStrip1.Text = "statusStrip1"
        '
        'tsDisconnectAll
        '
        Me.tsDisconnectAll.Name = "tsDisconnectAll"
        Me.tsDisconnectAll.Size = New System.Drawing.Size(83, 17)
        Me.tsDisconnectAll.Text = "Disconnect All"
        '
        'toolStripStatusLabel2
        '
        Me.toolStripStatusLabel2.AutoSize = False
        Me.toolStripStatusLabel2.Name = "toolStripStatusLabel2"
        Me.toolStripStatusLabel2.Size = New System.Drawing.Size(752, 17)
        Me.toolStripStatusLabel2.Spring = True
        '
        'statusbLabel_Ozeki
        '
        Me.statusbLabel_Ozeki.Name = "statusbLabel_Ozeki"
        Me.statusbLabel_Ozeki.Size = New System.Drawing.Size(104, 17)
        Me.statusbLabel_Ozeki.Text = "RendaVex product"
        '
        'button10
        '
        Me.button10.Location = New System.Drawing.Point(34, 311)
        Me.button10.Name = "button10"
        Me.button10.Size = New System.Drawing.Size(74, 28)
        Me.button10.TabIndex = 15
        Me.button10.Tag = "10"
        Me.button10.Text = "*"
        Me.button10.UseVisualStyleBackColor = True
        '
        'button11
        '
        Me.button11.Location = New System.Drawing.Point(108, 311)
        Me.button11.Name = "button11"
        Me.button11.Size = New System.Drawing.Size(74, 28)
        Me.button11.TabIndex = 14
        Me.button11.Tag = "0"
        Me.button11.Text = "0/+"
        Me.button11.UseVisualStyleBackColor = True
        '
        'button12
        '
        Me.button12.Location = New System.Drawing.Point(182, 311)
        Me.button12.Name = "button12"
        Me.button12.Size = New System.Drawing.Size(74, 28)
        Me.button12.TabIndex = 13
        Me.button12.Tag = "11"
        Me.button12.Text = "#"
        Me.button12.UseVisualStyleBackColor = True
        '
        'button7
        '
        Me.button7.Location = New System.Drawing.Point(34, 282)
        Me.button7.Name = "button7"
        Me.button7.Size = New System.Drawing.Size(74, 28)
        Me.button7.TabIndex = 12
        Me.button7.Tag = "7"
        Me.button7.Text = "7"
        Me.button7.UseVisualStyleBackColor = True
        '
        'button8
        '
        Me.button8.Location = New System.Drawing.Point(108, 282)
        Me.button8.Name = "button8"
        Me.button8.Size = New System.Drawing.Size(74, 28)
        Me.button8.TabIndex = 11
        Me.button8.Tag = "8"
        Me.button8.Text = "8"
        Me.button8.UseVisualStyleBackColor = True
        '
        'button9
        '
        Me.button9.Location = New System.Drawing.Point(182, 282)
        Me.button9.Name = "button9"
        Me.button9.Size = New System.Drawing.Size(74, 28)
        Me.button9.TabIndex = 10
        Me.button9.Tag = "9"
        Me.button9.Text = "9"
        Me.button9.UseVisualStyleBackColor = True
        '
        'button4
        '
        Me.button4.Location = New System.Drawing.Point(34, 254)
        Me.button4.Name = "button4"
        Me.button4.Size = New System.Drawing.Size(74, 28)
        Me.button4.TabIndex = 9
        Me.button4.Tag = "4"
        Me.button4.Text = "4"
        Me.button4.UseVisualStyleBackColor = True
        '
        'button5
        '
        Me.button5.Location = New System.Drawing.Point(108, 254)
        Me.button5.Name = "button5"
        Me.button5.Size = New System.Drawing.Size(74, 28)
        Me.button5.TabIndex = 8
        Me.button5.Tag = "5"
        Me.button5.Text = "5"
        Me.button5.UseVisualStyleBackColor = True
        '
        'panel2
        '
        Me.panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel2.Controls.Add(Me.Label54)
        Me.panel2.Controls.Add(Me.cboCustomRemark)
        Me.panel2.Controls.Add(Me.btnDel)
        Me.panel2.Controls.Add(Me.btnClear)
        Me.panel2.Controls.Add(Me.btnContacts)
        Me.panel2.Controls.Add(Me.btnReg)
        Me.panel2.Controls.Add(Me.btnUpdate)
        Me.panel2.Controls.Add(Me.txtRemark)
        Me.panel2.Controls.Add(Me.btnCall)
        Me.panel2.Controls.Add(Me.txtPhoneToCall)
        Me.panel2.Controls.Add(Me.panel1)
        Me.panel2.Controls.Add(Me.buttonHangUp)
        Me.panel2.Controls.Add(Me.buttonPickUp)
        Me.panel2.Controls.Add(Me.button10)
        Me.panel2.Controls.Add(Me.button11)
        Me.panel2.Controls.Add(Me.button12)
        Me.panel2.Controls.Add(Me.button7)
        Me.panel2.Controls.Add(Me.button8)
        Me.panel2.Controls.Add(Me.button9)
        Me.panel2.Controls.Add(Me.button4)
        Me.panel2.Controls.Add(Me.button5)
        Me.panel2.Controls.Add(Me.button6)
        Me.panel2.Controls.Add(Me.button3)
        Me.panel2.Controls.Add(Me.button2)
        Me.panel2.Controls.Add(Me.button1)
        Me.panel2.Location = New System.Drawing.Point(6, 39)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(303, 484)
        Me.panel2.TabIndex = 22
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label54.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label54.Location = New System.Drawing.Point(5, 435)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(82, 13)
        Me.Label54.TabIndex = 148
        Me.Label54.Text = "Custom Remark"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboCustomRemark
        '
        Me.cboCustomRemark.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCustomRemark.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.cboCustomRemark.FormattingEnabled = True
        Me.cboCustomRemark.Location = New System.Drawing.Point(5, 451)
        Me.cboCustomRemark.Name = "cboCustomRemark"
        Me.cboCustomRemark.Size = New System.Drawing.Size(193, 28)
        Me.cboCustomRemark.TabIndex = 38
        '
        'btnDel
        '
        Me.btnDel.Location = New System.Drawing.Point(182, 198)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(74, 28)
        Me.btnDel.TabIndex = 143
        Me.btnDel.Tag = "3"
        Me.btnDel.Text = "Del"
        Me.btnDel.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(108, 198)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(74, 28)
        Me.btnClear.TabIndex = 142
        Me.btnClear.Tag = "2"
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnContacts
        '
        Me.btnContacts.Image = CType(resources.GetObject("btnContacts.Image"), System.Drawing.Image)
        Me.btnContacts.Location = New System.Drawing.Point(164, 124)
        Me.btnContacts.Name = "btnContacts"
        Me.btnContacts.Size = New System.Drawing.Size(44, 35)
        Me.btnContacts.TabIndex = 141
        Me.btnContacts.UseVisualStyleBackColor = True
        '
        'btnReg
        '
        Me.btnReg.Location = New System.Drawing.Point(108, 163)
        Me.btnReg.Name = "btnReg"
        Me.btnReg.Size = New System.Drawing.Size(74, 35)
        Me.btnReg.TabIndex = 27
        Me.btnReg.Text = "Reg"
        Me.btnReg.UseVisualStyleBackColor = True
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(204, 444)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(63, 35)
        Me.btnUpdate.TabIndex = 26
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'txtRemark
        '
        Me.txtRemark.Location = New System.Drawing.Point(5, 345)
        Me.txtRemark.Multiline = True
        Me.txtRemark.Name = "txtRemark"
        Me.txtRemark.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemark.Size = New System.Drawing.Size(262, 84)
        Me.txtRemark.TabIndex = 25
        '
        'btnCall
        '
        Me.btnCall.Location = New System.Drawing.Point(214, 124)
        Me.btnCall.Name = "btnCall"
        Me.btnCall.Size = New System.Drawing.Size(45, 35)
        Me.btnCall.TabIndex = 24
        Me.btnCall.Text = "Call"
        Me.btnCall.UseVisualStyleBackColor = True
        '
        'txtPhoneToCall
        '
        Me.txtPhoneToCall.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhoneToCall.Location = New System.Drawing.Point(34, 127)
        Me.txtPhoneToCall.Name = "txtPhoneToCall"
        Me.txtPhoneToCall.Size = New System.Drawing.Size(124, 26)
        Me.txtPhoneToCall.TabIndex = 23
        '
        'button6
        '
        Me.button6.Location = New System.Drawing.Point(182, 254)
        Me.button6.Name = "button6"
        Me.button6.Size = New System.Drawing.Size(74, 28)
        Me.button6.TabIndex = 7
        Me.button6.Tag = "6"
        Me.button6.Text = "6"
        Me.button6.UseVisualStyleBackColor = True
        '
        'button3
        '
        Me.button3.Location = New System.Drawing.Point(182, 226)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(74, 28)
        Me.button3.TabIndex = 6
        Me.button3.Tag = "3"
        Me.button3.Text = "3"
        Me.button3.UseVisualStyleBackColor = True
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(108, 226)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(74, 28)
        Me.button2.TabIndex = 5
        Me.button2.Tag = "2"
        Me.button2.Text = "2"
        Me.button2.UseVisualStyleBackColor = True
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(34, 226)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(74, 28)
        Me.button1.TabIndex = 4
        Me.button1.Tag = "1"
        Me.button1.Text = "1"
        Me.button1.UseVisualStyleBackColor = True
        '
        'menuStrip1
        '
        Me.menuStrip1.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.menuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.fileToolStripMenuItem, Me.CallDetailsToolStripMenuItem})
        Me.menuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.menuStrip1.Name = "menuStrip1"
        Me.menuStrip1.Size = New System.Drawing.Size(954, 27)
        Me.menuStrip1.TabIndex = 20
        Me.menuStrip1.Text = "menuStrip1"
        '
        'fileToolStripMenuItem
        '
        Me.fileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlienVoIPAccountToolStripMenuItem, Me.CustomRemarkListToolStripMenuItem, Me.exitToolStripMenuItem})
        Me.fileToolStripMenuItem.Name = "fileToolStripMenuItem"
        Me.fileToolStripMenuItem.Size = New System.Drawing.Size(41, 23)
        Me.fileToolStripMenuItem.Text = "File"
        '
        'AlienVoIPAccountToolStripMenuItem
        '
        Me.AlienVoIPAccountToolStripMenuItem.Name = "AlienVoIPAccountToolStripMenuItem"
        Me.AlienVoIPAccountToolStripMenuItem.Size = New System.Drawing.Size(201, 24)
        Me.AlienVoIPAccountToolStripMenuItem.Text = "AlienVoIP Account"
        '
        'CustomRemarkListToolStripMenuItem
        '
        Me.CustomRemarkListToolStripMenuItem.Name = "CustomRemarkListToolStripMenuItem"
        Me.CustomRemarkListToolStripMenuItem.Size = New System.Drawing.Size(201, 24)
        Me.CustomRemarkListToolStripMenuItem.Text = "Custom Remark List"
        '
        'exitToolStripMenuItem
        '
        Me.exitToolStripMenuItem.Name = "exitToolStripMenuItem"
        Me.exitToolStripMenuItem.Size = New System.Drawing.Size(201, 24)
        Me.exitToolStripMenuItem.Text = "Exit"
        '
        'CallDetailsToolStripMenuItem
        '
        Me.CallDetailsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CallDetailListToolStripMenuItem})
        Me.CallDetailsToolStripMenuItem.Name = "CallDetailsToolStripMenuItem"
        Me.CallDetailsToolStripMenuItem.Size = New System.Drawing.Size(86, 23)
        Me.CallDetailsToolStripMenuItem.Text = "Call details"
        '
        'CallDetailListToolStripMenuItem
        '
        Me.CallDetailListToolStripMenuItem.Name = "CallDetailListToolStripMenuItem"
        Me.CallDetailListToolStripMenuItem.Size = New System.Drawing.Size(158, 24)
        Me.CallDetailListToolStripMenuItem.Text = "Call detail list"
        '
        'tmWarDialer
        '
        Me.tmWarDialer.Interval = 1500
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(343, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Status"
        '
        'btnStopDialer
        '
        Me.btnStopDialer.Location = New System.Drawing.Point(346, 39)
        Me.btnStopDialer.Name = "btnStopDialer"
        Me.btnStopDialer.Size = New System.Drawing.Size(130, 35)
        Me.btnStopDialer.TabIndex = 29
        Me.btnStopDialer.Text = "Stop Dialer"
        Me.btnStopDialer.UseVisualStyleBackColor = True
        '
        'dgwDialList
        '
        Me.dgwDialList.AllowUserToAddRows = False
        Me.dgwDialList.AllowUserToDeleteRows = False
        Me.dgwDialList.AllowUserToOrderColumns = True
        Me.dgwDialList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwDialList.Location = New System.Drawing.Point(346, 231)
        Me.dgwDialList.Name = "dgwDialList"
        Me.dgwDialList.ReadOnly = True
        Me.dgwDialList.RowHeadersVisible = False
        Me.dgwDialList.Size = New System.Drawing.Size(596, 292)
        Me.dgwDialList.TabIndex = 30
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtGender)
        Me.GroupBox1.Controls.Add(Me.btnShowFullContact)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtMobileNo)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtName)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(346, 91)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(596, 134)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Contact Details"
        '
        'txtGender
        '
        Me.txtGender.Location = New System.Drawing.Point(70, 71)
        Me.txtGender.Name = "txtGender"
        Me.txtGender.ReadOnly = True
        Me.txtGender.Size = New System.Drawing.Size(203, 20)
        Me.txtGender.TabIndex = 5
        '
        'btnShowFullContact
        '
        Me.btnShowFullContact.Location = New System.Drawing.Point(279, 19)
        Me.btnShowFullContact.Name = "btnShowFullContact"
        Me.btnShowFullContact.Size = New System.Drawing.Size(147, 35)
        Me.btnShowFullContact.TabIndex = 32
        Me.btnShowFullContact.Text = "Show Full Details"
        Me.btnShowFullContact.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Gender"
        '
        'txtMobileNo
        '
        Me.txtMobileNo.Location = New System.Drawing.Point(70, 45)
        Me.txtMobileNo.Name = "txtMobileNo"
        Me.txtMobileNo.ReadOnly = True
        Me.txtMobileNo.Size = New System.Drawing.Size(203, 20)
        Me.txtMobileNo.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Mobile No."
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(70, 19)
        Me.txtName.Name = "txtName"
        Me.txtName.ReadOnly = True
        Me.txtName.Size = New System.Drawing.Size(203, 20)
        Me.txtName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Name"
        '
        'btnResumeDialer
        '
        Me.btnResumeDialer.Location = New System.Drawing.Point(482, 39)
        Me.btnResumeDialer.Name = "btnResumeDialer"
        Me.btnResumeDialer.Size = New System.Drawing.Size(130, 35)
        Me.btnResumeDialer.TabIndex = 33
        Me.btnResumeDialer.Text = "Resume Dialer"
        Me.btnResumeDialer.UseVisualStyleBackColor = True
        '
        'tmCheckResumeDialer
        '
        Me.tmCheckResumeDialer.Interval = 500
        '
        'PhoneForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(954, 552)
        Me.Controls.Add(Me.btnResumeDialer)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.dgwDialList)
        Me.Controls.Add(Me.btnStopDialer)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.statusStrip1)
        Me.Controls.Add(Me.panel2)
        Me.Controls.Add(Me.menuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PhoneForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "WELSALIX Softphone for AlienVoIP"
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        Me.statusStrip1.ResumeLayout(False)
        Me.statusStrip1.PerformLayout()
        Me.panel2.ResumeLayout(False)
        Me.panel2.PerformLayout()
        Me.menuStrip1.ResumeLayout(False)
        Me.menuStrip1.PerformLayout()
        CType(Me.dgwDialList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents panel1 As System.Windows.Forms.Panel
    Private WithEvents labelIdentifier As System.Windows.Forms.Label
    Private WithEvents labelRegStatus As System.Windows.Forms.Label
    Private WithEvents labelDialingNumber As System.Windows.Forms.Label
    Private WithEvents labelCallStateInfo As System.Windows.Forms.Label
    Private WithEvents buttonHangUp As System.Windows.Forms.Button
    Private WithEvents buttonPickUp As System.Windows.Forms.Button
    Private WithEvents statusStrip1 As System.Windows.Forms.StatusStrip
    Private WithEvents statusbLabel_Ozeki As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents button10 As System.Windows.Forms.Button
    Private WithEvents button11 As System.Windows.Forms.Button
    Private WithEvents button12 As System.Windows.Forms.Button
    Private WithEvents button7 As System.Windows.Forms.Button
    Private WithEvents button8 As System.Windows.Forms.Button
    Private WithEvents button9 As System.Windows.Forms.Button
    Private WithEvents button4 As System.Windows.Forms.Button
    Private WithEvents button5 As System.Windows.Forms.Button
    Private WithEvents panel2 As System.Windows.Forms.Panel
    Private WithEvents button6 As System.Windows.Forms.Button
    Private WithEvents button3 As System.Windows.Forms.Button
    Private WithEvents button2 As System.Windows.Forms.Button
    Private WithEvents button1 As System.Windows.Forms.Button
    Private WithEvents menuStrip1 As System.Windows.Forms.MenuStrip
    Private WithEvents fileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents exitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtPhoneToCall As System.Windows.Forms.TextBox
    Private WithEvents btnCall As System.Windows.Forms.Button
    Friend WithEvents AlienVoIPAccountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtRemark As System.Windows.Forms.TextBox
    Private WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents CallDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CallDetailListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents btnReg As System.Windows.Forms.Button
    Public WithEvents btnContacts As System.Windows.Forms.Button
    Friend WithEvents tmWarDialer As System.Windows.Forms.Timer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents btnStopDialer As System.Windows.Forms.Button
    Friend WithEvents dgwDialList As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents btnShowFullContact As System.Windows.Forms.Button
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtGender As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtMobileNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents btnResumeDialer As System.Windows.Forms.Button
    Private WithEvents btnDel As System.Windows.Forms.Button
    Private WithEvents btnClear As System.Windows.Forms.Button
    Private WithEvents tsDisconnectAll As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents toolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tmCheckResumeDialer As System.Windows.Forms.Timer
    Friend WithEvents CustomRemarkListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboCustomRemark As System.Windows.Forms.ComboBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
End Class
