<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemSerialList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItemSerialList))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.btnViewSerialHist = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboSerialCtrlItem = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtSerialFilter2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSerialFilter = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboBatches = New System.Windows.Forms.ComboBox()
        Me.btnFilter = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.btnActivate = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.lblImei = New System.Windows.Forms.Label()
        Me.txtIMEI = New System.Windows.Forms.TextBox()
        Me.dtpActiveDate = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpSerialCustomExpiry = New System.Windows.Forms.DateTimePicker()
        Me.lblSerial_custom_expiry = New System.Windows.Forms.Label()
        Me.dtpSerialMfgExpiry = New System.Windows.Forms.DateTimePicker()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnDeactivate = New System.Windows.Forms.Button()
        Me.lblSerial_mfg_expiry = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSerial = New System.Windows.Forms.TextBox()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.dgwSerialList = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.BarcodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintBarcodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwSerialList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnViewSerialHist)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnActivate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnExport)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblImei)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtIMEI)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpActiveDate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpSerialCustomExpiry)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblSerial_custom_expiry)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpSerialMfgExpiry)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnUpdate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnDeactivate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblSerial_mfg_expiry)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtRemark)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtSerial)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GridControl1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgwSerialList)
        '
        'btnViewSerialHist
        '
        resources.ApplyResources(Me.btnViewSerialHist, "btnViewSerialHist")
        Me.btnViewSerialHist.Name = "btnViewSerialHist"
        Me.btnViewSerialHist.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.cboSerialCtrlItem)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtSerialFilter2)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtSerialFilter)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cboBatches)
        Me.GroupBox1.Controls.Add(Me.btnFilter)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cboStatus)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'cboSerialCtrlItem
        '
        Me.cboSerialCtrlItem.FormattingEnabled = True
        resources.ApplyResources(Me.cboSerialCtrlItem, "cboSerialCtrlItem")
        Me.cboSerialCtrlItem.Name = "cboSerialCtrlItem"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtSerialFilter2
        '
        resources.ApplyResources(Me.txtSerialFilter2, "txtSerialFilter2")
        Me.txtSerialFilter2.Name = "txtSerialFilter2"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtSerialFilter
        '
        resources.ApplyResources(Me.txtSerialFilter, "txtSerialFilter")
        Me.txtSerialFilter.Name = "txtSerialFilter"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cboBatches
        '
        Me.cboBatches.FormattingEnabled = True
        resources.ApplyResources(Me.cboBatches, "cboBatches")
        Me.cboBatches.Name = "cboBatches"
        '
        'btnFilter
        '
        resources.ApplyResources(Me.btnFilter, "btnFilter")
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cboStatus
        '
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.Items.AddRange(New Object() {resources.GetString("cboStatus.Items"), resources.GetString("cboStatus.Items1"), resources.GetString("cboStatus.Items2"), resources.GetString("cboStatus.Items3"), resources.GetString("cboStatus.Items4")})
        resources.ApplyResources(Me.cboStatus, "cboStatus")
        Me.cboStatus.Name = "cboStatus"
        '
        'btnActivate
        '
        resources.ApplyResources(Me.btnActivate, "btnActivate")
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Name = "btnExport"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'lblImei
        '
        resources.ApplyResources(Me.lblImei, "lblImei")
        Me.lblImei.Name = "lblImei"
        '
        'txtIMEI
        '
        resources.ApplyResources(Me.txtIMEI, "txtIMEI")
        Me.txtIMEI.Name = "txtIMEI"
        '
        'dtpActiveDate
        '
        resources.ApplyResources(Me.dtpActiveDate, "dtpActiveDate")
        Me.dtpActiveDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpActiveDate.Name = "dtpActiveDate"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'dtpSerialCustomExpiry
        '
        resources.ApplyResources(Me.dtpSerialCustomExpiry, "dtpSerialCustomExpiry")
        Me.dtpSerialCustomExpiry.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpSerialCustomExpiry.Name = "dtpSerialCustomExpiry"
        '
        'lblSerial_custom_expiry
        '
        resources.ApplyResources(Me.lblSerial_custom_expiry, "lblSerial_custom_expiry")
        Me.lblSerial_custom_expiry.Name = "lblSerial_custom_expiry"
        '
        'dtpSerialMfgExpiry
        '
        resources.ApplyResources(Me.dtpSerialMfgExpiry, "dtpSerialMfgExpiry")
        Me.dtpSerialMfgExpiry.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpSerialMfgExpiry.Name = "dtpSerialMfgExpiry"
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnDeactivate
        '
        resources.ApplyResources(Me.btnDeactivate, "btnDeactivate")
        Me.btnDeactivate.Name = "btnDeactivate"
        Me.btnDeactivate.UseVisualStyleBackColor = True
        '
        'lblSerial_mfg_expiry
        '
        resources.ApplyResources(Me.lblSerial_mfg_expiry, "lblSerial_mfg_expiry")
        Me.lblSerial_mfg_expiry.Name = "lblSerial_mfg_expiry"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtRemark
        '
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtSerial
        '
        resources.ApplyResources(Me.txtSerial, "txtSerial")
        Me.txtSerial.Name = "txtSerial"
        '
        'GridControl1
        '
        resources.ApplyResources(Me.GridControl1, "GridControl1")
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Appearance.EvenRow.BackColor = CType(resources.GetObject("GridView1.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.GridView1.Appearance.EvenRow.Options.UseBackColor = True
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.IndicatorWidth = 50
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsSelection.CheckBoxSelectorColumnWidth = 60
        Me.GridView1.OptionsSelection.MultiSelect = True
        Me.GridView1.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.GridView1.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.GridView1.OptionsView.ColumnAutoWidth = False
        Me.GridView1.OptionsView.EnableAppearanceEvenRow = True
        Me.GridView1.OptionsView.ShowFooter = True
        '
        'dgwSerialList
        '
        Me.dgwSerialList.AllowUserToAddRows = False
        Me.dgwSerialList.AllowUserToDeleteRows = False
        Me.dgwSerialList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwSerialList, "dgwSerialList")
        Me.dgwSerialList.Name = "dgwSerialList"
        Me.dgwSerialList.RowHeadersVisible = False
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BarcodeToolStripMenuItem, Me.tsBtnClose})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'BarcodeToolStripMenuItem
        '
        Me.BarcodeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintBarcodeToolStripMenuItem})
        Me.BarcodeToolStripMenuItem.Name = "BarcodeToolStripMenuItem"
        resources.ApplyResources(Me.BarcodeToolStripMenuItem, "BarcodeToolStripMenuItem")
        '
        'PrintBarcodeToolStripMenuItem
        '
        Me.PrintBarcodeToolStripMenuItem.Name = "PrintBarcodeToolStripMenuItem"
        resources.ApplyResources(Me.PrintBarcodeToolStripMenuItem, "PrintBarcodeToolStripMenuItem")
        '
        'tsBtnClose
        '
        resources.ApplyResources(Me.tsBtnClose, "tsBtnClose")
        Me.tsBtnClose.Name = "tsBtnClose"
        '
        'frmItemSerialList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmItemSerialList"
        Me.TopMost = True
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
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwSerialList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgwSerialList As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents dtpActiveDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpSerialCustomExpiry As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblSerial_custom_expiry As System.Windows.Forms.Label
    Friend WithEvents dtpSerialMfgExpiry As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnDeactivate As System.Windows.Forms.Button
    Friend WithEvents lblSerial_mfg_expiry As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRemark As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSerial As System.Windows.Forms.TextBox
    Friend WithEvents lblImei As System.Windows.Forms.Label
    Friend WithEvents txtIMEI As System.Windows.Forms.TextBox
    Friend WithEvents btnFilter As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboBatches As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnActivate As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSerialFilter As System.Windows.Forms.TextBox
    Friend WithEvents btnViewSerialHist As System.Windows.Forms.Button
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSerialFilter2 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboSerialCtrlItem As System.Windows.Forms.ComboBox
    Friend WithEvents BarcodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintBarcodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
