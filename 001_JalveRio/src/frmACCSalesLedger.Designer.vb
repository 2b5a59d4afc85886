<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmACCSalesLedger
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmACCSalesLedger))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.LookUpEdit2 = New DevExpress.XtraEditors.LookUpEdit()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.chkVendorFreezeIncrement = New System.Windows.Forms.CheckBox()
        Me.cboVendorAccType = New System.Windows.Forms.ComboBox()
        Me.cboVendorParentAccCode = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtVendorPrefix = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtVendorRunningCode = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.chkItemSLFreezeIncrement = New System.Windows.Forms.CheckBox()
        Me.cboItemSLAccType = New System.Windows.Forms.ComboBox()
        Me.cboItemSLParentAccCode = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtItemSLPrefix = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtItemSLRunningCode = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.leDefItemSalesGL = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.btnCashBookSeting = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.leOpenStock = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView5 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.leCloseStock = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView6 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.leBalanceStock = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView7 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.MultiColumnComboBox1 = New MultiColumnComboBoxDemo.MultiColumnComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.chkAutoGenerateItemGL = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cboReceiptDiscAccType = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cboReceiptAccType = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.leDefReceiptCustGL = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.leDefReceiptDiscGL = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView3 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.leDefReceiptPettyGL = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView4 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.leDefItemCOGGL = New DevExpress.XtraEditors.LookUpEdit()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.chkCOGFreeze = New System.Windows.Forms.CheckBox()
        Me.cboCOGAccType = New System.Windows.Forms.ComboBox()
        Me.cboCOGParent = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtCOGPrefix = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtCOGRunNo = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.leForexGainLoss = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView12 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.leOutDiscAcc = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView11 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.leOutRoundAcc = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView10 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.leOutSurAcc = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView9 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.leDefTaxAccCode = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView8 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.txtDefaultTaxAmount = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboDefaultTaxCode = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboDefaultTaxType = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboDefaultAccType = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.chkFreezeIncrement = New System.Windows.Forms.CheckBox()
        Me.cboAccountType = New System.Windows.Forms.ComboBox()
        Me.cboParentAccCode = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSLAccPrefix = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSLAccRunningCode = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.leDefSalesGL = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.leDefReceiptOtherGL = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView13 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.LookUpEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        CType(Me.leDefItemSalesGL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.leOpenStock.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leCloseStock.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leBalanceStock.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.leDefReceiptCustGL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leDefReceiptDiscGL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leDefReceiptPettyGL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.leDefItemCOGGL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.leForexGainLoss.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leOutDiscAcc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leOutRoundAcc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leOutSurAcc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.leDefTaxAccCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.leDefSalesGL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.leDefReceiptOtherGL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox8)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox7)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox6)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.MultiColumnComboBox1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox5)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox4)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox3)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.LookUpEdit2)
        Me.GroupBox8.Controls.Add(Me.Label30)
        Me.GroupBox8.Controls.Add(Me.chkVendorFreezeIncrement)
        Me.GroupBox8.Controls.Add(Me.cboVendorAccType)
        Me.GroupBox8.Controls.Add(Me.cboVendorParentAccCode)
        Me.GroupBox8.Controls.Add(Me.Label31)
        Me.GroupBox8.Controls.Add(Me.txtVendorPrefix)
        Me.GroupBox8.Controls.Add(Me.Label32)
        Me.GroupBox8.Controls.Add(Me.txtVendorRunningCode)
        Me.GroupBox8.Controls.Add(Me.Label33)
        Me.GroupBox8.Controls.Add(Me.Label34)
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'LookUpEdit2
        '
        resources.ApplyResources(Me.LookUpEdit2, "LookUpEdit2")
        Me.LookUpEdit2.Name = "LookUpEdit2"
        Me.LookUpEdit2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("LookUpEdit2.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.LookUpEdit2.Properties.NullText = resources.GetString("LookUpEdit2.Properties.NullText")
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'chkVendorFreezeIncrement
        '
        resources.ApplyResources(Me.chkVendorFreezeIncrement, "chkVendorFreezeIncrement")
        Me.chkVendorFreezeIncrement.Name = "chkVendorFreezeIncrement"
        Me.chkVendorFreezeIncrement.UseVisualStyleBackColor = True
        '
        'cboVendorAccType
        '
        Me.cboVendorAccType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVendorAccType.DropDownWidth = 500
        Me.cboVendorAccType.FormattingEnabled = True
        resources.ApplyResources(Me.cboVendorAccType, "cboVendorAccType")
        Me.cboVendorAccType.Name = "cboVendorAccType"
        '
        'cboVendorParentAccCode
        '
        Me.cboVendorParentAccCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVendorParentAccCode.DropDownWidth = 500
        Me.cboVendorParentAccCode.FormattingEnabled = True
        resources.ApplyResources(Me.cboVendorParentAccCode, "cboVendorParentAccCode")
        Me.cboVendorParentAccCode.Name = "cboVendorParentAccCode"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'txtVendorPrefix
        '
        resources.ApplyResources(Me.txtVendorPrefix, "txtVendorPrefix")
        Me.txtVendorPrefix.Name = "txtVendorPrefix"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'txtVendorRunningCode
        '
        resources.ApplyResources(Me.txtVendorRunningCode, "txtVendorRunningCode")
        Me.txtVendorRunningCode.Name = "txtVendorRunningCode"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label25)
        Me.GroupBox7.Controls.Add(Me.chkItemSLFreezeIncrement)
        Me.GroupBox7.Controls.Add(Me.cboItemSLAccType)
        Me.GroupBox7.Controls.Add(Me.cboItemSLParentAccCode)
        Me.GroupBox7.Controls.Add(Me.Label26)
        Me.GroupBox7.Controls.Add(Me.txtItemSLPrefix)
        Me.GroupBox7.Controls.Add(Me.Label27)
        Me.GroupBox7.Controls.Add(Me.txtItemSLRunningCode)
        Me.GroupBox7.Controls.Add(Me.Label28)
        Me.GroupBox7.Controls.Add(Me.Label29)
        Me.GroupBox7.Controls.Add(Me.leDefItemSalesGL)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'chkItemSLFreezeIncrement
        '
        resources.ApplyResources(Me.chkItemSLFreezeIncrement, "chkItemSLFreezeIncrement")
        Me.chkItemSLFreezeIncrement.Name = "chkItemSLFreezeIncrement"
        Me.chkItemSLFreezeIncrement.UseVisualStyleBackColor = True
        '
        'cboItemSLAccType
        '
        Me.cboItemSLAccType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItemSLAccType.DropDownWidth = 500
        Me.cboItemSLAccType.FormattingEnabled = True
        resources.ApplyResources(Me.cboItemSLAccType, "cboItemSLAccType")
        Me.cboItemSLAccType.Name = "cboItemSLAccType"
        '
        'cboItemSLParentAccCode
        '
        Me.cboItemSLParentAccCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItemSLParentAccCode.DropDownWidth = 500
        Me.cboItemSLParentAccCode.FormattingEnabled = True
        resources.ApplyResources(Me.cboItemSLParentAccCode, "cboItemSLParentAccCode")
        Me.cboItemSLParentAccCode.Name = "cboItemSLParentAccCode"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'txtItemSLPrefix
        '
        resources.ApplyResources(Me.txtItemSLPrefix, "txtItemSLPrefix")
        Me.txtItemSLPrefix.Name = "txtItemSLPrefix"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'txtItemSLRunningCode
        '
        resources.ApplyResources(Me.txtItemSLRunningCode, "txtItemSLRunningCode")
        Me.txtItemSLRunningCode.Name = "txtItemSLRunningCode"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'leDefItemSalesGL
        '
        resources.ApplyResources(Me.leDefItemSalesGL, "leDefItemSalesGL")
        Me.leDefItemSalesGL.Name = "leDefItemSalesGL"
        Me.leDefItemSalesGL.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leDefItemSalesGL.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leDefItemSalesGL.Properties.NullText = resources.GetString("leDefItemSalesGL.Properties.NullText")
        Me.leDefItemSalesGL.Properties.View = Me.GridView1
        '
        'GridView1
        '
        Me.GridView1.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.btnCashBookSeting)
        Me.GroupBox6.Controls.Add(Me.Label24)
        Me.GroupBox6.Controls.Add(Me.Label23)
        Me.GroupBox6.Controls.Add(Me.Label22)
        Me.GroupBox6.Controls.Add(Me.leOpenStock)
        Me.GroupBox6.Controls.Add(Me.leCloseStock)
        Me.GroupBox6.Controls.Add(Me.leBalanceStock)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'btnCashBookSeting
        '
        resources.ApplyResources(Me.btnCashBookSeting, "btnCashBookSeting")
        Me.btnCashBookSeting.Name = "btnCashBookSeting"
        Me.btnCashBookSeting.UseVisualStyleBackColor = True
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'leOpenStock
        '
        resources.ApplyResources(Me.leOpenStock, "leOpenStock")
        Me.leOpenStock.Name = "leOpenStock"
        Me.leOpenStock.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leOpenStock.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leOpenStock.Properties.NullText = resources.GetString("leOpenStock.Properties.NullText")
        Me.leOpenStock.Properties.View = Me.GridView5
        '
        'GridView5
        '
        Me.GridView5.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView5.Name = "GridView5"
        Me.GridView5.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView5.OptionsView.ShowGroupPanel = False
        '
        'leCloseStock
        '
        resources.ApplyResources(Me.leCloseStock, "leCloseStock")
        Me.leCloseStock.Name = "leCloseStock"
        Me.leCloseStock.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leCloseStock.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leCloseStock.Properties.NullText = resources.GetString("leCloseStock.Properties.NullText")
        Me.leCloseStock.Properties.View = Me.GridView6
        '
        'GridView6
        '
        Me.GridView6.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView6.Name = "GridView6"
        Me.GridView6.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView6.OptionsView.ShowGroupPanel = False
        '
        'leBalanceStock
        '
        resources.ApplyResources(Me.leBalanceStock, "leBalanceStock")
        Me.leBalanceStock.Name = "leBalanceStock"
        Me.leBalanceStock.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leBalanceStock.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leBalanceStock.Properties.NullText = resources.GetString("leBalanceStock.Properties.NullText")
        Me.leBalanceStock.Properties.View = Me.GridView7
        '
        'GridView7
        '
        Me.GridView7.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView7.Name = "GridView7"
        Me.GridView7.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView7.OptionsView.ShowGroupPanel = False
        '
        'MultiColumnComboBox1
        '
        Me.MultiColumnComboBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.MultiColumnComboBox1.FormattingEnabled = True
        resources.ApplyResources(Me.MultiColumnComboBox1, "MultiColumnComboBox1")
        Me.MultiColumnComboBox1.Name = "MultiColumnComboBox1"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label37)
        Me.GroupBox5.Controls.Add(Me.leDefReceiptOtherGL)
        Me.GroupBox5.Controls.Add(Me.Label35)
        Me.GroupBox5.Controls.Add(Me.cboReceiptDiscAccType)
        Me.GroupBox5.Controls.Add(Me.chkAutoGenerateItemGL)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.leDefReceiptCustGL)
        Me.GroupBox5.Controls.Add(Me.cboReceiptAccType)
        Me.GroupBox5.Controls.Add(Me.leDefReceiptDiscGL)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Controls.Add(Me.leDefReceiptPettyGL)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'chkAutoGenerateItemGL
        '
        resources.ApplyResources(Me.chkAutoGenerateItemGL, "chkAutoGenerateItemGL")
        Me.chkAutoGenerateItemGL.Name = "chkAutoGenerateItemGL"
        Me.chkAutoGenerateItemGL.UseVisualStyleBackColor = True
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'cboReceiptDiscAccType
        '
        Me.cboReceiptDiscAccType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReceiptDiscAccType.DropDownWidth = 500
        Me.cboReceiptDiscAccType.FormattingEnabled = True
        resources.ApplyResources(Me.cboReceiptDiscAccType, "cboReceiptDiscAccType")
        Me.cboReceiptDiscAccType.Name = "cboReceiptDiscAccType"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'cboReceiptAccType
        '
        Me.cboReceiptAccType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReceiptAccType.DropDownWidth = 500
        Me.cboReceiptAccType.FormattingEnabled = True
        resources.ApplyResources(Me.cboReceiptAccType, "cboReceiptAccType")
        Me.cboReceiptAccType.Name = "cboReceiptAccType"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'leDefReceiptCustGL
        '
        resources.ApplyResources(Me.leDefReceiptCustGL, "leDefReceiptCustGL")
        Me.leDefReceiptCustGL.Name = "leDefReceiptCustGL"
        Me.leDefReceiptCustGL.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leDefReceiptCustGL.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leDefReceiptCustGL.Properties.NullText = resources.GetString("leDefReceiptCustGL.Properties.NullText")
        Me.leDefReceiptCustGL.Properties.View = Me.GridView2
        '
        'GridView2
        '
        Me.GridView2.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView2.OptionsView.ShowGroupPanel = False
        '
        'leDefReceiptDiscGL
        '
        resources.ApplyResources(Me.leDefReceiptDiscGL, "leDefReceiptDiscGL")
        Me.leDefReceiptDiscGL.Name = "leDefReceiptDiscGL"
        Me.leDefReceiptDiscGL.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leDefReceiptDiscGL.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leDefReceiptDiscGL.Properties.NullText = resources.GetString("leDefReceiptDiscGL.Properties.NullText")
        Me.leDefReceiptDiscGL.Properties.View = Me.GridView3
        '
        'GridView3
        '
        Me.GridView3.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView3.Name = "GridView3"
        Me.GridView3.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView3.OptionsView.ShowGroupPanel = False
        '
        'leDefReceiptPettyGL
        '
        resources.ApplyResources(Me.leDefReceiptPettyGL, "leDefReceiptPettyGL")
        Me.leDefReceiptPettyGL.Name = "leDefReceiptPettyGL"
        Me.leDefReceiptPettyGL.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leDefReceiptPettyGL.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leDefReceiptPettyGL.Properties.NullText = resources.GetString("leDefReceiptPettyGL.Properties.NullText")
        Me.leDefReceiptPettyGL.Properties.View = Me.GridView4
        '
        'GridView4
        '
        Me.GridView4.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView4.Name = "GridView4"
        Me.GridView4.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView4.OptionsView.ShowGroupPanel = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.leDefItemCOGGL)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.chkCOGFreeze)
        Me.GroupBox4.Controls.Add(Me.cboCOGAccType)
        Me.GroupBox4.Controls.Add(Me.cboCOGParent)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.txtCOGPrefix)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.txtCOGRunNo)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.Label15)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'leDefItemCOGGL
        '
        resources.ApplyResources(Me.leDefItemCOGGL, "leDefItemCOGGL")
        Me.leDefItemCOGGL.Name = "leDefItemCOGGL"
        Me.leDefItemCOGGL.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leDefItemCOGGL.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leDefItemCOGGL.Properties.NullText = resources.GetString("leDefItemCOGGL.Properties.NullText")
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'chkCOGFreeze
        '
        resources.ApplyResources(Me.chkCOGFreeze, "chkCOGFreeze")
        Me.chkCOGFreeze.Name = "chkCOGFreeze"
        Me.chkCOGFreeze.UseVisualStyleBackColor = True
        '
        'cboCOGAccType
        '
        Me.cboCOGAccType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCOGAccType.DropDownWidth = 500
        Me.cboCOGAccType.FormattingEnabled = True
        resources.ApplyResources(Me.cboCOGAccType, "cboCOGAccType")
        Me.cboCOGAccType.Name = "cboCOGAccType"
        '
        'cboCOGParent
        '
        Me.cboCOGParent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCOGParent.DropDownWidth = 500
        Me.cboCOGParent.FormattingEnabled = True
        resources.ApplyResources(Me.cboCOGParent, "cboCOGParent")
        Me.cboCOGParent.Name = "cboCOGParent"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'txtCOGPrefix
        '
        resources.ApplyResources(Me.txtCOGPrefix, "txtCOGPrefix")
        Me.txtCOGPrefix.Name = "txtCOGPrefix"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'txtCOGRunNo
        '
        resources.ApplyResources(Me.txtCOGRunNo, "txtCOGRunNo")
        Me.txtCOGRunNo.Name = "txtCOGRunNo"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.leForexGainLoss)
        Me.GroupBox3.Controls.Add(Me.Label36)
        Me.GroupBox3.Controls.Add(Me.leOutDiscAcc)
        Me.GroupBox3.Controls.Add(Me.leOutRoundAcc)
        Me.GroupBox3.Controls.Add(Me.leOutSurAcc)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'leForexGainLoss
        '
        resources.ApplyResources(Me.leForexGainLoss, "leForexGainLoss")
        Me.leForexGainLoss.Name = "leForexGainLoss"
        Me.leForexGainLoss.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leForexGainLoss.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leForexGainLoss.Properties.NullText = resources.GetString("leForexGainLoss.Properties.NullText")
        Me.leForexGainLoss.Properties.View = Me.GridView12
        '
        'GridView12
        '
        Me.GridView12.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView12.Name = "GridView12"
        Me.GridView12.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView12.OptionsView.ShowGroupPanel = False
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'leOutDiscAcc
        '
        resources.ApplyResources(Me.leOutDiscAcc, "leOutDiscAcc")
        Me.leOutDiscAcc.Name = "leOutDiscAcc"
        Me.leOutDiscAcc.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leOutDiscAcc.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leOutDiscAcc.Properties.NullText = resources.GetString("leOutDiscAcc.Properties.NullText")
        Me.leOutDiscAcc.Properties.View = Me.GridView11
        '
        'GridView11
        '
        Me.GridView11.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView11.Name = "GridView11"
        Me.GridView11.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView11.OptionsView.ShowGroupPanel = False
        '
        'leOutRoundAcc
        '
        resources.ApplyResources(Me.leOutRoundAcc, "leOutRoundAcc")
        Me.leOutRoundAcc.Name = "leOutRoundAcc"
        Me.leOutRoundAcc.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leOutRoundAcc.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leOutRoundAcc.Properties.NullText = resources.GetString("leOutRoundAcc.Properties.NullText")
        Me.leOutRoundAcc.Properties.View = Me.GridView10
        '
        'GridView10
        '
        Me.GridView10.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView10.Name = "GridView10"
        Me.GridView10.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView10.OptionsView.ShowGroupPanel = False
        '
        'leOutSurAcc
        '
        resources.ApplyResources(Me.leOutSurAcc, "leOutSurAcc")
        Me.leOutSurAcc.Name = "leOutSurAcc"
        Me.leOutSurAcc.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leOutSurAcc.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leOutSurAcc.Properties.NullText = resources.GetString("leOutSurAcc.Properties.NullText")
        Me.leOutSurAcc.Properties.View = Me.GridView9
        '
        'GridView9
        '
        Me.GridView9.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView9.Name = "GridView9"
        Me.GridView9.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView9.OptionsView.ShowGroupPanel = False
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.leDefTaxAccCode)
        Me.GroupBox2.Controls.Add(Me.txtDefaultTaxAmount)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.cboDefaultTaxCode)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.cboDefaultTaxType)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.cboDefaultAccType)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label50)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'leDefTaxAccCode
        '
        resources.ApplyResources(Me.leDefTaxAccCode, "leDefTaxAccCode")
        Me.leDefTaxAccCode.Name = "leDefTaxAccCode"
        Me.leDefTaxAccCode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leDefTaxAccCode.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leDefTaxAccCode.Properties.NullText = resources.GetString("leDefTaxAccCode.Properties.NullText")
        Me.leDefTaxAccCode.Properties.View = Me.GridView8
        '
        'GridView8
        '
        Me.GridView8.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView8.Name = "GridView8"
        Me.GridView8.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView8.OptionsView.ShowGroupPanel = False
        '
        'txtDefaultTaxAmount
        '
        resources.ApplyResources(Me.txtDefaultTaxAmount, "txtDefaultTaxAmount")
        Me.txtDefaultTaxAmount.Name = "txtDefaultTaxAmount"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'cboDefaultTaxCode
        '
        Me.cboDefaultTaxCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultTaxCode.DropDownWidth = 500
        Me.cboDefaultTaxCode.FormattingEnabled = True
        resources.ApplyResources(Me.cboDefaultTaxCode, "cboDefaultTaxCode")
        Me.cboDefaultTaxCode.Name = "cboDefaultTaxCode"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'cboDefaultTaxType
        '
        Me.cboDefaultTaxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultTaxType.DropDownWidth = 500
        Me.cboDefaultTaxType.FormattingEnabled = True
        Me.cboDefaultTaxType.Items.AddRange(New Object() {resources.GetString("cboDefaultTaxType.Items"), resources.GetString("cboDefaultTaxType.Items1"), resources.GetString("cboDefaultTaxType.Items2"), resources.GetString("cboDefaultTaxType.Items3")})
        resources.ApplyResources(Me.cboDefaultTaxType, "cboDefaultTaxType")
        Me.cboDefaultTaxType.Name = "cboDefaultTaxType"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cboDefaultAccType
        '
        Me.cboDefaultAccType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultAccType.DropDownWidth = 500
        Me.cboDefaultAccType.FormattingEnabled = True
        resources.ApplyResources(Me.cboDefaultAccType, "cboDefaultAccType")
        Me.cboDefaultAccType.Name = "cboDefaultAccType"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Name = "Label50"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.chkFreezeIncrement)
        Me.GroupBox1.Controls.Add(Me.cboAccountType)
        Me.GroupBox1.Controls.Add(Me.cboParentAccCode)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtSLAccPrefix)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtSLAccRunningCode)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.leDefSalesGL)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'chkFreezeIncrement
        '
        resources.ApplyResources(Me.chkFreezeIncrement, "chkFreezeIncrement")
        Me.chkFreezeIncrement.Name = "chkFreezeIncrement"
        Me.chkFreezeIncrement.UseVisualStyleBackColor = True
        '
        'cboAccountType
        '
        Me.cboAccountType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccountType.DropDownWidth = 500
        Me.cboAccountType.FormattingEnabled = True
        resources.ApplyResources(Me.cboAccountType, "cboAccountType")
        Me.cboAccountType.Name = "cboAccountType"
        '
        'cboParentAccCode
        '
        Me.cboParentAccCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParentAccCode.DropDownWidth = 500
        Me.cboParentAccCode.FormattingEnabled = True
        resources.ApplyResources(Me.cboParentAccCode, "cboParentAccCode")
        Me.cboParentAccCode.Name = "cboParentAccCode"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtSLAccPrefix
        '
        resources.ApplyResources(Me.txtSLAccPrefix, "txtSLAccPrefix")
        Me.txtSLAccPrefix.Name = "txtSLAccPrefix"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtSLAccRunningCode
        '
        resources.ApplyResources(Me.txtSLAccRunningCode, "txtSLAccRunningCode")
        Me.txtSLAccRunningCode.Name = "txtSLAccRunningCode"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'leDefSalesGL
        '
        resources.ApplyResources(Me.leDefSalesGL, "leDefSalesGL")
        Me.leDefSalesGL.Name = "leDefSalesGL"
        Me.leDefSalesGL.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leDefSalesGL.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leDefSalesGL.Properties.NullText = resources.GetString("leDefSalesGL.Properties.NullText")
        Me.leDefSalesGL.Properties.View = Me.GridLookUpEdit1View
        '
        'GridLookUpEdit1View
        '
        Me.GridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridLookUpEdit1View.Name = "GridLookUpEdit1View"
        Me.GridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'leDefReceiptOtherGL
        '
        resources.ApplyResources(Me.leDefReceiptOtherGL, "leDefReceiptOtherGL")
        Me.leDefReceiptOtherGL.Name = "leDefReceiptOtherGL"
        Me.leDefReceiptOtherGL.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("GridLookUpEdit1.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leDefReceiptOtherGL.Properties.NullText = resources.GetString("GridLookUpEdit1.Properties.NullText")
        Me.leDefReceiptOtherGL.Properties.View = Me.GridView13
        '
        'GridView13
        '
        Me.GridView13.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView13.Name = "GridView13"
        Me.GridView13.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView13.OptionsView.ShowGroupPanel = False
        '
        'frmACCSalesLedger
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmACCSalesLedger"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.LookUpEdit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.leDefItemSalesGL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.leOpenStock.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leCloseStock.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leBalanceStock.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.leDefReceiptCustGL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leDefReceiptDiscGL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leDefReceiptPettyGL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.leDefItemCOGGL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.leForexGainLoss.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leOutDiscAcc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leOutRoundAcc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leOutSurAcc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.leDefTaxAccCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.leDefSalesGL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.leDefReceiptOtherGL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboAccountType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSLAccPrefix As System.Windows.Forms.TextBox
    Friend WithEvents txtSLAccRunningCode As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents cboParentAccCode As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboDefaultAccType As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboDefaultTaxCode As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboDefaultTaxType As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDefaultTaxAmount As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkFreezeIncrement As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkCOGFreeze As System.Windows.Forms.CheckBox
    Friend WithEvents cboCOGAccType As System.Windows.Forms.ComboBox
    Friend WithEvents cboCOGParent As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtCOGPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtCOGRunNo As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents leDefItemCOGGL As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cboReceiptAccType As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents btnCashBookSeting As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cboReceiptDiscAccType As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents LookUpEdit2 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents chkVendorFreezeIncrement As System.Windows.Forms.CheckBox
    Friend WithEvents cboVendorAccType As System.Windows.Forms.ComboBox
    Friend WithEvents cboVendorParentAccCode As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtVendorPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtVendorRunningCode As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents chkItemSLFreezeIncrement As System.Windows.Forms.CheckBox
    Friend WithEvents cboItemSLAccType As System.Windows.Forms.ComboBox
    Friend WithEvents cboItemSLParentAccCode As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtItemSLPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtItemSLRunningCode As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents chkAutoGenerateItemGL As System.Windows.Forms.CheckBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents leDefSalesGL As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents leDefItemSalesGL As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents leDefReceiptCustGL As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents leDefReceiptDiscGL As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView3 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents leDefReceiptPettyGL As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView4 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents leOpenStock As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView5 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents leCloseStock As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView6 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents leBalanceStock As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView7 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents leDefTaxAccCode As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView8 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents leOutSurAcc As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView9 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents MultiColumnComboBox1 As MultiColumnComboBoxDemo.MultiColumnComboBox
    Friend WithEvents leOutRoundAcc As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView10 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents leOutDiscAcc As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView11 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents leForexGainLoss As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView12 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents leDefReceiptOtherGL As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView13 As DevExpress.XtraGrid.Views.Grid.GridView

End Class
