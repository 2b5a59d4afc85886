<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBankRecon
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBankRecon))
        Me.lblBank = New System.Windows.Forms.Label()
        Me.dtpBankStatement = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkShowUntick = New System.Windows.Forms.CheckBox()
        Me.chkShowCurrentTrans = New System.Windows.Forms.CheckBox()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtBankStatement = New System.Windows.Forms.TextBox()
        Me.txtSysBankClosing = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDifference = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.gcBankRecon = New DevExpress.XtraGrid.GridControl()
        Me.gvBankRecon = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboReportDay = New System.Windows.Forms.ComboBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.leAccCode = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripButton()
        Me.txtAccountBalance = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.gcBankRecon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvBankRecon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leAccCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblBank
        '
        Me.lblBank.AutoSize = True
        Me.lblBank.Location = New System.Drawing.Point(505, 118)
        Me.lblBank.Name = "lblBank"
        Me.lblBank.Size = New System.Drawing.Size(109, 13)
        Me.lblBank.TabIndex = 0
        Me.lblBank.Text = "Bank Statement Date"
        '
        'dtpBankStatement
        '
        Me.dtpBankStatement.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpBankStatement.Location = New System.Drawing.Point(618, 114)
        Me.dtpBankStatement.Name = "dtpBankStatement"
        Me.dtpBankStatement.Size = New System.Drawing.Size(200, 20)
        Me.dtpBankStatement.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(63, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Account"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(54, 87)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Date From"
        '
        'dtpFrom
        '
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFrom.Location = New System.Drawing.Point(116, 84)
        Me.dtpFrom.Name = "dtpFrom"
        Me.dtpFrom.Size = New System.Drawing.Size(200, 20)
        Me.dtpFrom.TabIndex = 5
        '
        'dtpTo
        '
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpTo.Location = New System.Drawing.Point(116, 110)
        Me.dtpTo.Name = "dtpTo"
        Me.dtpTo.Size = New System.Drawing.Size(200, 20)
        Me.dtpTo.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(90, 113)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "To"
        '
        'chkShowUntick
        '
        Me.chkShowUntick.AutoSize = True
        Me.chkShowUntick.Checked = True
        Me.chkShowUntick.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowUntick.Location = New System.Drawing.Point(116, 136)
        Me.chkShowUntick.Name = "chkShowUntick"
        Me.chkShowUntick.Size = New System.Drawing.Size(163, 17)
        Me.chkShowUntick.TabIndex = 8
        Me.chkShowUntick.Text = "Show Unticked Transactions"
        Me.chkShowUntick.UseVisualStyleBackColor = True
        Me.chkShowUntick.Visible = False
        '
        'chkShowCurrentTrans
        '
        Me.chkShowCurrentTrans.AutoSize = True
        Me.chkShowCurrentTrans.Location = New System.Drawing.Point(116, 159)
        Me.chkShowCurrentTrans.Name = "chkShowCurrentTrans"
        Me.chkShowCurrentTrans.Size = New System.Drawing.Size(189, 17)
        Me.chkShowCurrentTrans.TabIndex = 9
        Me.chkShowCurrentTrans.Text = "Show Current Recon Transactions"
        Me.chkShowCurrentTrans.UseVisualStyleBackColor = True
        Me.chkShowCurrentTrans.Visible = False
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(241, 182)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 31)
        Me.btnApply.TabIndex = 10
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(465, 39)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(148, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Bank Statement Bank Closing"
        '
        'txtBankStatement
        '
        Me.txtBankStatement.Location = New System.Drawing.Point(618, 36)
        Me.txtBankStatement.Name = "txtBankStatement"
        Me.txtBankStatement.Size = New System.Drawing.Size(118, 20)
        Me.txtBankStatement.TabIndex = 13
        '
        'txtSysBankClosing
        '
        Me.txtSysBankClosing.Location = New System.Drawing.Point(618, 62)
        Me.txtSysBankClosing.Name = "txtSysBankClosing"
        Me.txtSysBankClosing.ReadOnly = True
        Me.txtSysBankClosing.Size = New System.Drawing.Size(118, 20)
        Me.txtSysBankClosing.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(453, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(159, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "System Calculated Bank Closing"
        '
        'txtDifference
        '
        Me.txtDifference.Location = New System.Drawing.Point(618, 88)
        Me.txtDifference.Name = "txtDifference"
        Me.txtDifference.ReadOnly = True
        Me.txtDifference.Size = New System.Drawing.Size(118, 20)
        Me.txtDifference.TabIndex = 17
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(556, 91)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Difference"
        '
        'gcBankRecon
        '
        Me.gcBankRecon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcBankRecon.Location = New System.Drawing.Point(0, 0)
        Me.gcBankRecon.MainView = Me.gvBankRecon
        Me.gcBankRecon.Name = "gcBankRecon"
        Me.gcBankRecon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gcBankRecon.Size = New System.Drawing.Size(969, 283)
        Me.gcBankRecon.TabIndex = 18
        Me.gcBankRecon.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvBankRecon})
        '
        'gvBankRecon
        '
        Me.gvBankRecon.GridControl = Me.gcBankRecon
        Me.gvBankRecon.IndicatorWidth = 40
        Me.gvBankRecon.Name = "gvBankRecon"
        Me.gvBankRecon.OptionsFilter.UseNewCustomFilterDialog = True
        Me.gvBankRecon.OptionsPrint.PrintPreview = True
        Me.gvBankRecon.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvBankRecon.OptionsSelection.MultiSelect = True
        Me.gvBankRecon.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvBankRecon.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        Me.gvBankRecon.OptionsView.ShowFooter = True
        Me.gvBankRecon.OptionsView.ShowGroupPanel = False
        '
        'Label22
        '
        Me.Label22.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label22.Location = New System.Drawing.Point(12, 58)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(98, 16)
        Me.Label22.TabIndex = 211
        Me.Label22.Text = "Predefine"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboReportDay
        '
        Me.cboReportDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReportDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboReportDay.FormattingEnabled = True
        Me.cboReportDay.Items.AddRange(New Object() {"", "Today", "Yesterday", "This Week", "Last Week", "Last 2 Weeks", "This Month", "Last Month", "This Year", "Last Year", "Custom", "0 AM-1 AM", "1 AM-2 AM", "2 AM-3 AM", "3 AM-4 AM", "4 AM-5 AM", "5 AM-6 AM", "6 AM-7 AM", "7 AM-8 AM", "8 AM-9 AM", "9- AM10 AM", "10 AM-11 AM", "11 AM-12 PM", "1 PM-2 PM", "2 PM-3 PM", "3 PM-4 PM", "4 PM-5 PM", "5 PM-6 PM", "6 PM-7 PM", "7 PM-8 PM", "8 PM-9 PM", "9- PM10 PM", "10 PM-11 PM", "11 PM-12 AM"})
        Me.cboReportDay.Location = New System.Drawing.Point(116, 57)
        Me.cboReportDay.Name = "cboReportDay"
        Me.cboReportDay.Size = New System.Drawing.Size(200, 21)
        Me.cboReportDay.TabIndex = 210
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(661, 140)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 31)
        Me.btnSave.TabIndex = 212
        Me.btnSave.Text = "Save "
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'leAccCode
        '
        Me.leAccCode.Location = New System.Drawing.Point(116, 31)
        Me.leAccCode.Name = "leAccCode"
        Me.leAccCode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.leAccCode.Properties.NullText = ""
        Me.leAccCode.Properties.View = Me.GridLookUpEdit1View
        Me.leAccCode.Size = New System.Drawing.Size(200, 20)
        Me.leAccCode.TabIndex = 3
        '
        'GridLookUpEdit1View
        '
        Me.GridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridLookUpEdit1View.Name = "GridLookUpEdit1View"
        Me.GridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(969, 507)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(969, 546)
        Me.ToolStripContainer1.TabIndex = 213
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtAccountBalance)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblBank)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSave)
        Me.SplitContainer1.Panel1.Controls.Add(Me.leAccCode)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label22)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpBankStatement)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboReportDay)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtDifference)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label7)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpFrom)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtSysBankClosing)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpTo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtBankStatement)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkShowUntick)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkShowCurrentTrans)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnApply)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gcBankRecon)
        Me.SplitContainer1.Size = New System.Drawing.Size(969, 507)
        Me.SplitContainer1.SplitterDistance = 220
        Me.SplitContainer1.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnPrint})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(80, 39)
        Me.ToolStrip1.TabIndex = 0
        '
        'tsBtnPrint
        '
        Me.tsBtnPrint.Image = CType(resources.GetObject("tsBtnPrint.Image"), System.Drawing.Image)
        Me.tsBtnPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnPrint.Name = "tsBtnPrint"
        Me.tsBtnPrint.Size = New System.Drawing.Size(68, 36)
        Me.tsBtnPrint.Text = "Print"
        '
        'txtAccountBalance
        '
        Me.txtAccountBalance.Location = New System.Drawing.Point(618, 10)
        Me.txtAccountBalance.Name = "txtAccountBalance"
        Me.txtAccountBalance.ReadOnly = True
        Me.txtAccountBalance.Size = New System.Drawing.Size(118, 20)
        Me.txtAccountBalance.TabIndex = 214
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(523, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 13)
        Me.Label4.TabIndex = 213
        Me.Label4.Text = "Account Balance"
        '
        'frmBankRecon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(969, 546)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmBankRecon"
        Me.Text = "Bank Reconcile"
        CType(Me.gcBankRecon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvBankRecon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leAccCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblBank As System.Windows.Forms.Label
    Friend WithEvents dtpBankStatement As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkShowUntick As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowCurrentTrans As System.Windows.Forms.CheckBox
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtBankStatement As System.Windows.Forms.TextBox
    Friend WithEvents txtSysBankClosing As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDifference As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents gcBankRecon As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvBankRecon As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboReportDay As System.Windows.Forms.ComboBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents leAccCode As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtAccountBalance As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
