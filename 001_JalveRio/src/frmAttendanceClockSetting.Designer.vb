<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAttendanceClockSetting
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAttendanceClockSetting))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.chkAttnClockAllowUsernameAuth = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.nuAttendanceBtnWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.nuAttendanceBtnHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.nuAttendanceBtnFontSize = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkDoorAccess = New System.Windows.Forms.CheckBox()
        Me.cboBaudRate = New System.Windows.Forms.ComboBox()
        Me.Label_Baud = New System.Windows.Forms.Label()
        Me.cboComPort = New System.Windows.Forms.ComboBox()
        Me.Label_port = New System.Windows.Forms.Label()
        Me.btnAttendanceStation = New System.Windows.Forms.Button()
        Me.lblStationValue = New System.Windows.Forms.Label()
        Me.lblCurrentStation = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.chkAttnAuthByWorkPattern = New System.Windows.Forms.CheckBox()
        Me.chkAttnAuthByContactStatus = New System.Windows.Forms.CheckBox()
        Me.chkAttnAuthByMemberStatus = New System.Windows.Forms.CheckBox()
        Me.cboChkInType = New System.Windows.Forms.ComboBox()
        Me.cboChkOutType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rdoAttTimeOffline = New System.Windows.Forms.RadioButton()
        Me.rdoAttTimeOnline = New System.Windows.Forms.RadioButton()
        Me.Label154 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.cboCheckInPOS = New System.Windows.Forms.ComboBox()
        Me.chkAttendanceCapture = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.chkAttnClockAllowCalvavelAppAuth = New System.Windows.Forms.CheckBox()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.nuAttendanceBtnWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuAttendanceBtnHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuAttendanceBtnFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.chkAttnClockAllowCalvavelAppAuth)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.chkAttnClockAllowUsernameAuth)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox4)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.btnAttendanceStation)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.lblStationValue)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.lblCurrentStation)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox10)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'chkAttnClockAllowUsernameAuth
        '
        resources.ApplyResources(Me.chkAttnClockAllowUsernameAuth, "chkAttnClockAllowUsernameAuth")
        Me.chkAttnClockAllowUsernameAuth.Name = "chkAttnClockAllowUsernameAuth"
        Me.chkAttnClockAllowUsernameAuth.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label99)
        Me.GroupBox4.Controls.Add(Me.nuAttendanceBtnWidth)
        Me.GroupBox4.Controls.Add(Me.Label98)
        Me.GroupBox4.Controls.Add(Me.nuAttendanceBtnHeight)
        Me.GroupBox4.Controls.Add(Me.Label26)
        Me.GroupBox4.Controls.Add(Me.nuAttendanceBtnFontSize)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Label99
        '
        resources.ApplyResources(Me.Label99, "Label99")
        Me.Label99.Name = "Label99"
        '
        'nuAttendanceBtnWidth
        '
        resources.ApplyResources(Me.nuAttendanceBtnWidth, "nuAttendanceBtnWidth")
        Me.nuAttendanceBtnWidth.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuAttendanceBtnWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuAttendanceBtnWidth.Name = "nuAttendanceBtnWidth"
        Me.nuAttendanceBtnWidth.Value = New Decimal(New Integer() {103, 0, 0, 0})
        '
        'Label98
        '
        resources.ApplyResources(Me.Label98, "Label98")
        Me.Label98.Name = "Label98"
        '
        'nuAttendanceBtnHeight
        '
        resources.ApplyResources(Me.nuAttendanceBtnHeight, "nuAttendanceBtnHeight")
        Me.nuAttendanceBtnHeight.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuAttendanceBtnHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuAttendanceBtnHeight.Name = "nuAttendanceBtnHeight"
        Me.nuAttendanceBtnHeight.Value = New Decimal(New Integer() {80, 0, 0, 0})
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'nuAttendanceBtnFontSize
        '
        resources.ApplyResources(Me.nuAttendanceBtnFontSize, "nuAttendanceBtnFontSize")
        Me.nuAttendanceBtnFontSize.Name = "nuAttendanceBtnFontSize"
        Me.nuAttendanceBtnFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkDoorAccess)
        Me.GroupBox1.Controls.Add(Me.cboBaudRate)
        Me.GroupBox1.Controls.Add(Me.Label_Baud)
        Me.GroupBox1.Controls.Add(Me.cboComPort)
        Me.GroupBox1.Controls.Add(Me.Label_port)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkDoorAccess
        '
        resources.ApplyResources(Me.chkDoorAccess, "chkDoorAccess")
        Me.chkDoorAccess.Name = "chkDoorAccess"
        Me.chkDoorAccess.UseVisualStyleBackColor = True
        '
        'cboBaudRate
        '
        Me.cboBaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboBaudRate, "cboBaudRate")
        Me.cboBaudRate.FormattingEnabled = True
        Me.cboBaudRate.Items.AddRange(New Object() {resources.GetString("cboBaudRate.Items"), resources.GetString("cboBaudRate.Items1"), resources.GetString("cboBaudRate.Items2"), resources.GetString("cboBaudRate.Items3"), resources.GetString("cboBaudRate.Items4"), resources.GetString("cboBaudRate.Items5"), resources.GetString("cboBaudRate.Items6"), resources.GetString("cboBaudRate.Items7"), resources.GetString("cboBaudRate.Items8")})
        Me.cboBaudRate.Name = "cboBaudRate"
        '
        'Label_Baud
        '
        resources.ApplyResources(Me.Label_Baud, "Label_Baud")
        Me.Label_Baud.Name = "Label_Baud"
        '
        'cboComPort
        '
        Me.cboComPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboComPort, "cboComPort")
        Me.cboComPort.FormattingEnabled = True
        Me.cboComPort.Items.AddRange(New Object() {resources.GetString("cboComPort.Items"), resources.GetString("cboComPort.Items1"), resources.GetString("cboComPort.Items2"), resources.GetString("cboComPort.Items3"), resources.GetString("cboComPort.Items4"), resources.GetString("cboComPort.Items5"), resources.GetString("cboComPort.Items6"), resources.GetString("cboComPort.Items7"), resources.GetString("cboComPort.Items8"), resources.GetString("cboComPort.Items9"), resources.GetString("cboComPort.Items10"), resources.GetString("cboComPort.Items11"), resources.GetString("cboComPort.Items12"), resources.GetString("cboComPort.Items13"), resources.GetString("cboComPort.Items14"), resources.GetString("cboComPort.Items15"), resources.GetString("cboComPort.Items16"), resources.GetString("cboComPort.Items17"), resources.GetString("cboComPort.Items18"), resources.GetString("cboComPort.Items19"), resources.GetString("cboComPort.Items20")})
        Me.cboComPort.Name = "cboComPort"
        '
        'Label_port
        '
        resources.ApplyResources(Me.Label_port, "Label_port")
        Me.Label_port.Name = "Label_port"
        '
        'btnAttendanceStation
        '
        resources.ApplyResources(Me.btnAttendanceStation, "btnAttendanceStation")
        Me.btnAttendanceStation.Name = "btnAttendanceStation"
        Me.btnAttendanceStation.UseVisualStyleBackColor = True
        '
        'lblStationValue
        '
        resources.ApplyResources(Me.lblStationValue, "lblStationValue")
        Me.lblStationValue.Name = "lblStationValue"
        '
        'lblCurrentStation
        '
        resources.ApplyResources(Me.lblCurrentStation, "lblCurrentStation")
        Me.lblCurrentStation.Name = "lblCurrentStation"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.chkAttnAuthByWorkPattern)
        Me.GroupBox10.Controls.Add(Me.chkAttnAuthByContactStatus)
        Me.GroupBox10.Controls.Add(Me.chkAttnAuthByMemberStatus)
        Me.GroupBox10.Controls.Add(Me.cboChkInType)
        Me.GroupBox10.Controls.Add(Me.cboChkOutType)
        Me.GroupBox10.Controls.Add(Me.Label2)
        Me.GroupBox10.Controls.Add(Me.Label1)
        Me.GroupBox10.Controls.Add(Me.rdoAttTimeOffline)
        Me.GroupBox10.Controls.Add(Me.rdoAttTimeOnline)
        Me.GroupBox10.Controls.Add(Me.Label154)
        Me.GroupBox10.Controls.Add(Me.Label76)
        Me.GroupBox10.Controls.Add(Me.cboCheckInPOS)
        Me.GroupBox10.Controls.Add(Me.chkAttendanceCapture)
        resources.ApplyResources(Me.GroupBox10, "GroupBox10")
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.TabStop = False
        '
        'chkAttnAuthByWorkPattern
        '
        resources.ApplyResources(Me.chkAttnAuthByWorkPattern, "chkAttnAuthByWorkPattern")
        Me.chkAttnAuthByWorkPattern.Name = "chkAttnAuthByWorkPattern"
        Me.chkAttnAuthByWorkPattern.UseVisualStyleBackColor = True
        '
        'chkAttnAuthByContactStatus
        '
        resources.ApplyResources(Me.chkAttnAuthByContactStatus, "chkAttnAuthByContactStatus")
        Me.chkAttnAuthByContactStatus.Name = "chkAttnAuthByContactStatus"
        Me.chkAttnAuthByContactStatus.UseVisualStyleBackColor = True
        '
        'chkAttnAuthByMemberStatus
        '
        resources.ApplyResources(Me.chkAttnAuthByMemberStatus, "chkAttnAuthByMemberStatus")
        Me.chkAttnAuthByMemberStatus.Name = "chkAttnAuthByMemberStatus"
        Me.chkAttnAuthByMemberStatus.UseVisualStyleBackColor = True
        '
        'cboChkInType
        '
        Me.cboChkInType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboChkInType, "cboChkInType")
        Me.cboChkInType.FormattingEnabled = True
        Me.cboChkInType.Items.AddRange(New Object() {resources.GetString("cboChkInType.Items"), resources.GetString("cboChkInType.Items1"), resources.GetString("cboChkInType.Items2"), resources.GetString("cboChkInType.Items3")})
        Me.cboChkInType.Name = "cboChkInType"
        '
        'cboChkOutType
        '
        Me.cboChkOutType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboChkOutType, "cboChkOutType")
        Me.cboChkOutType.FormattingEnabled = True
        Me.cboChkOutType.Items.AddRange(New Object() {resources.GetString("cboChkOutType.Items"), resources.GetString("cboChkOutType.Items1"), resources.GetString("cboChkOutType.Items2"), resources.GetString("cboChkOutType.Items3")})
        Me.cboChkOutType.Name = "cboChkOutType"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'rdoAttTimeOffline
        '
        resources.ApplyResources(Me.rdoAttTimeOffline, "rdoAttTimeOffline")
        Me.rdoAttTimeOffline.Name = "rdoAttTimeOffline"
        Me.rdoAttTimeOffline.TabStop = True
        Me.rdoAttTimeOffline.UseVisualStyleBackColor = True
        '
        'rdoAttTimeOnline
        '
        resources.ApplyResources(Me.rdoAttTimeOnline, "rdoAttTimeOnline")
        Me.rdoAttTimeOnline.Name = "rdoAttTimeOnline"
        Me.rdoAttTimeOnline.TabStop = True
        Me.rdoAttTimeOnline.UseVisualStyleBackColor = True
        '
        'Label154
        '
        resources.ApplyResources(Me.Label154, "Label154")
        Me.Label154.Name = "Label154"
        '
        'Label76
        '
        resources.ApplyResources(Me.Label76, "Label76")
        Me.Label76.Name = "Label76"
        '
        'cboCheckInPOS
        '
        Me.cboCheckInPOS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboCheckInPOS, "cboCheckInPOS")
        Me.cboCheckInPOS.FormattingEnabled = True
        Me.cboCheckInPOS.Items.AddRange(New Object() {resources.GetString("cboCheckInPOS.Items"), resources.GetString("cboCheckInPOS.Items1"), resources.GetString("cboCheckInPOS.Items2"), resources.GetString("cboCheckInPOS.Items3")})
        Me.cboCheckInPOS.Name = "cboCheckInPOS"
        '
        'chkAttendanceCapture
        '
        resources.ApplyResources(Me.chkAttendanceCapture, "chkAttendanceCapture")
        Me.chkAttendanceCapture.Checked = True
        Me.chkAttendanceCapture.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAttendanceCapture.Name = "chkAttendanceCapture"
        Me.chkAttendanceCapture.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'chkAttnClockAllowCalvavelAppAuth
        '
        resources.ApplyResources(Me.chkAttnClockAllowCalvavelAppAuth, "chkAttnClockAllowCalvavelAppAuth")
        Me.chkAttnClockAllowCalvavelAppAuth.Name = "chkAttnClockAllowCalvavelAppAuth"
        Me.chkAttnClockAllowCalvavelAppAuth.UseVisualStyleBackColor = True
        '
        'frmAttendanceClockSetting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmAttendanceClockSetting"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.nuAttendanceBtnWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuAttendanceBtnHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuAttendanceBtnFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoAttTimeOffline As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAttTimeOnline As System.Windows.Forms.RadioButton
    Friend WithEvents Label154 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents cboCheckInPOS As System.Windows.Forms.ComboBox
    Friend WithEvents chkAttendanceCapture As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents lblStationValue As System.Windows.Forms.Label
    Friend WithEvents lblCurrentStation As System.Windows.Forms.Label
    Friend WithEvents btnAttendanceStation As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDoorAccess As System.Windows.Forms.CheckBox
    Friend WithEvents cboBaudRate As System.Windows.Forms.ComboBox
    Friend WithEvents Label_Baud As System.Windows.Forms.Label
    Friend WithEvents cboComPort As System.Windows.Forms.ComboBox
    Friend WithEvents Label_port As System.Windows.Forms.Label
    Friend WithEvents cboChkInType As System.Windows.Forms.ComboBox
    Friend WithEvents cboChkOutType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents nuAttendanceBtnWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents nuAttendanceBtnHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents nuAttendanceBtnFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkAttnAuthByContactStatus As System.Windows.Forms.CheckBox
    Friend WithEvents chkAttnAuthByMemberStatus As System.Windows.Forms.CheckBox
    Friend WithEvents chkAttnAuthByWorkPattern As System.Windows.Forms.CheckBox
    Friend WithEvents chkAttnClockAllowUsernameAuth As System.Windows.Forms.CheckBox
    Friend WithEvents chkAttnClockAllowCalvavelAppAuth As System.Windows.Forms.CheckBox
End Class
