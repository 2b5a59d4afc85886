<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQkitchen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQkitchen))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.gcQHist = New DevExpress.XtraGrid.GridControl()
        Me.gvQHist = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.gcReceiptDtl = New DevExpress.XtraGrid.GridControl()
        Me.gvReceiptDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnSetting = New System.Windows.Forms.Button()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.grpSetting = New System.Windows.Forms.GroupBox()
        Me.btnHideReceipt = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.btnInsertQ = New System.Windows.Forms.Button()
        Me.btnClearDisplay = New System.Windows.Forms.Button()
        Me.btnViewReceipt = New System.Windows.Forms.Button()
        Me.btnServed = New System.Windows.Forms.Button()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.btnNextQ = New System.Windows.Forms.Button()
        Me.lblCounterNo = New System.Windows.Forms.Label()
        Me.btnCallQ = New System.Windows.Forms.Button()
        Me.dtpDateFrom = New System.Windows.Forms.DateTimePicker()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.tAutoRefresh = New System.Windows.Forms.Timer(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.gcQHist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvQHist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.gcReceiptDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvReceiptDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSetting.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.gcQHist)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnSetting)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnSelect)
        Me.SplitContainer1.Panel2.Controls.Add(Me.grpSetting)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cboType)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnNextQ)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblCounterNo)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnCallQ)
        Me.SplitContainer1.Panel2.Controls.Add(Me.dtpDateFrom)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnRefresh)
        Me.SplitContainer1.Size = New System.Drawing.Size(1194, 554)
        Me.SplitContainer1.SplitterDistance = 472
        Me.SplitContainer1.TabIndex = 100
        '
        'gcQHist
        '
        Me.gcQHist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcQHist.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.gcQHist.Location = New System.Drawing.Point(0, 0)
        Me.gcQHist.MainView = Me.gvQHist
        Me.gcQHist.Name = "gcQHist"
        Me.gcQHist.Size = New System.Drawing.Size(472, 554)
        Me.gcQHist.TabIndex = 98
        Me.gcQHist.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvQHist})
        '
        'gvQHist
        '
        Me.gvQHist.Appearance.Row.Font = New System.Drawing.Font("Tahoma", 15.75!)
        Me.gvQHist.Appearance.Row.Options.UseFont = True
        Me.gvQHist.GridControl = Me.gcQHist
        Me.gvQHist.Name = "gvQHist"
        Me.gvQHist.OptionsBehavior.Editable = False
        Me.gvQHist.OptionsBehavior.ReadOnly = True
        Me.gvQHist.OptionsView.ShowGroupPanel = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.gcReceiptDtl)
        Me.GroupBox1.Controls.Add(Me.btnServed)
        Me.GroupBox1.Location = New System.Drawing.Point(281, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(426, 537)
        Me.GroupBox1.TabIndex = 103
        Me.GroupBox1.TabStop = False
        '
        'gcReceiptDtl
        '
        Me.gcReceiptDtl.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.gcReceiptDtl.Location = New System.Drawing.Point(3, 242)
        Me.gcReceiptDtl.MainView = Me.gvReceiptDtl
        Me.gcReceiptDtl.Name = "gcReceiptDtl"
        Me.gcReceiptDtl.Size = New System.Drawing.Size(417, 292)
        Me.gcReceiptDtl.TabIndex = 99
        Me.gcReceiptDtl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvReceiptDtl})
        '
        'gvReceiptDtl
        '
        Me.gvReceiptDtl.Appearance.Row.Font = New System.Drawing.Font("Tahoma", 15.75!)
        Me.gvReceiptDtl.Appearance.Row.Options.UseFont = True
        Me.gvReceiptDtl.GridControl = Me.gcReceiptDtl
        Me.gvReceiptDtl.Name = "gvReceiptDtl"
        Me.gvReceiptDtl.OptionsBehavior.Editable = False
        Me.gvReceiptDtl.OptionsBehavior.ReadOnly = True
        Me.gvReceiptDtl.OptionsView.ShowGroupPanel = False
        '
        'btnSetting
        '
        Me.btnSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnSetting.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSetting.Location = New System.Drawing.Point(141, 310)
        Me.btnSetting.Name = "btnSetting"
        Me.btnSetting.Size = New System.Drawing.Size(134, 35)
        Me.btnSetting.TabIndex = 102
        Me.btnSetting.Text = "Setting"
        Me.btnSetting.UseVisualStyleBackColor = True
        '
        'btnSelect
        '
        Me.btnSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnSelect.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSelect.Location = New System.Drawing.Point(3, 310)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(130, 35)
        Me.btnSelect.TabIndex = 97
        Me.btnSelect.Text = "Select"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'grpSetting
        '
        Me.grpSetting.Controls.Add(Me.btnHideReceipt)
        Me.grpSetting.Controls.Add(Me.Button2)
        Me.grpSetting.Controls.Add(Me.Button3)
        Me.grpSetting.Controls.Add(Me.btnInsertQ)
        Me.grpSetting.Controls.Add(Me.btnClearDisplay)
        Me.grpSetting.Controls.Add(Me.btnViewReceipt)
        Me.grpSetting.Location = New System.Drawing.Point(3, 366)
        Me.grpSetting.Name = "grpSetting"
        Me.grpSetting.Size = New System.Drawing.Size(268, 192)
        Me.grpSetting.TabIndex = 101
        Me.grpSetting.TabStop = False
        Me.grpSetting.Text = "Setting"
        '
        'btnHideReceipt
        '
        Me.btnHideReceipt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnHideReceipt.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnHideReceipt.Location = New System.Drawing.Point(138, 60)
        Me.btnHideReceipt.Name = "btnHideReceipt"
        Me.btnHideReceipt.Size = New System.Drawing.Size(120, 40)
        Me.btnHideReceipt.TabIndex = 105
        Me.btnHideReceipt.Text = "Hide Receipt"
        Me.btnHideReceipt.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button2.Location = New System.Drawing.Point(138, 144)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(120, 40)
        Me.Button2.TabIndex = 103
        Me.Button2.Text = "Network test"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button3
        '
        Me.Button3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button3.Location = New System.Drawing.Point(138, 102)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(120, 40)
        Me.Button3.TabIndex = 104
        Me.Button3.Text = "Create DB struct"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'btnInsertQ
        '
        Me.btnInsertQ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnInsertQ.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnInsertQ.Location = New System.Drawing.Point(10, 144)
        Me.btnInsertQ.Name = "btnInsertQ"
        Me.btnInsertQ.Size = New System.Drawing.Size(120, 40)
        Me.btnInsertQ.TabIndex = 91
        Me.btnInsertQ.Text = "Insert Queue"
        Me.btnInsertQ.UseVisualStyleBackColor = True
        '
        'btnClearDisplay
        '
        Me.btnClearDisplay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnClearDisplay.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnClearDisplay.Location = New System.Drawing.Point(138, 19)
        Me.btnClearDisplay.Name = "btnClearDisplay"
        Me.btnClearDisplay.Size = New System.Drawing.Size(120, 40)
        Me.btnClearDisplay.TabIndex = 100
        Me.btnClearDisplay.Text = "Clear Display"
        Me.btnClearDisplay.UseVisualStyleBackColor = True
        '
        'btnViewReceipt
        '
        Me.btnViewReceipt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnViewReceipt.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnViewReceipt.Location = New System.Drawing.Point(10, 102)
        Me.btnViewReceipt.Name = "btnViewReceipt"
        Me.btnViewReceipt.Size = New System.Drawing.Size(120, 40)
        Me.btnViewReceipt.TabIndex = 94
        Me.btnViewReceipt.Text = "View Receipt"
        Me.btnViewReceipt.UseVisualStyleBackColor = True
        '
        'btnServed
        '
        Me.btnServed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnServed.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnServed.Location = New System.Drawing.Point(73, 59)
        Me.btnServed.Name = "btnServed"
        Me.btnServed.Size = New System.Drawing.Size(120, 40)
        Me.btnServed.TabIndex = 98
        Me.btnServed.Text = "Mark Served"
        Me.btnServed.UseVisualStyleBackColor = True
        '
        'cboType
        '
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!)
        Me.cboType.FormattingEnabled = True
        Me.cboType.Location = New System.Drawing.Point(3, 97)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(272, 33)
        Me.cboType.TabIndex = 96
        '
        'btnNextQ
        '
        Me.btnNextQ.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnNextQ.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNextQ.Location = New System.Drawing.Point(49, 254)
        Me.btnNextQ.Name = "btnNextQ"
        Me.btnNextQ.Size = New System.Drawing.Size(190, 50)
        Me.btnNextQ.TabIndex = 95
        Me.btnNextQ.Text = "Next"
        Me.btnNextQ.UseVisualStyleBackColor = True
        '
        'lblCounterNo
        '
        Me.lblCounterNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!)
        Me.lblCounterNo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCounterNo.Location = New System.Drawing.Point(9, 134)
        Me.lblCounterNo.Name = "lblCounterNo"
        Me.lblCounterNo.Size = New System.Drawing.Size(272, 31)
        Me.lblCounterNo.TabIndex = 93
        Me.lblCounterNo.Text = "Counter No"
        Me.lblCounterNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCallQ
        '
        Me.btnCallQ.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnCallQ.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCallQ.Location = New System.Drawing.Point(49, 168)
        Me.btnCallQ.Name = "btnCallQ"
        Me.btnCallQ.Size = New System.Drawing.Size(190, 80)
        Me.btnCallQ.TabIndex = 92
        Me.btnCallQ.Text = "Call"
        Me.btnCallQ.UseVisualStyleBackColor = True
        '
        'dtpDateFrom
        '
        Me.dtpDateFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!)
        Me.dtpDateFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateFrom.Location = New System.Drawing.Point(3, 12)
        Me.dtpDateFrom.Name = "dtpDateFrom"
        Me.dtpDateFrom.Size = New System.Drawing.Size(272, 31)
        Me.dtpDateFrom.TabIndex = 94
        '
        'btnRefresh
        '
        Me.btnRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnRefresh.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnRefresh.Location = New System.Drawing.Point(49, 48)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(190, 43)
        Me.btnRefresh.TabIndex = 90
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'tAutoRefresh
        '
        Me.tAutoRefresh.Interval = 1000
        '
        'frmQkitchen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1194, 554)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmQkitchen"
        Me.Text = "Queue Kitchen"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.gcQHist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvQHist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.gcReceiptDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvReceiptDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSetting.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents gcQHist As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvQHist As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents gcReceiptDtl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvReceiptDtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnSetting As System.Windows.Forms.Button
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents grpSetting As System.Windows.Forms.GroupBox
    Friend WithEvents btnHideReceipt As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents btnInsertQ As System.Windows.Forms.Button
    Friend WithEvents btnClearDisplay As System.Windows.Forms.Button
    Friend WithEvents btnViewReceipt As System.Windows.Forms.Button
    Friend WithEvents btnServed As System.Windows.Forms.Button
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents btnNextQ As System.Windows.Forms.Button
    Friend WithEvents lblCounterNo As System.Windows.Forms.Label
    Friend WithEvents btnCallQ As System.Windows.Forms.Button
    Friend WithEvents dtpDateFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents tAutoRefresh As System.Windows.Forms.Timer
End Class
