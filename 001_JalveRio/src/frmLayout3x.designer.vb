Partial Class frmLayout3x
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLayout3x))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.gbChangeTable = New System.Windows.Forms.GroupBox()
        Me.chkNotifyKitchenChangeTable = New System.Windows.Forms.CheckBox()
        Me.btnChange = New System.Windows.Forms.Button()
        Me.btnCancelChgTable = New System.Windows.Forms.Button()
        Me.cboChangeTable = New System.Windows.Forms.ComboBox()
        Me.btnokSelect = New System.Windows.Forms.Button()
        Me.tsTableAction2 = New System.Windows.Forms.ToolStrip()
        Me.tsGenerateOnlineQR = New System.Windows.Forms.ToolStripButton()
        Me.tsGenerateOnlineQRIP = New System.Windows.Forms.ToolStripButton()
        Me.tsReprintQR = New System.Windows.Forms.ToolStripButton()
        Me.tsReprintQRIP = New System.Windows.Forms.ToolStripButton()
        Me.tsDesignOnlineQR = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsRefresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.tsTableAction = New System.Windows.Forms.ToolStrip()
        Me.tsSelectTable = New System.Windows.Forms.ToolStripButton()
        Me.tsNewReceipt = New System.Windows.Forms.ToolStripButton()
        Me.tsOpenReceipt = New System.Windows.Forms.ToolStripButton()
        Me.tsPrintReceipt = New System.Windows.Forms.ToolStripButton()
        Me.tsChangeTable = New System.Windows.Forms.ToolStripButton()
        Me.tsVoidReceipt = New System.Windows.Forms.ToolStripButton()
        Me.tsClearTable = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnClose = New System.Windows.Forms.ToolStripButton()
        Me.grpControl = New System.Windows.Forms.GroupBox()
        Me.txtScanID = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnRotate = New System.Windows.Forms.Button()
        Me.picDashedLine = New System.Windows.Forms.PictureBox()
        Me.btnColor = New System.Windows.Forms.Button()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkRefreshLayoutManually = New System.Windows.Forms.CheckBox()
        Me.btnSetting = New System.Windows.Forms.Button()
        Me.btnSetTo = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnMove = New System.Windows.Forms.Button()
        Me.txtFloor = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboFloor = New System.Windows.Forms.ComboBox()
        Me.btnDeleteAll = New System.Windows.Forms.Button()
        Me.picDoor2 = New System.Windows.Forms.PictureBox()
        Me.nuTableNo = New System.Windows.Forms.NumericUpDown()
        Me.btnSet = New System.Windows.Forms.Button()
        Me.txtItemName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.picCashier1 = New System.Windows.Forms.PictureBox()
        Me.picDoor1 = New System.Windows.Forms.PictureBox()
        Me.picCashier = New System.Windows.Forms.PictureBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.BtnReset = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.picTable = New System.Windows.Forms.PictureBox()
        Me.p_floor = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnFloor = New System.Windows.Forms.Button()
        Me.gcAppointment = New DevExpress.XtraGrid.GridControl()
        Me.gvAppointment = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.gbChangeTable.SuspendLayout()
        Me.tsTableAction2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.tsTableAction.SuspendLayout()
        Me.grpControl.SuspendLayout()
        CType(Me.picDashedLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDoor2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuTableNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCashier1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDoor1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCashier, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.p_floor.SuspendLayout()
        CType(Me.gcAppointment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvAppointment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.gbChangeTable)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.btnokSelect)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'gbChangeTable
        '
        Me.gbChangeTable.Controls.Add(Me.chkNotifyKitchenChangeTable)
        Me.gbChangeTable.Controls.Add(Me.btnChange)
        Me.gbChangeTable.Controls.Add(Me.btnCancelChgTable)
        Me.gbChangeTable.Controls.Add(Me.cboChangeTable)
        resources.ApplyResources(Me.gbChangeTable, "gbChangeTable")
        Me.gbChangeTable.Name = "gbChangeTable"
        Me.gbChangeTable.TabStop = False
        '
        'chkNotifyKitchenChangeTable
        '
        resources.ApplyResources(Me.chkNotifyKitchenChangeTable, "chkNotifyKitchenChangeTable")
        Me.chkNotifyKitchenChangeTable.Name = "chkNotifyKitchenChangeTable"
        Me.chkNotifyKitchenChangeTable.UseVisualStyleBackColor = True
        '
        'btnChange
        '
        resources.ApplyResources(Me.btnChange, "btnChange")
        Me.btnChange.Name = "btnChange"
        Me.btnChange.UseVisualStyleBackColor = True
        '
        'btnCancelChgTable
        '
        resources.ApplyResources(Me.btnCancelChgTable, "btnCancelChgTable")
        Me.btnCancelChgTable.Name = "btnCancelChgTable"
        Me.btnCancelChgTable.UseVisualStyleBackColor = True
        '
        'cboChangeTable
        '
        resources.ApplyResources(Me.cboChangeTable, "cboChangeTable")
        Me.cboChangeTable.FormattingEnabled = True
        Me.cboChangeTable.Name = "cboChangeTable"
        '
        'btnokSelect
        '
        resources.ApplyResources(Me.btnokSelect, "btnokSelect")
        Me.btnokSelect.Image = My.Resources.Resources.check_4
        Me.btnokSelect.Name = "btnokSelect"
        Me.btnokSelect.UseVisualStyleBackColor = True
        '
        'tsTableAction2
        '
        resources.ApplyResources(Me.tsTableAction2, "tsTableAction2")
        Me.tsTableAction2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsGenerateOnlineQR, Me.tsGenerateOnlineQRIP, Me.tsReprintQR, Me.tsReprintQRIP, Me.tsDesignOnlineQR})
        Me.tsTableAction2.Name = "tsTableAction2"
        '
        'tsGenerateOnlineQR
        '
        Me.tsGenerateOnlineQR.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsGenerateOnlineQR, "tsGenerateOnlineQR")
        Me.tsGenerateOnlineQR.Name = "tsGenerateOnlineQR"
        '
        'tsGenerateOnlineQRIP
        '
        Me.tsGenerateOnlineQRIP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsGenerateOnlineQRIP, "tsGenerateOnlineQRIP")
        Me.tsGenerateOnlineQRIP.Name = "tsGenerateOnlineQRIP"
        '
        'tsReprintQR
        '
        Me.tsReprintQR.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsReprintQR, "tsReprintQR")
        Me.tsReprintQR.Name = "tsReprintQR"
        '
        'tsReprintQRIP
        '
        Me.tsReprintQRIP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsReprintQRIP, "tsReprintQRIP")
        Me.tsReprintQRIP.Name = "tsReprintQRIP"
        '
        'tsDesignOnlineQR
        '
        Me.tsDesignOnlineQR.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsDesignOnlineQR, "tsDesignOnlineQR")
        Me.tsDesignOnlineQR.Name = "tsDesignOnlineQR"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsRefresh, Me.ToolStripButton5})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsRefresh
        '
        resources.ApplyResources(Me.tsRefresh, "tsRefresh")
        Me.tsRefresh.Name = "tsRefresh"
        '
        'ToolStripButton5
        '
        resources.ApplyResources(Me.ToolStripButton5, "ToolStripButton5")
        Me.ToolStripButton5.Name = "ToolStripButton5"
        '
        'tsTableAction
        '
        resources.ApplyResources(Me.tsTableAction, "tsTableAction")
        Me.tsTableAction.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSelectTable, Me.tsNewReceipt, Me.tsOpenReceipt, Me.tsPrintReceipt, Me.tsChangeTable, Me.tsVoidReceipt, Me.tsClearTable, Me.tsBtnClose})
        Me.tsTableAction.Name = "tsTableAction"
        '
        'tsSelectTable
        '
        resources.ApplyResources(Me.tsSelectTable, "tsSelectTable")
        Me.tsSelectTable.Name = "tsSelectTable"
        '
        'tsNewReceipt
        '
        resources.ApplyResources(Me.tsNewReceipt, "tsNewReceipt")
        Me.tsNewReceipt.Name = "tsNewReceipt"
        '
        'tsOpenReceipt
        '
        resources.ApplyResources(Me.tsOpenReceipt, "tsOpenReceipt")
        Me.tsOpenReceipt.Name = "tsOpenReceipt"
        '
        'tsPrintReceipt
        '
        resources.ApplyResources(Me.tsPrintReceipt, "tsPrintReceipt")
        Me.tsPrintReceipt.Name = "tsPrintReceipt"
        '
        'tsChangeTable
        '
        resources.ApplyResources(Me.tsChangeTable, "tsChangeTable")
        Me.tsChangeTable.Name = "tsChangeTable"
        '
        'tsVoidReceipt
        '
        resources.ApplyResources(Me.tsVoidReceipt, "tsVoidReceipt")
        Me.tsVoidReceipt.Name = "tsVoidReceipt"
        '
        'tsClearTable
        '
        resources.ApplyResources(Me.tsClearTable, "tsClearTable")
        Me.tsClearTable.Name = "tsClearTable"
        '
        'tsBtnClose
        '
        resources.ApplyResources(Me.tsBtnClose, "tsBtnClose")
        Me.tsBtnClose.Name = "tsBtnClose"
        '
        'grpControl
        '
        Me.grpControl.Controls.Add(Me.txtScanID)
        Me.grpControl.Controls.Add(Me.Label7)
        Me.grpControl.Controls.Add(Me.btnRotate)
        Me.grpControl.Controls.Add(Me.picDashedLine)
        Me.grpControl.Controls.Add(Me.btnColor)
        Me.grpControl.Controls.Add(Me.lblColor)
        Me.grpControl.Controls.Add(Me.Label6)
        Me.grpControl.Controls.Add(Me.Label5)
        Me.grpControl.Controls.Add(Me.chkRefreshLayoutManually)
        Me.grpControl.Controls.Add(Me.btnSetting)
        Me.grpControl.Controls.Add(Me.btnSetTo)
        Me.grpControl.Controls.Add(Me.btnAdd)
        Me.grpControl.Controls.Add(Me.btnMove)
        Me.grpControl.Controls.Add(Me.txtFloor)
        Me.grpControl.Controls.Add(Me.Label4)
        Me.grpControl.Controls.Add(Me.Label3)
        Me.grpControl.Controls.Add(Me.cboFloor)
        Me.grpControl.Controls.Add(Me.btnDeleteAll)
        Me.grpControl.Controls.Add(Me.picDoor2)
        Me.grpControl.Controls.Add(Me.nuTableNo)
        Me.grpControl.Controls.Add(Me.btnSet)
        Me.grpControl.Controls.Add(Me.txtItemName)
        Me.grpControl.Controls.Add(Me.Label2)
        Me.grpControl.Controls.Add(Me.Label1)
        Me.grpControl.Controls.Add(Me.picCashier1)
        Me.grpControl.Controls.Add(Me.picDoor1)
        Me.grpControl.Controls.Add(Me.picCashier)
        Me.grpControl.Controls.Add(Me.btnCancel)
        Me.grpControl.Controls.Add(Me.btnSelect)
        Me.grpControl.Controls.Add(Me.btnDelete)
        Me.grpControl.Controls.Add(Me.BtnReset)
        Me.grpControl.Controls.Add(Me.btnSave)
        Me.grpControl.Controls.Add(Me.picTable)
        resources.ApplyResources(Me.grpControl, "grpControl")
        Me.grpControl.Name = "grpControl"
        Me.grpControl.TabStop = False
        '
        'txtScanID
        '
        resources.ApplyResources(Me.txtScanID, "txtScanID")
        Me.txtScanID.Name = "txtScanID"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'btnRotate
        '
        resources.ApplyResources(Me.btnRotate, "btnRotate")
        Me.btnRotate.Name = "btnRotate"
        Me.btnRotate.UseVisualStyleBackColor = True
        '
        'picDashedLine
        '
        Me.picDashedLine.BackColor = System.Drawing.Color.Transparent
        Me.picDashedLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picDashedLine.Image = My.Resources.Resources.dashed_line_d
        resources.ApplyResources(Me.picDashedLine, "picDashedLine")
        Me.picDashedLine.Name = "picDashedLine"
        Me.picDashedLine.TabStop = False
        '
        'btnColor
        '
        resources.ApplyResources(Me.btnColor, "btnColor")
        Me.btnColor.Name = "btnColor"
        Me.btnColor.UseVisualStyleBackColor = True
        '
        'lblColor
        '
        Me.lblColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblColor, "lblColor")
        Me.lblColor.Name = "lblColor"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'chkRefreshLayoutManually
        '
        resources.ApplyResources(Me.chkRefreshLayoutManually, "chkRefreshLayoutManually")
        Me.chkRefreshLayoutManually.Checked = True
        Me.chkRefreshLayoutManually.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRefreshLayoutManually.Name = "chkRefreshLayoutManually"
        Me.chkRefreshLayoutManually.UseVisualStyleBackColor = True
        '
        'btnSetting
        '
        resources.ApplyResources(Me.btnSetting, "btnSetting")
        Me.btnSetting.Name = "btnSetting"
        Me.btnSetting.UseVisualStyleBackColor = True
        '
        'btnSetTo
        '
        resources.ApplyResources(Me.btnSetTo, "btnSetTo")
        Me.btnSetTo.Name = "btnSetTo"
        Me.btnSetTo.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnMove
        '
        resources.ApplyResources(Me.btnMove, "btnMove")
        Me.btnMove.Name = "btnMove"
        Me.btnMove.UseVisualStyleBackColor = True
        '
        'txtFloor
        '
        resources.ApplyResources(Me.txtFloor, "txtFloor")
        Me.txtFloor.Name = "txtFloor"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cboFloor
        '
        Me.cboFloor.FormattingEnabled = True
        resources.ApplyResources(Me.cboFloor, "cboFloor")
        Me.cboFloor.Name = "cboFloor"
        '
        'btnDeleteAll
        '
        resources.ApplyResources(Me.btnDeleteAll, "btnDeleteAll")
        Me.btnDeleteAll.Name = "btnDeleteAll"
        Me.btnDeleteAll.UseVisualStyleBackColor = True
        '
        'picDoor2
        '
        Me.picDoor2.BackColor = System.Drawing.Color.Transparent
        Me.picDoor2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picDoor2, "picDoor2")
        Me.picDoor2.Name = "picDoor2"
        Me.picDoor2.TabStop = False
        '
        'nuTableNo
        '
        resources.ApplyResources(Me.nuTableNo, "nuTableNo")
        Me.nuTableNo.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuTableNo.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuTableNo.Name = "nuTableNo"
        Me.nuTableNo.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnSet
        '
        resources.ApplyResources(Me.btnSet, "btnSet")
        Me.btnSet.Name = "btnSet"
        Me.btnSet.UseVisualStyleBackColor = True
        '
        'txtItemName
        '
        resources.ApplyResources(Me.txtItemName, "txtItemName")
        Me.txtItemName.Name = "txtItemName"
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
        'picCashier1
        '
        Me.picCashier1.BackColor = System.Drawing.Color.Transparent
        Me.picCashier1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picCashier1, "picCashier1")
        Me.picCashier1.Name = "picCashier1"
        Me.picCashier1.TabStop = False
        '
        'picDoor1
        '
        Me.picDoor1.BackColor = System.Drawing.Color.Transparent
        Me.picDoor1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picDoor1, "picDoor1")
        Me.picDoor1.Name = "picDoor1"
        Me.picDoor1.TabStop = False
        '
        'picCashier
        '
        Me.picCashier.BackColor = System.Drawing.Color.Transparent
        Me.picCashier.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picCashier, "picCashier")
        Me.picCashier.Name = "picCashier"
        Me.picCashier.TabStop = False
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Image = My.Resources.Resources.Stop2
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSelect
        '
        resources.ApplyResources(Me.btnSelect, "btnSelect")
        Me.btnSelect.Image = My.Resources.Resources.check_4
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'BtnReset
        '
        resources.ApplyResources(Me.BtnReset, "BtnReset")
        Me.BtnReset.Name = "BtnReset"
        Me.BtnReset.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'picTable
        '
        Me.picTable.BackColor = System.Drawing.Color.Transparent
        Me.picTable.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picTable, "picTable")
        Me.picTable.Name = "picTable"
        Me.picTable.TabStop = False
        '
        'p_floor
        '
        resources.ApplyResources(Me.p_floor, "p_floor")
        Me.p_floor.BackColor = System.Drawing.SystemColors.Control
        Me.p_floor.Controls.Add(Me.btnFloor)
        Me.p_floor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.p_floor.Name = "p_floor"
        '
        'btnFloor
        '
        resources.ApplyResources(Me.btnFloor, "btnFloor")
        Me.btnFloor.Name = "btnFloor"
        Me.btnFloor.UseVisualStyleBackColor = True
        '
        'gcAppointment
        '
        resources.ApplyResources(Me.gcAppointment, "gcAppointment")
        Me.gcAppointment.MainView = Me.gvAppointment
        Me.gcAppointment.Name = "gcAppointment"
        Me.gcAppointment.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvAppointment})
        '
        'gvAppointment
        '
        Me.gvAppointment.GridControl = Me.gcAppointment
        Me.gvAppointment.Name = "gvAppointment"
        Me.gvAppointment.OptionsBehavior.Editable = False
        Me.gvAppointment.OptionsSelection.CheckBoxSelectorColumnWidth = 60
        Me.gvAppointment.OptionsSelection.InvertSelection = True
        Me.gvAppointment.OptionsSelection.MultiSelect = True
        Me.gvAppointment.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvAppointment.OptionsView.ShowAutoFilterRow = True
        Me.gvAppointment.OptionsView.ShowGroupPanel = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 30000
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.SplitContainer1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.p_floor)
        Me.Panel1.Controls.Add(Me.gcAppointment)
        Me.Panel1.Controls.Add(Me.grpControl)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'ToolTipController1
        '
        Me.ToolTipController1.Rounded = True
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tsTableAction2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tsTableAction)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStripContainer1)
        '
        'frmLayout3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "frmLayout3x"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.gbChangeTable.ResumeLayout(False)
        Me.gbChangeTable.PerformLayout()
        Me.tsTableAction2.ResumeLayout(False)
        Me.tsTableAction2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.tsTableAction.ResumeLayout(False)
        Me.tsTableAction.PerformLayout()
        Me.grpControl.ResumeLayout(False)
        Me.grpControl.PerformLayout()
        CType(Me.picDashedLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDoor2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuTableNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCashier1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDoor1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCashier, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.p_floor.ResumeLayout(False)
        CType(Me.gcAppointment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvAppointment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpControl As System.Windows.Forms.GroupBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents picTable As System.Windows.Forms.PictureBox
    Friend WithEvents BtnReset As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents picCashier As System.Windows.Forms.PictureBox
    Friend WithEvents picDoor1 As System.Windows.Forms.PictureBox
End Class
