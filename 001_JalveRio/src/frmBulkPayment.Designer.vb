<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBulkPayment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBulkPayment))
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Me.gvPOSDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcPOSList = New DevExpress.XtraGrid.GridControl()
        Me.gvPOSList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.dgwPosDetail = New System.Windows.Forms.DataGridView()
        Me.txtTaxView = New System.Windows.Forms.TextBox()
        Me.txtChange = New System.Windows.Forms.TextBox()
        Me.txtSrvcAmt = New System.Windows.Forms.TextBox()
        Me.txtSrvc = New System.Windows.Forms.TextBox()
        Me.lblSrvc = New System.Windows.Forms.Label()
        Me.txtBeforeTax = New System.Windows.Forms.TextBox()
        Me.lblB4Tax = New System.Windows.Forms.Label()
        Me.lblRoundUp = New System.Windows.Forms.Label()
        Me.lblTendered = New System.Windows.Forms.Label()
        Me.lblchange = New System.Windows.Forms.Label()
        Me.txtGrandTotal = New System.Windows.Forms.TextBox()
        Me.txtTax = New System.Windows.Forms.TextBox()
        Me.txtRoundUp = New System.Windows.Forms.TextBox()
        Me.lblGST = New System.Windows.Forms.Label()
        Me.txtTendered = New System.Windows.Forms.TextBox()
        Me.lblGrandTotal = New System.Windows.Forms.Label()
        Me.btmD50 = New System.Windows.Forms.Button()
        Me.btmD20 = New System.Windows.Forms.Button()
        Me.btmD10 = New System.Windows.Forms.Button()
        Me.btmD5 = New System.Windows.Forms.Button()
        Me.btmD1 = New System.Windows.Forms.Button()
        Me.txtClearTendered = New System.Windows.Forms.Button()
        Me.btnExact = New System.Windows.Forms.Button()
        Me.btnCash = New System.Windows.Forms.Button()
        Me.btnOther = New System.Windows.Forms.Button()
        Me.cboOtherPayment = New System.Windows.Forms.ComboBox()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.cboOtherPayment2 = New System.Windows.Forms.ComboBox()
        CType(Me.gvPOSDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcPOSList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPOSList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwPosDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gvPOSDtl
        '
        Me.gvPOSDtl.Appearance.HeaderPanel.Font = CType(resources.GetObject("gvPOSDtl.Appearance.HeaderPanel.Font"), System.Drawing.Font)
        Me.gvPOSDtl.Appearance.HeaderPanel.Options.UseFont = True
        Me.gvPOSDtl.Appearance.Row.Font = CType(resources.GetObject("gvPOSDtl.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvPOSDtl.Appearance.Row.Options.UseFont = True
        Me.gvPOSDtl.GridControl = Me.gcPOSList
        Me.gvPOSDtl.Name = "gvPOSDtl"
        Me.gvPOSDtl.OptionsBehavior.Editable = False
        Me.gvPOSDtl.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvPOSDtl.OptionsView.ShowGroupPanel = False
        '
        'gcPOSList
        '
        resources.ApplyResources(Me.gcPOSList, "gcPOSList")
        GridLevelNode1.LevelTemplate = Me.gvPOSDtl
        GridLevelNode1.RelationName = "POSDtl"
        Me.gcPOSList.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.gcPOSList.MainView = Me.gvPOSList
        Me.gcPOSList.Name = "gcPOSList"
        Me.gcPOSList.ShowOnlyPredefinedDetails = True
        Me.gcPOSList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPOSList, Me.gvPOSDtl})
        '
        'gvPOSList
        '
        Me.gvPOSList.Appearance.HeaderPanel.Font = CType(resources.GetObject("gvPOSList.Appearance.HeaderPanel.Font"), System.Drawing.Font)
        Me.gvPOSList.Appearance.HeaderPanel.Options.UseFont = True
        Me.gvPOSList.Appearance.Row.Font = CType(resources.GetObject("gvPOSList.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvPOSList.Appearance.Row.Options.UseFont = True
        Me.gvPOSList.GridControl = Me.gcPOSList
        Me.gvPOSList.Name = "gvPOSList"
        Me.gvPOSList.OptionsBehavior.Editable = False
        Me.gvPOSList.OptionsBehavior.[ReadOnly] = True
        Me.gvPOSList.OptionsDetail.ShowDetailTabs = False
        Me.gvPOSList.OptionsFilter.UseNewCustomFilterDialog = True
        Me.gvPOSList.OptionsPrint.EnableAppearanceEvenRow = True
        Me.gvPOSList.OptionsPrint.EnableAppearanceOddRow = True
        Me.gvPOSList.OptionsPrint.PrintDetails = True
        Me.gvPOSList.OptionsView.ColumnAutoWidth = False
        Me.gvPOSList.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.SmartTag
        Me.gvPOSList.OptionsView.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        Me.gvPOSList.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvPOSList.OptionsView.ShowFooter = True
        Me.gvPOSList.OptionsView.ShowGroupPanel = False
        '
        'dgwPosDetail
        '
        Me.dgwPosDetail.AllowUserToAddRows = False
        Me.dgwPosDetail.AllowUserToDeleteRows = False
        Me.dgwPosDetail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwPosDetail, "dgwPosDetail")
        Me.dgwPosDetail.Name = "dgwPosDetail"
        Me.dgwPosDetail.ReadOnly = True
        Me.dgwPosDetail.RowHeadersVisible = False
        '
        'txtTaxView
        '
        resources.ApplyResources(Me.txtTaxView, "txtTaxView")
        Me.txtTaxView.Name = "txtTaxView"
        Me.txtTaxView.ReadOnly = True
        '
        'txtChange
        '
        Me.txtChange.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.txtChange, "txtChange")
        Me.txtChange.Name = "txtChange"
        Me.txtChange.ReadOnly = True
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
        '
        'lblSrvc
        '
        resources.ApplyResources(Me.lblSrvc, "lblSrvc")
        Me.lblSrvc.Name = "lblSrvc"
        '
        'txtBeforeTax
        '
        resources.ApplyResources(Me.txtBeforeTax, "txtBeforeTax")
        Me.txtBeforeTax.Name = "txtBeforeTax"
        Me.txtBeforeTax.ReadOnly = True
        '
        'lblB4Tax
        '
        resources.ApplyResources(Me.lblB4Tax, "lblB4Tax")
        Me.lblB4Tax.Name = "lblB4Tax"
        '
        'lblRoundUp
        '
        resources.ApplyResources(Me.lblRoundUp, "lblRoundUp")
        Me.lblRoundUp.Name = "lblRoundUp"
        '
        'lblTendered
        '
        resources.ApplyResources(Me.lblTendered, "lblTendered")
        Me.lblTendered.Name = "lblTendered"
        '
        'lblchange
        '
        resources.ApplyResources(Me.lblchange, "lblchange")
        Me.lblchange.Name = "lblchange"
        '
        'txtGrandTotal
        '
        resources.ApplyResources(Me.txtGrandTotal, "txtGrandTotal")
        Me.txtGrandTotal.Name = "txtGrandTotal"
        Me.txtGrandTotal.ReadOnly = True
        '
        'txtTax
        '
        resources.ApplyResources(Me.txtTax, "txtTax")
        Me.txtTax.Name = "txtTax"
        '
        'txtRoundUp
        '
        Me.txtRoundUp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.txtRoundUp, "txtRoundUp")
        Me.txtRoundUp.Name = "txtRoundUp"
        Me.txtRoundUp.ReadOnly = True
        '
        'lblGST
        '
        resources.ApplyResources(Me.lblGST, "lblGST")
        Me.lblGST.Name = "lblGST"
        '
        'txtTendered
        '
        Me.txtTendered.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.txtTendered, "txtTendered")
        Me.txtTendered.Name = "txtTendered"
        '
        'lblGrandTotal
        '
        resources.ApplyResources(Me.lblGrandTotal, "lblGrandTotal")
        Me.lblGrandTotal.Name = "lblGrandTotal"
        '
        'btmD50
        '
        Me.btmD50.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmD50, "btmD50")
        Me.btmD50.Name = "btmD50"
        Me.btmD50.UseVisualStyleBackColor = False
        '
        'btmD20
        '
        Me.btmD20.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmD20, "btmD20")
        Me.btmD20.Name = "btmD20"
        Me.btmD20.UseVisualStyleBackColor = False
        '
        'btmD10
        '
        Me.btmD10.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmD10, "btmD10")
        Me.btmD10.Name = "btmD10"
        Me.btmD10.UseVisualStyleBackColor = False
        '
        'btmD5
        '
        Me.btmD5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmD5, "btmD5")
        Me.btmD5.Name = "btmD5"
        Me.btmD5.UseVisualStyleBackColor = False
        '
        'btmD1
        '
        Me.btmD1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmD1, "btmD1")
        Me.btmD1.Name = "btmD1"
        Me.btmD1.UseVisualStyleBackColor = False
        '
        'txtClearTendered
        '
        resources.ApplyResources(Me.txtClearTendered, "txtClearTendered")
        Me.txtClearTendered.Name = "txtClearTendered"
        Me.txtClearTendered.UseVisualStyleBackColor = True
        '
        'btnExact
        '
        Me.btnExact.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.btnExact, "btnExact")
        Me.btnExact.Name = "btnExact"
        Me.btnExact.UseVisualStyleBackColor = False
        '
        'btnCash
        '
        Me.btnCash.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.btnCash, "btnCash")
        Me.btnCash.Name = "btnCash"
        Me.btnCash.UseVisualStyleBackColor = False
        '
        'btnOther
        '
        Me.btnOther.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.btnOther, "btnOther")
        Me.btnOther.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOther.Name = "btnOther"
        Me.btnOther.UseVisualStyleBackColor = False
        '
        'cboOtherPayment
        '
        Me.cboOtherPayment.FormattingEnabled = True
        resources.ApplyResources(Me.cboOtherPayment, "cboOtherPayment")
        Me.cboOtherPayment.Name = "cboOtherPayment"
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'cboOtherPayment2
        '
        Me.cboOtherPayment2.FormattingEnabled = True
        resources.ApplyResources(Me.cboOtherPayment2, "cboOtherPayment2")
        Me.cboOtherPayment2.Name = "cboOtherPayment2"
        '
        'frmBulkPayment
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboOtherPayment2)
        Me.Controls.Add(Me.cboOtherPayment)
        Me.Controls.Add(Me.btnOther)
        Me.Controls.Add(Me.btmD50)
        Me.Controls.Add(Me.btmD20)
        Me.Controls.Add(Me.btmD10)
        Me.Controls.Add(Me.btmD5)
        Me.Controls.Add(Me.btmD1)
        Me.Controls.Add(Me.txtClearTendered)
        Me.Controls.Add(Me.btnExact)
        Me.Controls.Add(Me.btnCash)
        Me.Controls.Add(Me.txtTaxView)
        Me.Controls.Add(Me.txtChange)
        Me.Controls.Add(Me.txtSrvcAmt)
        Me.Controls.Add(Me.txtSrvc)
        Me.Controls.Add(Me.lblSrvc)
        Me.Controls.Add(Me.txtBeforeTax)
        Me.Controls.Add(Me.lblB4Tax)
        Me.Controls.Add(Me.lblRoundUp)
        Me.Controls.Add(Me.lblTendered)
        Me.Controls.Add(Me.lblchange)
        Me.Controls.Add(Me.txtGrandTotal)
        Me.Controls.Add(Me.txtTax)
        Me.Controls.Add(Me.txtRoundUp)
        Me.Controls.Add(Me.lblGST)
        Me.Controls.Add(Me.txtTendered)
        Me.Controls.Add(Me.lblGrandTotal)
        Me.Controls.Add(Me.gcPOSList)
        Me.Controls.Add(Me.dgwPosDetail)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBulkPayment"
        Me.TopMost = True
        CType(Me.gvPOSDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcPOSList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPOSList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwPosDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgwPosDetail As System.Windows.Forms.DataGridView
    Public WithEvents txtTaxView As System.Windows.Forms.TextBox
    Public WithEvents txtChange As System.Windows.Forms.TextBox
    Public WithEvents txtSrvcAmt As System.Windows.Forms.TextBox
    Public WithEvents txtSrvc As System.Windows.Forms.TextBox
    Public WithEvents lblSrvc As System.Windows.Forms.Label
    Public WithEvents txtBeforeTax As System.Windows.Forms.TextBox
    Public WithEvents lblB4Tax As System.Windows.Forms.Label
    Public WithEvents lblRoundUp As System.Windows.Forms.Label
    Public WithEvents lblTendered As System.Windows.Forms.Label
    Public WithEvents lblchange As System.Windows.Forms.Label
    Public WithEvents txtGrandTotal As System.Windows.Forms.TextBox
    Public WithEvents txtTax As System.Windows.Forms.TextBox
    Public WithEvents txtRoundUp As System.Windows.Forms.TextBox
    Public WithEvents lblGST As System.Windows.Forms.Label
    Public WithEvents txtTendered As System.Windows.Forms.TextBox
    Public WithEvents lblGrandTotal As System.Windows.Forms.Label
    Public WithEvents btnExact As System.Windows.Forms.Button
    Public WithEvents btnCash As System.Windows.Forms.Button
    Public WithEvents txtClearTendered As System.Windows.Forms.Button
    Friend WithEvents btmD50 As System.Windows.Forms.Button
    Friend WithEvents btmD20 As System.Windows.Forms.Button
    Friend WithEvents btmD10 As System.Windows.Forms.Button
    Friend WithEvents btmD5 As System.Windows.Forms.Button
    Friend WithEvents btmD1 As System.Windows.Forms.Button
    Public WithEvents btnOther As System.Windows.Forms.Button
    Friend WithEvents cboOtherPayment As System.Windows.Forms.ComboBox
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents gcPOSList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvPOSDtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gvPOSList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents cboOtherPayment2 As System.Windows.Forms.ComboBox
End Class
