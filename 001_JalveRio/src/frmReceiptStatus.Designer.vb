<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReceiptStatus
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
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReceiptStatus))
        Me.tsMainStatus = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.lstReceipts = New System.Windows.Forms.ListBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboAdmin = New System.Windows.Forms.ComboBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtReceiptNo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtpReceiptto = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpReceiptFrom = New System.Windows.Forms.DateTimePicker()
        Me.btnPrev = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.gcReceiptStatus = New DevExpress.XtraGrid.GridControl()
        Me.gvReceiptStatus = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.dgwPosDetail = New System.Windows.Forms.DataGridView()
        Me.rtRemark = New System.Windows.Forms.RichTextBox()
        Me.dgwSerial = New System.Windows.Forms.DataGridView()
        Me.dgwOption = New System.Windows.Forms.DataGridView()
        Me.dgwServiceBy = New System.Windows.Forms.DataGridView()
        Me.lblSelectedItems = New System.Windows.Forms.Label()
        Me.btnAllInProgress = New System.Windows.Forms.Button()
        Me.btnAllComplete = New System.Windows.Forms.Button()
        Me.lblNA = New System.Windows.Forms.Label()
        Me.btnNA = New System.Windows.Forms.Button()
        Me.lblReject = New System.Windows.Forms.Label()
        Me.btnReject = New System.Windows.Forms.Button()
        Me.btnInQueue = New System.Windows.Forms.Button()
        Me.btnCompleted = New System.Windows.Forms.Button()
        Me.btnInProgress = New System.Windows.Forms.Button()
        Me.lblInProgress = New System.Windows.Forms.Label()
        Me.lblInQueue = New System.Windows.Forms.Label()
        Me.lblCompleted = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsSetting = New System.Windows.Forms.ToolStripButton()
        Me.tsClose = New System.Windows.Forms.ToolStripButton()
        Me.tsLblReceiptNo = New System.Windows.Forms.ToolStripLabel()
        Me.tsLblListCategory = New System.Windows.Forms.ToolStripLabel()
        Me.tbLblNotification = New System.Windows.Forms.ToolStripLabel()
        Me.tsLblNotification = New System.Windows.Forms.ToolStripLabel()
        Me.tmRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.tPopulateItem = New System.Windows.Forms.Timer(Me.components)
        Me.tsMainStatus.ContentPanel.SuspendLayout()
        Me.tsMainStatus.TopToolStripPanel.SuspendLayout()
        Me.tsMainStatus.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.gcReceiptStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvReceiptStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwPosDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwSerial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwOption, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwServiceBy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsMainStatus
        '
        '
        'tsMainStatus.ContentPanel
        '
        Me.tsMainStatus.ContentPanel.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.tsMainStatus.ContentPanel, "tsMainStatus.ContentPanel")
        resources.ApplyResources(Me.tsMainStatus, "tsMainStatus")
        Me.tsMainStatus.Name = "tsMainStatus"
        '
        'tsMainStatus.TopToolStripPanel
        '
        Me.tsMainStatus.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblSelectedItems)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnAllInProgress)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnAllComplete)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblNA)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnNA)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblReject)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnReject)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnInQueue)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnCompleted)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnInProgress)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblInProgress)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblInQueue)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblCompleted)
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnClear)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lstReceipts)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label10)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cboAdmin)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnSearch)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label9)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtReceiptNo)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer2.Panel1.Controls.Add(Me.dtpReceiptto)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer2.Panel1.Controls.Add(Me.dtpReceiptFrom)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnPrev)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnNext)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        '
        'btnClear
        '
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'lstReceipts
        '
        resources.ApplyResources(Me.lstReceipts, "lstReceipts")
        Me.lstReceipts.FormattingEnabled = True
        Me.lstReceipts.Name = "lstReceipts"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'cboAdmin
        '
        resources.ApplyResources(Me.cboAdmin, "cboAdmin")
        Me.cboAdmin.FormattingEnabled = True
        Me.cboAdmin.Name = "cboAdmin"
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtReceiptNo
        '
        resources.ApplyResources(Me.txtReceiptNo, "txtReceiptNo")
        Me.txtReceiptNo.Name = "txtReceiptNo"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'dtpReceiptto
        '
        resources.ApplyResources(Me.dtpReceiptto, "dtpReceiptto")
        Me.dtpReceiptto.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpReceiptto.Name = "dtpReceiptto"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'dtpReceiptFrom
        '
        resources.ApplyResources(Me.dtpReceiptFrom, "dtpReceiptFrom")
        Me.dtpReceiptFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpReceiptFrom.Name = "dtpReceiptFrom"
        '
        'btnPrev
        '
        Me.btnPrev.BackColor = System.Drawing.Color.DarkBlue
        resources.ApplyResources(Me.btnPrev, "btnPrev")
        Me.btnPrev.ForeColor = System.Drawing.Color.White
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.UseVisualStyleBackColor = False
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.Color.DarkGreen
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.ForeColor = System.Drawing.Color.White
        Me.btnNext.Name = "btnNext"
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'SplitContainer3
        '
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.gcReceiptStatus)
        Me.SplitContainer3.Panel1.Controls.Add(Me.dgwPosDetail)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.rtRemark)
        Me.SplitContainer3.Panel2.Controls.Add(Me.dgwSerial)
        Me.SplitContainer3.Panel2.Controls.Add(Me.dgwOption)
        Me.SplitContainer3.Panel2.Controls.Add(Me.dgwServiceBy)
        '
        'gcReceiptStatus
        '
        resources.ApplyResources(Me.gcReceiptStatus, "gcReceiptStatus")
        Me.gcReceiptStatus.MainView = Me.gvReceiptStatus
        Me.gcReceiptStatus.Name = "gcReceiptStatus"
        Me.gcReceiptStatus.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvReceiptStatus})
        '
        'gvReceiptStatus
        '
        Me.gvReceiptStatus.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvReceiptStatus.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvReceiptStatus.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvReceiptStatus.GridControl = Me.gcReceiptStatus
        Me.gvReceiptStatus.IndicatorWidth = 35
        Me.gvReceiptStatus.Name = "gvReceiptStatus"
        Me.gvReceiptStatus.OptionsBehavior.Editable = False
        Me.gvReceiptStatus.OptionsBehavior.ReadOnly = True
        Me.gvReceiptStatus.OptionsCustomization.AllowFilter = False
        Me.gvReceiptStatus.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gvReceiptStatus.OptionsFilter.AllowFilterEditor = False
        Me.gvReceiptStatus.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.gvReceiptStatus.OptionsFilter.AllowMRUFilterList = False
        Me.gvReceiptStatus.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.gvReceiptStatus.OptionsFind.AllowFindPanel = False
        Me.gvReceiptStatus.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gvReceiptStatus.OptionsSelection.CheckBoxSelectorColumnWidth = 50
        Me.gvReceiptStatus.OptionsSelection.MultiSelect = True
        Me.gvReceiptStatus.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvReceiptStatus.OptionsView.ColumnAutoWidth = False
        Me.gvReceiptStatus.OptionsView.EnableAppearanceEvenRow = True
        Me.gvReceiptStatus.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvReceiptStatus.OptionsView.ShowGroupPanel = False
        '
        'dgwPosDetail
        '
        Me.dgwPosDetail.AllowUserToAddRows = False
        Me.dgwPosDetail.AllowUserToDeleteRows = False
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwPosDetail.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.dgwPosDetail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwPosDetail.DefaultCellStyle = DataGridViewCellStyle10
        resources.ApplyResources(Me.dgwPosDetail, "dgwPosDetail")
        Me.dgwPosDetail.Name = "dgwPosDetail"
        Me.dgwPosDetail.ReadOnly = True
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwPosDetail.RowHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.dgwPosDetail.RowHeadersVisible = False
        Me.dgwPosDetail.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'rtRemark
        '
        resources.ApplyResources(Me.rtRemark, "rtRemark")
        Me.rtRemark.Name = "rtRemark"
        '
        'dgwSerial
        '
        Me.dgwSerial.AllowUserToAddRows = False
        Me.dgwSerial.AllowUserToDeleteRows = False
        Me.dgwSerial.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwSerial, "dgwSerial")
        Me.dgwSerial.Name = "dgwSerial"
        Me.dgwSerial.RowHeadersVisible = False
        '
        'dgwOption
        '
        Me.dgwOption.AllowUserToAddRows = False
        Me.dgwOption.AllowUserToDeleteRows = False
        Me.dgwOption.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwOption.DefaultCellStyle = DataGridViewCellStyle12
        resources.ApplyResources(Me.dgwOption, "dgwOption")
        Me.dgwOption.Name = "dgwOption"
        Me.dgwOption.RowHeadersVisible = False
        '
        'dgwServiceBy
        '
        Me.dgwServiceBy.AllowUserToAddRows = False
        Me.dgwServiceBy.AllowUserToDeleteRows = False
        Me.dgwServiceBy.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwServiceBy, "dgwServiceBy")
        Me.dgwServiceBy.Name = "dgwServiceBy"
        Me.dgwServiceBy.RowHeadersVisible = False
        '
        'lblSelectedItems
        '
        resources.ApplyResources(Me.lblSelectedItems, "lblSelectedItems")
        Me.lblSelectedItems.Name = "lblSelectedItems"
        '
        'btnAllInProgress
        '
        Me.btnAllInProgress.BackColor = System.Drawing.Color.Olive
        resources.ApplyResources(Me.btnAllInProgress, "btnAllInProgress")
        Me.btnAllInProgress.ForeColor = System.Drawing.Color.White
        Me.btnAllInProgress.Name = "btnAllInProgress"
        Me.btnAllInProgress.UseVisualStyleBackColor = False
        '
        'btnAllComplete
        '
        Me.btnAllComplete.BackColor = System.Drawing.Color.Green
        resources.ApplyResources(Me.btnAllComplete, "btnAllComplete")
        Me.btnAllComplete.ForeColor = System.Drawing.Color.White
        Me.btnAllComplete.Name = "btnAllComplete"
        Me.btnAllComplete.UseVisualStyleBackColor = False
        '
        'lblNA
        '
        resources.ApplyResources(Me.lblNA, "lblNA")
        Me.lblNA.Name = "lblNA"
        '
        'btnNA
        '
        Me.btnNA.BackColor = System.Drawing.Color.DarkRed
        resources.ApplyResources(Me.btnNA, "btnNA")
        Me.btnNA.ForeColor = System.Drawing.Color.White
        Me.btnNA.Name = "btnNA"
        Me.btnNA.UseVisualStyleBackColor = False
        '
        'lblReject
        '
        resources.ApplyResources(Me.lblReject, "lblReject")
        Me.lblReject.Name = "lblReject"
        '
        'btnReject
        '
        Me.btnReject.BackColor = System.Drawing.Color.DarkRed
        resources.ApplyResources(Me.btnReject, "btnReject")
        Me.btnReject.ForeColor = System.Drawing.Color.White
        Me.btnReject.Name = "btnReject"
        Me.btnReject.UseVisualStyleBackColor = False
        '
        'btnInQueue
        '
        Me.btnInQueue.BackColor = System.Drawing.Color.DarkRed
        resources.ApplyResources(Me.btnInQueue, "btnInQueue")
        Me.btnInQueue.ForeColor = System.Drawing.Color.White
        Me.btnInQueue.Name = "btnInQueue"
        Me.btnInQueue.UseVisualStyleBackColor = False
        '
        'btnCompleted
        '
        Me.btnCompleted.BackColor = System.Drawing.Color.Green
        resources.ApplyResources(Me.btnCompleted, "btnCompleted")
        Me.btnCompleted.ForeColor = System.Drawing.Color.White
        Me.btnCompleted.Name = "btnCompleted"
        Me.btnCompleted.UseVisualStyleBackColor = False
        '
        'btnInProgress
        '
        Me.btnInProgress.BackColor = System.Drawing.Color.Olive
        resources.ApplyResources(Me.btnInProgress, "btnInProgress")
        Me.btnInProgress.ForeColor = System.Drawing.Color.White
        Me.btnInProgress.Name = "btnInProgress"
        Me.btnInProgress.UseVisualStyleBackColor = False
        '
        'lblInProgress
        '
        resources.ApplyResources(Me.lblInProgress, "lblInProgress")
        Me.lblInProgress.Name = "lblInProgress"
        '
        'lblInQueue
        '
        resources.ApplyResources(Me.lblInQueue, "lblInQueue")
        Me.lblInQueue.Name = "lblInQueue"
        '
        'lblCompleted
        '
        resources.ApplyResources(Me.lblCompleted, "lblCompleted")
        Me.lblCompleted.Name = "lblCompleted"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSetting, Me.tsClose, Me.tsLblReceiptNo, Me.tsLblListCategory, Me.tbLblNotification, Me.tsLblNotification})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsSetting
        '
        resources.ApplyResources(Me.tsSetting, "tsSetting")
        Me.tsSetting.Name = "tsSetting"
        '
        'tsClose
        '
        resources.ApplyResources(Me.tsClose, "tsClose")
        Me.tsClose.Name = "tsClose"
        '
        'tsLblReceiptNo
        '
        Me.tsLblReceiptNo.BackColor = System.Drawing.Color.Black
        Me.tsLblReceiptNo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsLblReceiptNo, "tsLblReceiptNo")
        Me.tsLblReceiptNo.ForeColor = System.Drawing.Color.Black
        Me.tsLblReceiptNo.Name = "tsLblReceiptNo"
        '
        'tsLblListCategory
        '
        Me.tsLblListCategory.BackColor = System.Drawing.Color.Black
        Me.tsLblListCategory.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsLblListCategory, "tsLblListCategory")
        Me.tsLblListCategory.ForeColor = System.Drawing.Color.Black
        Me.tsLblListCategory.Name = "tsLblListCategory"
        '
        'tbLblNotification
        '
        Me.tbLblNotification.Name = "tbLblNotification"
        resources.ApplyResources(Me.tbLblNotification, "tbLblNotification")
        '
        'tsLblNotification
        '
        resources.ApplyResources(Me.tsLblNotification, "tsLblNotification")
        Me.tsLblNotification.Name = "tsLblNotification"
        '
        'tmRefresh
        '
        Me.tmRefresh.Interval = 300000
        '
        'tPopulateItem
        '
        Me.tPopulateItem.Enabled = True
        '
        'frmReceiptStatus
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tsMainStatus)
        Me.KeyPreview = True
        Me.Name = "frmReceiptStatus"
        Me.TopMost = True
        Me.tsMainStatus.ContentPanel.ResumeLayout(False)
        Me.tsMainStatus.TopToolStripPanel.ResumeLayout(False)
        Me.tsMainStatus.TopToolStripPanel.PerformLayout()
        Me.tsMainStatus.ResumeLayout(False)
        Me.tsMainStatus.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.gcReceiptStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvReceiptStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwPosDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwSerial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwOption, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwServiceBy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tsMainStatus As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboAdmin As System.Windows.Forms.ComboBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtReceiptNo As System.Windows.Forms.TextBox
    Friend WithEvents lblInQueue As System.Windows.Forms.Label
    Friend WithEvents lblCompleted As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dtpReceiptto As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtpReceiptFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblInProgress As System.Windows.Forms.Label
    Friend WithEvents btnPrev As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Public WithEvents dgwPosDetail As System.Windows.Forms.DataGridView
    Public WithEvents rtRemark As System.Windows.Forms.RichTextBox
    Public WithEvents dgwSerial As System.Windows.Forms.DataGridView
    Public WithEvents dgwOption As System.Windows.Forms.DataGridView
    Public WithEvents dgwServiceBy As System.Windows.Forms.DataGridView
    Friend WithEvents btnNA As System.Windows.Forms.Button
    Friend WithEvents btnReject As System.Windows.Forms.Button
    Friend WithEvents btnInQueue As System.Windows.Forms.Button
    Friend WithEvents btnCompleted As System.Windows.Forms.Button
    Friend WithEvents btnInProgress As System.Windows.Forms.Button
    Public WithEvents tmRefresh As System.Windows.Forms.Timer
    Friend WithEvents lblNA As System.Windows.Forms.Label
    Friend WithEvents lblReject As System.Windows.Forms.Label
    Friend WithEvents tsLblReceiptNo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnAllComplete As System.Windows.Forms.Button
    Friend WithEvents lstReceipts As System.Windows.Forms.ListBox
    Friend WithEvents btnAllInProgress As System.Windows.Forms.Button
    Friend WithEvents tsLblListCategory As System.Windows.Forms.ToolStripLabel
    Public WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents tbLblNotification As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsLblNotification As System.Windows.Forms.ToolStripLabel
    Friend WithEvents gcReceiptStatus As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvReceiptStatus As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lblSelectedItems As System.Windows.Forms.Label
    Friend WithEvents tPopulateItem As System.Windows.Forms.Timer
End Class
