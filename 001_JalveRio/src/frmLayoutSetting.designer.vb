<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLayoutSetting
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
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

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改
    '不要使用程式碼編輯器進行修改
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLayoutSetting))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox36 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboIconSize = New System.Windows.Forms.ComboBox()
        Me.Label153 = New System.Windows.Forms.Label()
        Me.nuLayoutTextSize = New System.Windows.Forms.NumericUpDown()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.txtThemePreferredName = New System.Windows.Forms.TextBox()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.cboLayoutTheme = New System.Windows.Forms.ComboBox()
        Me.group = New System.Windows.Forms.GroupBox()
        Me.chkAbleShareTable = New System.Windows.Forms.CheckBox()
        Me.chkLayoutLimitServeOneTable = New System.Windows.Forms.CheckBox()
        Me.chkShowServBy = New System.Windows.Forms.CheckBox()
        Me.chkShowPending = New System.Windows.Forms.CheckBox()
        Me.chkShowTimer = New System.Windows.Forms.CheckBox()
        Me.nuReminderMinu = New System.Windows.Forms.NumericUpDown()
        Me.chkManualClearTable = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkLayoutReminder = New System.Windows.Forms.CheckBox()
        Me.chkKeepLayoutOpen = New System.Windows.Forms.CheckBox()
        Me.Label170 = New System.Windows.Forms.Label()
        Me.Label161 = New System.Windows.Forms.Label()
        Me.chkShowLayoutFirst = New System.Windows.Forms.CheckBox()
        Me.nuReceiptTableSearchHourLimit = New System.Windows.Forms.NumericUpDown()
        Me.chkRefreshLayoutManually = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboLayoutCountDownSecondsUnituuid = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboLayoutCountDownMinuteUnituuid = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkLayoutEnableCountDown = New System.Windows.Forms.CheckBox()
        Me.cboLayoutCountDownHourUnituuid = New System.Windows.Forms.ComboBox()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox36.SuspendLayout()
        CType(Me.nuLayoutTextSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.group.SuspendLayout()
        CType(Me.nuReminderMinu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuReceiptTableSearchHourLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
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
        'GroupBox36
        '
        Me.GroupBox36.Controls.Add(Me.Label1)
        Me.GroupBox36.Controls.Add(Me.cboIconSize)
        Me.GroupBox36.Controls.Add(Me.Label153)
        Me.GroupBox36.Controls.Add(Me.nuLayoutTextSize)
        Me.GroupBox36.Controls.Add(Me.Label92)
        Me.GroupBox36.Controls.Add(Me.txtThemePreferredName)
        Me.GroupBox36.Controls.Add(Me.Label91)
        Me.GroupBox36.Controls.Add(Me.cboLayoutTheme)
        resources.ApplyResources(Me.GroupBox36, "GroupBox36")
        Me.GroupBox36.Name = "GroupBox36"
        Me.GroupBox36.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboIconSize
        '
        Me.cboIconSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboIconSize, "cboIconSize")
        Me.cboIconSize.FormattingEnabled = True
        Me.cboIconSize.Items.AddRange(New Object() {resources.GetString("cboIconSize.Items"), resources.GetString("cboIconSize.Items1")})
        Me.cboIconSize.Name = "cboIconSize"
        '
        'Label153
        '
        resources.ApplyResources(Me.Label153, "Label153")
        Me.Label153.Name = "Label153"
        '
        'nuLayoutTextSize
        '
        resources.ApplyResources(Me.nuLayoutTextSize, "nuLayoutTextSize")
        Me.nuLayoutTextSize.Name = "nuLayoutTextSize"
        Me.nuLayoutTextSize.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'Label92
        '
        resources.ApplyResources(Me.Label92, "Label92")
        Me.Label92.Name = "Label92"
        '
        'txtThemePreferredName
        '
        resources.ApplyResources(Me.txtThemePreferredName, "txtThemePreferredName")
        Me.txtThemePreferredName.Name = "txtThemePreferredName"
        '
        'Label91
        '
        resources.ApplyResources(Me.Label91, "Label91")
        Me.Label91.Name = "Label91"
        '
        'cboLayoutTheme
        '
        Me.cboLayoutTheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboLayoutTheme, "cboLayoutTheme")
        Me.cboLayoutTheme.FormattingEnabled = True
        Me.cboLayoutTheme.Items.AddRange(New Object() {resources.GetString("cboLayoutTheme.Items"), resources.GetString("cboLayoutTheme.Items1"), resources.GetString("cboLayoutTheme.Items2"), resources.GetString("cboLayoutTheme.Items3"), resources.GetString("cboLayoutTheme.Items4"), resources.GetString("cboLayoutTheme.Items5"), resources.GetString("cboLayoutTheme.Items6")})
        Me.cboLayoutTheme.Name = "cboLayoutTheme"
        '
        'group
        '
        Me.group.Controls.Add(Me.chkAbleShareTable)
        Me.group.Controls.Add(Me.chkLayoutLimitServeOneTable)
        Me.group.Controls.Add(Me.chkShowServBy)
        Me.group.Controls.Add(Me.chkShowPending)
        Me.group.Controls.Add(Me.chkShowTimer)
        Me.group.Controls.Add(Me.nuReminderMinu)
        Me.group.Controls.Add(Me.chkManualClearTable)
        Me.group.Controls.Add(Me.Label2)
        Me.group.Controls.Add(Me.chkLayoutReminder)
        Me.group.Controls.Add(Me.chkKeepLayoutOpen)
        Me.group.Controls.Add(Me.Label170)
        Me.group.Controls.Add(Me.Label161)
        Me.group.Controls.Add(Me.chkShowLayoutFirst)
        Me.group.Controls.Add(Me.nuReceiptTableSearchHourLimit)
        Me.group.Controls.Add(Me.chkRefreshLayoutManually)
        resources.ApplyResources(Me.group, "group")
        Me.group.Name = "group"
        Me.group.TabStop = False
        '
        'chkAbleShareTable
        '
        resources.ApplyResources(Me.chkAbleShareTable, "chkAbleShareTable")
        Me.chkAbleShareTable.Name = "chkAbleShareTable"
        Me.chkAbleShareTable.UseVisualStyleBackColor = True
        '
        'chkLayoutLimitServeOneTable
        '
        resources.ApplyResources(Me.chkLayoutLimitServeOneTable, "chkLayoutLimitServeOneTable")
        Me.chkLayoutLimitServeOneTable.Name = "chkLayoutLimitServeOneTable"
        Me.chkLayoutLimitServeOneTable.UseVisualStyleBackColor = True
        '
        'chkShowServBy
        '
        resources.ApplyResources(Me.chkShowServBy, "chkShowServBy")
        Me.chkShowServBy.Name = "chkShowServBy"
        Me.chkShowServBy.UseVisualStyleBackColor = True
        '
        'chkShowPending
        '
        resources.ApplyResources(Me.chkShowPending, "chkShowPending")
        Me.chkShowPending.Name = "chkShowPending"
        Me.chkShowPending.UseVisualStyleBackColor = True
        '
        'chkShowTimer
        '
        resources.ApplyResources(Me.chkShowTimer, "chkShowTimer")
        Me.chkShowTimer.Name = "chkShowTimer"
        Me.chkShowTimer.UseVisualStyleBackColor = True
        '
        'nuReminderMinu
        '
        resources.ApplyResources(Me.nuReminderMinu, "nuReminderMinu")
        Me.nuReminderMinu.Name = "nuReminderMinu"
        Me.nuReminderMinu.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'chkManualClearTable
        '
        resources.ApplyResources(Me.chkManualClearTable, "chkManualClearTable")
        Me.chkManualClearTable.Name = "chkManualClearTable"
        Me.chkManualClearTable.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'chkLayoutReminder
        '
        resources.ApplyResources(Me.chkLayoutReminder, "chkLayoutReminder")
        Me.chkLayoutReminder.Name = "chkLayoutReminder"
        Me.chkLayoutReminder.UseVisualStyleBackColor = True
        '
        'chkKeepLayoutOpen
        '
        resources.ApplyResources(Me.chkKeepLayoutOpen, "chkKeepLayoutOpen")
        Me.chkKeepLayoutOpen.Name = "chkKeepLayoutOpen"
        Me.chkKeepLayoutOpen.UseVisualStyleBackColor = True
        '
        'Label170
        '
        resources.ApplyResources(Me.Label170, "Label170")
        Me.Label170.Name = "Label170"
        '
        'Label161
        '
        resources.ApplyResources(Me.Label161, "Label161")
        Me.Label161.Name = "Label161"
        '
        'chkShowLayoutFirst
        '
        resources.ApplyResources(Me.chkShowLayoutFirst, "chkShowLayoutFirst")
        Me.chkShowLayoutFirst.Name = "chkShowLayoutFirst"
        Me.chkShowLayoutFirst.UseVisualStyleBackColor = True
        '
        'nuReceiptTableSearchHourLimit
        '
        resources.ApplyResources(Me.nuReceiptTableSearchHourLimit, "nuReceiptTableSearchHourLimit")
        Me.nuReceiptTableSearchHourLimit.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nuReceiptTableSearchHourLimit.Name = "nuReceiptTableSearchHourLimit"
        Me.nuReceiptTableSearchHourLimit.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'chkRefreshLayoutManually
        '
        resources.ApplyResources(Me.chkRefreshLayoutManually, "chkRefreshLayoutManually")
        Me.chkRefreshLayoutManually.Checked = True
        Me.chkRefreshLayoutManually.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRefreshLayoutManually.Name = "chkRefreshLayoutManually"
        Me.chkRefreshLayoutManually.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cboLayoutCountDownSecondsUnituuid)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cboLayoutCountDownMinuteUnituuid)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.chkLayoutEnableCountDown)
        Me.GroupBox1.Controls.Add(Me.cboLayoutCountDownHourUnituuid)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cboLayoutCountDownSecondsUnituuid
        '
        Me.cboLayoutCountDownSecondsUnituuid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboLayoutCountDownSecondsUnituuid, "cboLayoutCountDownSecondsUnituuid")
        Me.cboLayoutCountDownSecondsUnituuid.FormattingEnabled = True
        Me.cboLayoutCountDownSecondsUnituuid.Name = "cboLayoutCountDownSecondsUnituuid"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cboLayoutCountDownMinuteUnituuid
        '
        Me.cboLayoutCountDownMinuteUnituuid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboLayoutCountDownMinuteUnituuid, "cboLayoutCountDownMinuteUnituuid")
        Me.cboLayoutCountDownMinuteUnituuid.FormattingEnabled = True
        Me.cboLayoutCountDownMinuteUnituuid.Name = "cboLayoutCountDownMinuteUnituuid"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'chkLayoutEnableCountDown
        '
        resources.ApplyResources(Me.chkLayoutEnableCountDown, "chkLayoutEnableCountDown")
        Me.chkLayoutEnableCountDown.Name = "chkLayoutEnableCountDown"
        Me.chkLayoutEnableCountDown.UseVisualStyleBackColor = True
        '
        'cboLayoutCountDownHourUnituuid
        '
        Me.cboLayoutCountDownHourUnituuid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboLayoutCountDownHourUnituuid, "cboLayoutCountDownHourUnituuid")
        Me.cboLayoutCountDownHourUnituuid.FormattingEnabled = True
        Me.cboLayoutCountDownHourUnituuid.Name = "cboLayoutCountDownHourUnituuid"
        '
        'frmLayoutSetting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.group)
        Me.Controls.Add(Me.GroupBox36)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmLayoutSetting"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox36.ResumeLayout(False)
        Me.GroupBox36.PerformLayout()
        CType(Me.nuLayoutTextSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.group.ResumeLayout(False)
        Me.group.PerformLayout()
        CType(Me.nuReminderMinu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuReceiptTableSearchHourLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox36 As System.Windows.Forms.GroupBox
    Friend WithEvents Label153 As System.Windows.Forms.Label
    Friend WithEvents nuLayoutTextSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents txtThemePreferredName As System.Windows.Forms.TextBox
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents cboLayoutTheme As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboIconSize As System.Windows.Forms.ComboBox
    Friend WithEvents group As System.Windows.Forms.GroupBox
    Friend WithEvents chkKeepLayoutOpen As System.Windows.Forms.CheckBox
    Friend WithEvents Label170 As System.Windows.Forms.Label
    Friend WithEvents Label161 As System.Windows.Forms.Label
    Friend WithEvents chkShowLayoutFirst As System.Windows.Forms.CheckBox
    Friend WithEvents nuReceiptTableSearchHourLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkRefreshLayoutManually As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkLayoutReminder As System.Windows.Forms.CheckBox
    Friend WithEvents nuReminderMinu As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkManualClearTable As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkLayoutEnableCountDown As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboLayoutCountDownSecondsUnituuid As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboLayoutCountDownMinuteUnituuid As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboLayoutCountDownHourUnituuid As System.Windows.Forms.ComboBox
    Friend WithEvents chkShowServBy As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowPending As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowTimer As System.Windows.Forms.CheckBox
    Friend WithEvents chkLayoutLimitServeOneTable As System.Windows.Forms.CheckBox
    Friend WithEvents chkAbleShareTable As CheckBox
End Class
