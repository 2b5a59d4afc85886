<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPosSettingAttendance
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPosSettingAttendance))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tsGeneral = New System.Windows.Forms.TabPage()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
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
        Me.GroupBox39 = New System.Windows.Forms.GroupBox()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.nuDayStartDuration = New System.Windows.Forms.NumericUpDown()
        Me.cboDayStartAMPM = New System.Windows.Forms.ComboBox()
        Me.nuDayStartMin = New System.Windows.Forms.NumericUpDown()
        Me.nuDayStartHour = New System.Windows.Forms.NumericUpDown()
        Me.chkForceDayStart = New System.Windows.Forms.CheckBox()
        Me.GroupBox41 = New System.Windows.Forms.GroupBox()
        Me.cboStartOfWeek = New System.Windows.Forms.ComboBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkProvideCreditAttend = New System.Windows.Forms.CheckBox()
        Me.txtProvideSubsidize = New System.Windows.Forms.TextBox()
        Me.Label183 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tsGeneral.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox39.SuspendLayout()
        CType(Me.nuDayStartDuration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDayStartMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDayStartHour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox41.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TabControl1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tsGeneral)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tsGeneral
        '
        Me.tsGeneral.Controls.Add(Me.GroupBox1)
        Me.tsGeneral.Controls.Add(Me.GroupBox10)
        Me.tsGeneral.Controls.Add(Me.GroupBox39)
        Me.tsGeneral.Controls.Add(Me.GroupBox41)
        resources.ApplyResources(Me.tsGeneral, "tsGeneral")
        Me.tsGeneral.Name = "tsGeneral"
        Me.tsGeneral.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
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
        'GroupBox39
        '
        Me.GroupBox39.Controls.Add(Me.Label105)
        Me.GroupBox39.Controls.Add(Me.Label102)
        Me.GroupBox39.Controls.Add(Me.nuDayStartDuration)
        Me.GroupBox39.Controls.Add(Me.cboDayStartAMPM)
        Me.GroupBox39.Controls.Add(Me.nuDayStartMin)
        Me.GroupBox39.Controls.Add(Me.nuDayStartHour)
        Me.GroupBox39.Controls.Add(Me.chkForceDayStart)
        resources.ApplyResources(Me.GroupBox39, "GroupBox39")
        Me.GroupBox39.Name = "GroupBox39"
        Me.GroupBox39.TabStop = False
        '
        'Label105
        '
        resources.ApplyResources(Me.Label105, "Label105")
        Me.Label105.Name = "Label105"
        '
        'Label102
        '
        resources.ApplyResources(Me.Label102, "Label102")
        Me.Label102.Name = "Label102"
        '
        'nuDayStartDuration
        '
        resources.ApplyResources(Me.nuDayStartDuration, "nuDayStartDuration")
        Me.nuDayStartDuration.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nuDayStartDuration.Name = "nuDayStartDuration"
        Me.nuDayStartDuration.Value = New Decimal(New Integer() {24, 0, 0, 0})
        '
        'cboDayStartAMPM
        '
        Me.cboDayStartAMPM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboDayStartAMPM, "cboDayStartAMPM")
        Me.cboDayStartAMPM.FormattingEnabled = True
        Me.cboDayStartAMPM.Items.AddRange(New Object() {resources.GetString("cboDayStartAMPM.Items"), resources.GetString("cboDayStartAMPM.Items1")})
        Me.cboDayStartAMPM.Name = "cboDayStartAMPM"
        '
        'nuDayStartMin
        '
        Me.nuDayStartMin.Increment = New Decimal(New Integer() {15, 0, 0, 0})
        resources.ApplyResources(Me.nuDayStartMin, "nuDayStartMin")
        Me.nuDayStartMin.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nuDayStartMin.Name = "nuDayStartMin"
        '
        'nuDayStartHour
        '
        resources.ApplyResources(Me.nuDayStartHour, "nuDayStartHour")
        Me.nuDayStartHour.Maximum = New Decimal(New Integer() {13, 0, 0, 0})
        Me.nuDayStartHour.Name = "nuDayStartHour"
        '
        'chkForceDayStart
        '
        resources.ApplyResources(Me.chkForceDayStart, "chkForceDayStart")
        Me.chkForceDayStart.Name = "chkForceDayStart"
        Me.chkForceDayStart.UseVisualStyleBackColor = True
        '
        'GroupBox41
        '
        Me.GroupBox41.Controls.Add(Me.cboStartOfWeek)
        resources.ApplyResources(Me.GroupBox41, "GroupBox41")
        Me.GroupBox41.Name = "GroupBox41"
        Me.GroupBox41.TabStop = False
        '
        'cboStartOfWeek
        '
        Me.cboStartOfWeek.FormattingEnabled = True
        Me.cboStartOfWeek.Items.AddRange(New Object() {resources.GetString("cboStartOfWeek.Items"), resources.GetString("cboStartOfWeek.Items1"), resources.GetString("cboStartOfWeek.Items2"), resources.GetString("cboStartOfWeek.Items3"), resources.GetString("cboStartOfWeek.Items4"), resources.GetString("cboStartOfWeek.Items5"), resources.GetString("cboStartOfWeek.Items6")})
        resources.ApplyResources(Me.cboStartOfWeek, "cboStartOfWeek")
        Me.cboStartOfWeek.Name = "cboStartOfWeek"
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtProvideSubsidize)
        Me.GroupBox1.Controls.Add(Me.Label183)
        Me.GroupBox1.Controls.Add(Me.chkProvideCreditAttend)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkProvideCreditAttend
        '
        resources.ApplyResources(Me.chkProvideCreditAttend, "chkProvideCreditAttend")
        Me.chkProvideCreditAttend.Name = "chkProvideCreditAttend"
        Me.chkProvideCreditAttend.UseVisualStyleBackColor = True
        '
        'txtProvideSubsidize
        '
        resources.ApplyResources(Me.txtProvideSubsidize, "txtProvideSubsidize")
        Me.txtProvideSubsidize.Name = "txtProvideSubsidize"
        '
        'Label183
        '
        resources.ApplyResources(Me.Label183, "Label183")
        Me.Label183.Name = "Label183"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'frmPosSettingAttendance
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmPosSettingAttendance"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tsGeneral.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox39.ResumeLayout(False)
        Me.GroupBox39.PerformLayout()
        CType(Me.nuDayStartDuration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDayStartMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDayStartHour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox41.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsGeneral As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoAttTimeOffline As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAttTimeOnline As System.Windows.Forms.RadioButton
    Friend WithEvents Label154 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents cboCheckInPOS As System.Windows.Forms.ComboBox
    Friend WithEvents chkAttendanceCapture As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox39 As System.Windows.Forms.GroupBox
    Friend WithEvents Label105 As System.Windows.Forms.Label
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents nuDayStartDuration As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboDayStartAMPM As System.Windows.Forms.ComboBox
    Friend WithEvents nuDayStartMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuDayStartHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkForceDayStart As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox41 As System.Windows.Forms.GroupBox
    Friend WithEvents cboStartOfWeek As System.Windows.Forms.ComboBox
    Friend WithEvents cboChkInType As System.Windows.Forms.ComboBox
    Friend WithEvents cboChkOutType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkProvideCreditAttend As System.Windows.Forms.CheckBox
    Friend WithEvents txtProvideSubsidize As System.Windows.Forms.TextBox
    Friend WithEvents Label183 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
