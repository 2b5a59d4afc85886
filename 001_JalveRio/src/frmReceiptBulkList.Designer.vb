<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReceiptBulkList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReceiptBulkList))
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Me.gvPOSDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcPOSList = New DevExpress.XtraGrid.GridControl()
        Me.gvPOSList = New DevExpress.XtraGrid.Views.Grid.GridView()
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
        Me.dtpReceiptto = New System.Windows.Forms.DateTimePicker()
        Me.dtpReceiptFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.gcBulkList = New DevExpress.XtraGrid.GridControl()
        Me.gvBulkList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.dgwPosDetail = New System.Windows.Forms.DataGridView()
        CType(Me.gvPOSDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcPOSList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPOSList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcBulkList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvBulkList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwPosDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gvPOSDtl
        '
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
        Me.gvPOSList.GridControl = Me.gcPOSList
        Me.gvPOSList.Name = "gvPOSList"
        Me.gvPOSList.OptionsBehavior.Editable = False
        Me.gvPOSList.OptionsBehavior.ReadOnly = True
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
        Me.txtTendered.ReadOnly = True
        '
        'lblGrandTotal
        '
        resources.ApplyResources(Me.lblGrandTotal, "lblGrandTotal")
        Me.lblGrandTotal.Name = "lblGrandTotal"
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
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        resources.ApplyResources(Me.btnPreview, "btnPreview")
        Me.btnPreview.Image = My.Resources.Resources.Preview
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'gcBulkList
        '
        resources.ApplyResources(Me.gcBulkList, "gcBulkList")
        Me.gcBulkList.MainView = Me.gvBulkList
        Me.gcBulkList.Name = "gcBulkList"
        Me.gcBulkList.ShowOnlyPredefinedDetails = True
        Me.gcBulkList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvBulkList})
        '
        'gvBulkList
        '
        Me.gvBulkList.GridControl = Me.gcBulkList
        Me.gvBulkList.Name = "gvBulkList"
        Me.gvBulkList.OptionsBehavior.Editable = False
        Me.gvBulkList.OptionsBehavior.ReadOnly = True
        Me.gvBulkList.OptionsFilter.UseNewCustomFilterDialog = True
        Me.gvBulkList.OptionsPrint.EnableAppearanceEvenRow = True
        Me.gvBulkList.OptionsPrint.EnableAppearanceOddRow = True
        Me.gvBulkList.OptionsPrint.PrintDetails = True
        Me.gvBulkList.OptionsView.ColumnAutoWidth = False
        Me.gvBulkList.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.SmartTag
        Me.gvBulkList.OptionsView.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        Me.gvBulkList.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvBulkList.OptionsView.ShowGroupPanel = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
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
        'frmReceiptBulkList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.dtpReceiptto)
        Me.Controls.Add(Me.dtpReceiptFrom)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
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
        Me.Controls.Add(Me.gcBulkList)
        Me.Controls.Add(Me.gcPOSList)
        Me.Controls.Add(Me.dgwPosDetail)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReceiptBulkList"
        Me.TopMost = True
        CType(Me.gvPOSDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcPOSList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPOSList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcBulkList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvBulkList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwPosDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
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
    Friend WithEvents dtpReceiptto As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpReceiptFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents gcBulkList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvBulkList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents gcPOSList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvPOSDtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gvPOSList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents dgwPosDetail As System.Windows.Forms.DataGridView
End Class
