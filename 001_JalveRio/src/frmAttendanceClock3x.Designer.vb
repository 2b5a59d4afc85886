<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAttendanceClock3x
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAttendanceClock3x))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.gcShowRecent = New DevExpress.XtraGrid.GridControl()
        Me.gvShowRecent = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblUptime = New System.Windows.Forms.Label()
        Me.lblDoorOpen = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnStartWork = New System.Windows.Forms.Button()
        Me.btnEndWork = New System.Windows.Forms.Button()
        Me.btnLunch = New System.Windows.Forms.Button()
        Me.cboCheckStatus = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblAutoSyncLast = New System.Windows.Forms.Label()
        Me.lblAutoSyncTime = New System.Windows.Forms.Label()
        Me.lblAutoSyncStatus = New System.Windows.Forms.Label()
        Me.panelClock = New System.Windows.Forms.Panel()
        Me.lblStation = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPrompt = New System.Windows.Forms.TextBox()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.picFP = New System.Windows.Forms.PictureBox()
        Me.lbltime = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSync = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnSetting = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnEmployee = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnLeaveCalendar = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnAttnList = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnExit = New System.Windows.Forms.ToolStripButton()
        Me.tmTime = New System.Windows.Forms.Timer(Me.components)
        Me.tSync = New System.Windows.Forms.Timer(Me.components)
        Me.tmrAutoSync = New System.Windows.Forms.Timer(Me.components)
        Me.spController = New System.IO.Ports.SerialPort(Me.components)
        Me.tmDoorGuard = New System.Windows.Forms.Timer(Me.components)
        Me.tmSound = New System.Windows.Forms.Timer(Me.components)
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.tsUsername = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcShowRecent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvShowRecent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.picFP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.PictureBox2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Button3)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.gcShowRecent)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.lblUptime)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.lblDoorOpen)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Button2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Button1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.btnStartWork)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.btnEndWork)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.btnLunch)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.cboCheckStatus)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.panelClock)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.lblStation)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.txtPrompt)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.txtStatus)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.picFP)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.lbltime)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'gcShowRecent
        '
        resources.ApplyResources(Me.gcShowRecent, "gcShowRecent")
        Me.gcShowRecent.MainView = Me.gvShowRecent
        Me.gcShowRecent.Name = "gcShowRecent"
        Me.gcShowRecent.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvShowRecent})
        '
        'gvShowRecent
        '
        Me.gvShowRecent.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvShowRecent.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvShowRecent.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvShowRecent.GridControl = Me.gcShowRecent
        Me.gvShowRecent.IndicatorWidth = 35
        Me.gvShowRecent.Name = "gvShowRecent"
        Me.gvShowRecent.OptionsBehavior.Editable = False
        Me.gvShowRecent.OptionsBehavior.ReadOnly = True
        Me.gvShowRecent.OptionsCustomization.AllowFilter = False
        Me.gvShowRecent.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gvShowRecent.OptionsFilter.AllowFilterEditor = False
        Me.gvShowRecent.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.gvShowRecent.OptionsFilter.AllowMRUFilterList = False
        Me.gvShowRecent.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.gvShowRecent.OptionsFind.AllowFindPanel = False
        Me.gvShowRecent.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gvShowRecent.OptionsView.ColumnAutoWidth = False
        Me.gvShowRecent.OptionsView.EnableAppearanceEvenRow = True
        Me.gvShowRecent.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvShowRecent.OptionsView.ShowGroupPanel = False
        Me.gvShowRecent.OptionsView.ShowIndicator = False
        '
        'lblUptime
        '
        resources.ApplyResources(Me.lblUptime, "lblUptime")
        Me.lblUptime.Name = "lblUptime"
        '
        'lblDoorOpen
        '
        resources.ApplyResources(Me.lblDoorOpen, "lblDoorOpen")
        Me.lblDoorOpen.Name = "lblDoorOpen"
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnStartWork
        '
        Me.btnStartWork.Image = My.Resources.Resources.arrow_right
        resources.ApplyResources(Me.btnStartWork, "btnStartWork")
        Me.btnStartWork.Name = "btnStartWork"
        Me.btnStartWork.UseVisualStyleBackColor = True
        '
        'btnEndWork
        '
        Me.btnEndWork.Image = My.Resources.Resources.arrow_left
        resources.ApplyResources(Me.btnEndWork, "btnEndWork")
        Me.btnEndWork.Name = "btnEndWork"
        Me.btnEndWork.UseVisualStyleBackColor = True
        '
        'btnLunch
        '
        resources.ApplyResources(Me.btnLunch, "btnLunch")
        Me.btnLunch.Image = My.Resources.Resources.Dinner_32
        Me.btnLunch.Name = "btnLunch"
        Me.btnLunch.UseVisualStyleBackColor = True
        '
        'cboCheckStatus
        '
        Me.cboCheckStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboCheckStatus, "cboCheckStatus")
        Me.cboCheckStatus.FormattingEnabled = True
        Me.cboCheckStatus.Items.AddRange(New Object() {resources.GetString("cboCheckStatus.Items"), resources.GetString("cboCheckStatus.Items1"), resources.GetString("cboCheckStatus.Items2")})
        Me.cboCheckStatus.Name = "cboCheckStatus"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblAutoSyncLast)
        Me.GroupBox1.Controls.Add(Me.lblAutoSyncTime)
        Me.GroupBox1.Controls.Add(Me.lblAutoSyncStatus)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'lblAutoSyncLast
        '
        resources.ApplyResources(Me.lblAutoSyncLast, "lblAutoSyncLast")
        Me.lblAutoSyncLast.Name = "lblAutoSyncLast"
        '
        'lblAutoSyncTime
        '
        resources.ApplyResources(Me.lblAutoSyncTime, "lblAutoSyncTime")
        Me.lblAutoSyncTime.Name = "lblAutoSyncTime"
        '
        'lblAutoSyncStatus
        '
        resources.ApplyResources(Me.lblAutoSyncStatus, "lblAutoSyncStatus")
        Me.lblAutoSyncStatus.Name = "lblAutoSyncStatus"
        '
        'panelClock
        '
        resources.ApplyResources(Me.panelClock, "panelClock")
        Me.panelClock.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelClock.Name = "panelClock"
        '
        'lblStation
        '
        resources.ApplyResources(Me.lblStation, "lblStation")
        Me.lblStation.Name = "lblStation"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtPrompt
        '
        resources.ApplyResources(Me.txtPrompt, "txtPrompt")
        Me.txtPrompt.Name = "txtPrompt"
        Me.txtPrompt.ReadOnly = True
        '
        'txtStatus
        '
        resources.ApplyResources(Me.txtStatus, "txtStatus")
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        '
        'picFP
        '
        Me.picFP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.picFP, "picFP")
        Me.picFP.Name = "picFP"
        Me.picFP.TabStop = False
        '
        'lbltime
        '
        resources.ApplyResources(Me.lbltime, "lbltime")
        Me.lbltime.Name = "lbltime"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSync, Me.tsBtnSetting, Me.tsBtnEmployee, Me.tsBtnLeaveCalendar, Me.tsBtnAttnList, Me.tsUsername, Me.tsBtnExit})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSync
        '
        resources.ApplyResources(Me.tsBtnSync, "tsBtnSync")
        Me.tsBtnSync.Name = "tsBtnSync"
        '
        'tsBtnSetting
        '
        resources.ApplyResources(Me.tsBtnSetting, "tsBtnSetting")
        Me.tsBtnSetting.Name = "tsBtnSetting"
        '
        'tsBtnEmployee
        '
        resources.ApplyResources(Me.tsBtnEmployee, "tsBtnEmployee")
        Me.tsBtnEmployee.Name = "tsBtnEmployee"
        '
        'tsBtnLeaveCalendar
        '
        resources.ApplyResources(Me.tsBtnLeaveCalendar, "tsBtnLeaveCalendar")
        Me.tsBtnLeaveCalendar.Name = "tsBtnLeaveCalendar"
        '
        'tsBtnAttnList
        '
        Me.tsBtnAttnList.Image = My.Resources.Resources.file_32x32
        resources.ApplyResources(Me.tsBtnAttnList, "tsBtnAttnList")
        Me.tsBtnAttnList.Name = "tsBtnAttnList"
        '
        'tsBtnExit
        '
        resources.ApplyResources(Me.tsBtnExit, "tsBtnExit")
        Me.tsBtnExit.Name = "tsBtnExit"
        '
        'tmTime
        '
        Me.tmTime.Enabled = True
        Me.tmTime.Interval = 5000
        '
        'tSync
        '
        '
        'tmrAutoSync
        '
        Me.tmrAutoSync.Enabled = True
        Me.tmrAutoSync.Interval = 60000
        '
        'spController
        '
        '
        'tmDoorGuard
        '
        Me.tmDoorGuard.Interval = 2000
        '
        'tmSound
        '
        Me.tmSound.Interval = 2600
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'tsUsername
        '
        Me.tsUsername.Image = My.Resources.Resources.user_login32
        resources.ApplyResources(Me.tsUsername, "tsUsername")
        Me.tsUsername.Name = "tsUsername"
        '
        'frmAttendanceClock3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAttendanceClock3x"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcShowRecent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvShowRecent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.picFP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbltime As System.Windows.Forms.Label
    Friend WithEvents picFP As System.Windows.Forms.PictureBox
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents txtPrompt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboCheckStatus As System.Windows.Forms.ComboBox
    Friend WithEvents lblStation As System.Windows.Forms.Label
    Public WithEvents tmTime As System.Windows.Forms.Timer
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnEmployee As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnLeaveCalendar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnSync As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents panelClock As System.Windows.Forms.Panel
    Friend WithEvents tSync As System.Windows.Forms.Timer
    Public WithEvents tmrAutoSync As System.Windows.Forms.Timer
    Friend WithEvents btnStartWork As System.Windows.Forms.Button
    Friend WithEvents btnEndWork As System.Windows.Forms.Button
    Public WithEvents btnLunch As System.Windows.Forms.Button
    Friend WithEvents tsBtnAttnList As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblAutoSyncLast As System.Windows.Forms.Label
    Friend WithEvents lblAutoSyncTime As System.Windows.Forms.Label
    Friend WithEvents lblAutoSyncStatus As System.Windows.Forms.Label
    Friend WithEvents spController As System.IO.Ports.SerialPort
    Friend WithEvents tmDoorGuard As System.Windows.Forms.Timer
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents tmSound As System.Windows.Forms.Timer
    Friend WithEvents lblDoorOpen As System.Windows.Forms.Label
    Friend WithEvents lblUptime As System.Windows.Forms.Label
    Friend WithEvents gcShowRecent As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvShowRecent As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents tsUsername As System.Windows.Forms.ToolStripButton
End Class
