<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReceiptBulk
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReceiptBulk))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tsReceipt = New System.Windows.Forms.ToolStripContainer()
        Me.scReceipt = New System.Windows.Forms.SplitContainer()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnBulkPay = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboReportDay = New System.Windows.Forms.ComboBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.dtpReceiptto = New System.Windows.Forms.DateTimePicker()
        Me.dtpReceiptFrom = New System.Windows.Forms.DateTimePicker()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.scReceiptDtl = New System.Windows.Forms.SplitContainer()
        Me.btnShowDetail = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtTtlCoupon = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtpaidhistory = New System.Windows.Forms.TextBox()
        Me.txtSrvcAmt = New System.Windows.Forms.TextBox()
        Me.txtSrvc = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblGrandTotal = New System.Windows.Forms.Label()
        Me.txtBeforeTax = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtTaxAmt = New System.Windows.Forms.TextBox()
        Me.lblTendered = New System.Windows.Forms.Label()
        Me.txtTax = New System.Windows.Forms.TextBox()
        Me.lblchange = New System.Windows.Forms.Label()
        Me.lblGST = New System.Windows.Forms.Label()
        Me.txtGrandTotal = New System.Windows.Forms.TextBox()
        Me.txtChange = New System.Windows.Forms.TextBox()
        Me.txtRoundUp = New System.Windows.Forms.TextBox()
        Me.txtTendered = New System.Windows.Forms.TextBox()
        Me.txtExtraDisc = New System.Windows.Forms.TextBox()
        Me.dgwPosDetail = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.SaveFileDlg = New System.Windows.Forms.SaveFileDialog()
        Me.gcReceipt = New DevExpress.XtraGrid.GridControl()
        Me.gvReceipt = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tPopulateReceipt = New System.Windows.Forms.Timer(Me.components)
        Me.tsReceipt.ContentPanel.SuspendLayout()
        Me.tsReceipt.TopToolStripPanel.SuspendLayout()
        Me.tsReceipt.SuspendLayout()
        CType(Me.scReceipt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scReceipt.Panel1.SuspendLayout()
        Me.scReceipt.Panel2.SuspendLayout()
        Me.scReceipt.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.scReceiptDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scReceiptDtl.Panel1.SuspendLayout()
        Me.scReceiptDtl.Panel2.SuspendLayout()
        Me.scReceiptDtl.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgwPosDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcReceipt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvReceipt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsReceipt
        '
        '
        'tsReceipt.ContentPanel
        '
        Me.tsReceipt.ContentPanel.Controls.Add(Me.scReceipt)
        resources.ApplyResources(Me.tsReceipt.ContentPanel, "tsReceipt.ContentPanel")
        resources.ApplyResources(Me.tsReceipt, "tsReceipt")
        Me.tsReceipt.Name = "tsReceipt"
        '
        'tsReceipt.TopToolStripPanel
        '
        Me.tsReceipt.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'scReceipt
        '
        resources.ApplyResources(Me.scReceipt, "scReceipt")
        Me.scReceipt.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scReceipt.Name = "scReceipt"
        '
        'scReceipt.Panel1
        '
        Me.scReceipt.Panel1.Controls.Add(Me.GroupBox1)
        '
        'scReceipt.Panel2
        '
        Me.scReceipt.Panel2.Controls.Add(Me.scReceiptDtl)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnBulkPay)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.cboReportDay)
        Me.GroupBox1.Controls.Add(Me.btnCancel)
        Me.GroupBox1.Controls.Add(Me.btnReset)
        Me.GroupBox1.Controls.Add(Me.dtpReceiptto)
        Me.GroupBox1.Controls.Add(Me.dtpReceiptFrom)
        Me.GroupBox1.Controls.Add(Me.btnSearch)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'btnBulkPay
        '
        resources.ApplyResources(Me.btnBulkPay, "btnBulkPay")
        Me.btnBulkPay.Name = "btnBulkPay"
        Me.btnBulkPay.UseVisualStyleBackColor = True
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'cboReportDay
        '
        Me.cboReportDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboReportDay, "cboReportDay")
        Me.cboReportDay.FormattingEnabled = True
        Me.cboReportDay.Items.AddRange(New Object() {resources.GetString("cboReportDay.Items"), resources.GetString("cboReportDay.Items1"), resources.GetString("cboReportDay.Items2"), resources.GetString("cboReportDay.Items3"), resources.GetString("cboReportDay.Items4"), resources.GetString("cboReportDay.Items5"), resources.GetString("cboReportDay.Items6"), resources.GetString("cboReportDay.Items7"), resources.GetString("cboReportDay.Items8"), resources.GetString("cboReportDay.Items9"), resources.GetString("cboReportDay.Items10"), resources.GetString("cboReportDay.Items11"), resources.GetString("cboReportDay.Items12"), resources.GetString("cboReportDay.Items13"), resources.GetString("cboReportDay.Items14"), resources.GetString("cboReportDay.Items15"), resources.GetString("cboReportDay.Items16"), resources.GetString("cboReportDay.Items17"), resources.GetString("cboReportDay.Items18"), resources.GetString("cboReportDay.Items19"), resources.GetString("cboReportDay.Items20"), resources.GetString("cboReportDay.Items21"), resources.GetString("cboReportDay.Items22"), resources.GetString("cboReportDay.Items23"), resources.GetString("cboReportDay.Items24"), resources.GetString("cboReportDay.Items25"), resources.GetString("cboReportDay.Items26"), resources.GetString("cboReportDay.Items27")})
        Me.cboReportDay.Name = "cboReportDay"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Image = My.Resources.Resources.Stop2
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'dtpReceiptto
        '
        resources.ApplyResources(Me.dtpReceiptto, "dtpReceiptto")
        Me.dtpReceiptto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptto.Name = "dtpReceiptto"
        '
        'dtpReceiptFrom
        '
        resources.ApplyResources(Me.dtpReceiptFrom, "dtpReceiptFrom")
        Me.dtpReceiptFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptFrom.Name = "dtpReceiptFrom"
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'scReceiptDtl
        '
        resources.ApplyResources(Me.scReceiptDtl, "scReceiptDtl")
        Me.scReceiptDtl.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.scReceiptDtl.Name = "scReceiptDtl"
        '
        'scReceiptDtl.Panel1
        '
        Me.scReceiptDtl.Panel1.Controls.Add(Me.gcReceipt)
        '
        'scReceiptDtl.Panel2
        '
        Me.scReceiptDtl.Panel2.Controls.Add(Me.btnShowDetail)
        Me.scReceiptDtl.Panel2.Controls.Add(Me.GroupBox2)
        Me.scReceiptDtl.Panel2.Controls.Add(Me.dgwPosDetail)
        '
        'btnShowDetail
        '
        Me.btnShowDetail.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btnShowDetail, "btnShowDetail")
        Me.btnShowDetail.Name = "btnShowDetail"
        Me.btnShowDetail.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label28)
        Me.GroupBox2.Controls.Add(Me.txtTtlCoupon)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.txtpaidhistory)
        Me.GroupBox2.Controls.Add(Me.txtSrvcAmt)
        Me.GroupBox2.Controls.Add(Me.txtSrvc)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.lblGrandTotal)
        Me.GroupBox2.Controls.Add(Me.txtBeforeTax)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtTaxAmt)
        Me.GroupBox2.Controls.Add(Me.lblTendered)
        Me.GroupBox2.Controls.Add(Me.txtTax)
        Me.GroupBox2.Controls.Add(Me.lblchange)
        Me.GroupBox2.Controls.Add(Me.lblGST)
        Me.GroupBox2.Controls.Add(Me.txtGrandTotal)
        Me.GroupBox2.Controls.Add(Me.txtChange)
        Me.GroupBox2.Controls.Add(Me.txtRoundUp)
        Me.GroupBox2.Controls.Add(Me.txtTendered)
        Me.GroupBox2.Controls.Add(Me.txtExtraDisc)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'txtTtlCoupon
        '
        resources.ApplyResources(Me.txtTtlCoupon, "txtTtlCoupon")
        Me.txtTtlCoupon.Name = "txtTtlCoupon"
        Me.txtTtlCoupon.ReadOnly = True
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'txtpaidhistory
        '
        resources.ApplyResources(Me.txtpaidhistory, "txtpaidhistory")
        Me.txtpaidhistory.Name = "txtpaidhistory"
        Me.txtpaidhistory.ReadOnly = True
        '
        'txtSrvcAmt
        '
        resources.ApplyResources(Me.txtSrvcAmt, "txtSrvcAmt")
        Me.txtSrvcAmt.Name = "txtSrvcAmt"
        Me.txtSrvcAmt.ReadOnly = True
        '
        'txtSrvc
        '
        resources.ApplyResources(Me.txtSrvc, "txtSrvc")
        Me.txtSrvc.Name = "txtSrvc"
        Me.txtSrvc.ReadOnly = True
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'lblGrandTotal
        '
        resources.ApplyResources(Me.lblGrandTotal, "lblGrandTotal")
        Me.lblGrandTotal.Name = "lblGrandTotal"
        '
        'txtBeforeTax
        '
        resources.ApplyResources(Me.txtBeforeTax, "txtBeforeTax")
        Me.txtBeforeTax.Name = "txtBeforeTax"
        Me.txtBeforeTax.ReadOnly = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtTaxAmt
        '
        resources.ApplyResources(Me.txtTaxAmt, "txtTaxAmt")
        Me.txtTaxAmt.Name = "txtTaxAmt"
        Me.txtTaxAmt.ReadOnly = True
        '
        'lblTendered
        '
        resources.ApplyResources(Me.lblTendered, "lblTendered")
        Me.lblTendered.Name = "lblTendered"
        '
        'txtTax
        '
        resources.ApplyResources(Me.txtTax, "txtTax")
        Me.txtTax.Name = "txtTax"
        Me.txtTax.ReadOnly = True
        '
        'lblchange
        '
        resources.ApplyResources(Me.lblchange, "lblchange")
        Me.lblchange.Name = "lblchange"
        '
        'lblGST
        '
        resources.ApplyResources(Me.lblGST, "lblGST")
        Me.lblGST.Name = "lblGST"
        '
        'txtGrandTotal
        '
        resources.ApplyResources(Me.txtGrandTotal, "txtGrandTotal")
        Me.txtGrandTotal.Name = "txtGrandTotal"
        Me.txtGrandTotal.ReadOnly = True
        '
        'txtChange
        '
        resources.ApplyResources(Me.txtChange, "txtChange")
        Me.txtChange.Name = "txtChange"
        Me.txtChange.ReadOnly = True
        '
        'txtRoundUp
        '
        resources.ApplyResources(Me.txtRoundUp, "txtRoundUp")
        Me.txtRoundUp.Name = "txtRoundUp"
        Me.txtRoundUp.ReadOnly = True
        '
        'txtTendered
        '
        resources.ApplyResources(Me.txtTendered, "txtTendered")
        Me.txtTendered.Name = "txtTendered"
        Me.txtTendered.ReadOnly = True
        '
        'txtExtraDisc
        '
        resources.ApplyResources(Me.txtExtraDisc, "txtExtraDisc")
        Me.txtExtraDisc.Name = "txtExtraDisc"
        Me.txtExtraDisc.ReadOnly = True
        '
        'dgwPosDetail
        '
        Me.dgwPosDetail.AllowUserToAddRows = False
        Me.dgwPosDetail.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwPosDetail.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgwPosDetail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwPosDetail.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.dgwPosDetail, "dgwPosDetail")
        Me.dgwPosDetail.Name = "dgwPosDetail"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwPosDetail.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'gcReceipt
        '
        resources.ApplyResources(Me.gcReceipt, "gcReceipt")
        Me.gcReceipt.MainView = Me.gvReceipt
        Me.gcReceipt.Name = "gcReceipt"
        Me.gcReceipt.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvReceipt})
        '
        'gvReceipt
        '
        Me.gvReceipt.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvReceipt.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvReceipt.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvReceipt.GridControl = Me.gcReceipt
        Me.gvReceipt.IndicatorWidth = 30
        Me.gvReceipt.Name = "gvReceipt"
        Me.gvReceipt.OptionsBehavior.Editable = False
        Me.gvReceipt.OptionsFind.AlwaysVisible = True
        Me.gvReceipt.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvReceipt.OptionsSelection.MultiSelect = True
        Me.gvReceipt.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvReceipt.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvReceipt.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvReceipt.OptionsView.ColumnAutoWidth = False
        Me.gvReceipt.OptionsView.EnableAppearanceEvenRow = True
        Me.gvReceipt.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        Me.gvReceipt.OptionsView.ShowFooter = True
        Me.gvReceipt.OptionsView.ShowGroupPanel = False
        '
        'tPopulateReceipt
        '
        Me.tPopulateReceipt.Interval = 500
        '
        'frmReceiptBulk
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tsReceipt)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReceiptBulk"
        Me.TopMost = True
        Me.tsReceipt.ContentPanel.ResumeLayout(False)
        Me.tsReceipt.TopToolStripPanel.ResumeLayout(False)
        Me.tsReceipt.TopToolStripPanel.PerformLayout()
        Me.tsReceipt.ResumeLayout(False)
        Me.tsReceipt.PerformLayout()
        Me.scReceipt.Panel1.ResumeLayout(False)
        Me.scReceipt.Panel2.ResumeLayout(False)
        CType(Me.scReceipt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scReceipt.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.scReceiptDtl.Panel1.ResumeLayout(False)
        Me.scReceiptDtl.Panel2.ResumeLayout(False)
        CType(Me.scReceiptDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scReceiptDtl.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.dgwPosDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcReceipt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvReceipt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SaveFileDlg As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tsReceipt As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents scReceipt As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboReportDay As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents dtpReceiptto As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpReceiptFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents scReceiptDtl As System.Windows.Forms.SplitContainer
    Friend WithEvents dgwPosDetail As System.Windows.Forms.DataGridView
    Friend WithEvents btnBulkPay As System.Windows.Forms.Button
    Friend WithEvents btnShowDetail As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtTtlCoupon As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtpaidhistory As System.Windows.Forms.TextBox
    Friend WithEvents txtSrvcAmt As System.Windows.Forms.TextBox
    Friend WithEvents txtSrvc As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblGrandTotal As System.Windows.Forms.Label
    Friend WithEvents txtBeforeTax As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtTaxAmt As System.Windows.Forms.TextBox
    Friend WithEvents lblTendered As System.Windows.Forms.Label
    Friend WithEvents txtTax As System.Windows.Forms.TextBox
    Friend WithEvents lblchange As System.Windows.Forms.Label
    Friend WithEvents lblGST As System.Windows.Forms.Label
    Friend WithEvents txtGrandTotal As System.Windows.Forms.TextBox
    Friend WithEvents txtChange As System.Windows.Forms.TextBox
    Friend WithEvents txtRoundUp As System.Windows.Forms.TextBox
    Friend WithEvents txtTendered As System.Windows.Forms.TextBox
    Friend WithEvents txtExtraDisc As System.Windows.Forms.TextBox
    Friend WithEvents gcReceipt As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvReceipt As DevExpress.XtraGrid.Views.Grid.GridView
    Public WithEvents tPopulateReceipt As System.Windows.Forms.Timer
End Class
