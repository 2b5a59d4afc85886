<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuotationNew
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuotationNew))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tInvoice = New System.Windows.Forms.TabControl()
        Me.tsInvoice = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtpExpiryDate = New System.Windows.Forms.DateTimePicker()
        Me.btnCustAddress = New System.Windows.Forms.Button()
        Me.txtAddLine3 = New System.Windows.Forms.TextBox()
        Me.txtAddLine2 = New System.Windows.Forms.TextBox()
        Me.txtAddLine1 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnDeleteItem = New System.Windows.Forms.Button()
        Me.btnItemList = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtHiddenNote = New System.Windows.Forms.TextBox()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboSalesPerson = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboCurrency = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboHeaderTitle = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtQuotationTitle = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnSearchCustomer = New System.Windows.Forms.Button()
        Me.txtCustomer = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtAttn = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnDeletePO = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dtpQuotationDate = New System.Windows.Forms.DateTimePicker()
        Me.cboBranch = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtQuotetationNo = New System.Windows.Forms.TextBox()
        Me.lblNextPossibleQuote = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tsTnC = New System.Windows.Forms.TabPage()
        Me.txtTnC = New System.Windows.Forms.TextBox()
        Me.tVehicle = New System.Windows.Forms.TabPage()
        Me.dtpVehicleNextServiceDate = New System.Windows.Forms.DateTimePicker()
        Me.txtNextServiceMileage = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtVehicleMileage = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.btnVehicleClear = New System.Windows.Forms.Button()
        Me.gridLookup_vehicle = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.gvVehicle = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnEditVehicle = New System.Windows.Forms.Button()
        Me.lblVehicle = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslTax = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslRounding = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslTotalAmt = New System.Windows.Forms.ToolStripStatusLabel()
        Me.gcQuotationDtl = New DevExpress.XtraGrid.GridControl()
        Me.gvQuotationDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripButton()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.PODtlBindS = New System.Windows.Forms.BindingSource(Me.components)
        Me.tmTime = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tInvoice.SuspendLayout()
        Me.tsInvoice.SuspendLayout()
        Me.tsTnC.SuspendLayout()
        Me.tVehicle.SuspendLayout()
        CType(Me.gridLookup_vehicle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvVehicle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.gcQuotationDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvQuotationDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PODtlBindS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.StatusStrip1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.gcQuotationDtl, 0, 2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.tInvoice)
        Me.Panel2.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'tInvoice
        '
        Me.tInvoice.Controls.Add(Me.tsInvoice)
        Me.tInvoice.Controls.Add(Me.tsTnC)
        Me.tInvoice.Controls.Add(Me.tVehicle)
        resources.ApplyResources(Me.tInvoice, "tInvoice")
        Me.tInvoice.Name = "tInvoice"
        Me.tInvoice.SelectedIndex = 0
        '
        'tsInvoice
        '
        Me.tsInvoice.Controls.Add(Me.Label5)
        Me.tsInvoice.Controls.Add(Me.dtpExpiryDate)
        Me.tsInvoice.Controls.Add(Me.btnCustAddress)
        Me.tsInvoice.Controls.Add(Me.txtAddLine3)
        Me.tsInvoice.Controls.Add(Me.txtAddLine2)
        Me.tsInvoice.Controls.Add(Me.txtAddLine1)
        Me.tsInvoice.Controls.Add(Me.Label10)
        Me.tsInvoice.Controls.Add(Me.btnDeleteItem)
        Me.tsInvoice.Controls.Add(Me.btnItemList)
        Me.tsInvoice.Controls.Add(Me.Label15)
        Me.tsInvoice.Controls.Add(Me.txtHiddenNote)
        Me.tsInvoice.Controls.Add(Me.cboStatus)
        Me.tsInvoice.Controls.Add(Me.Label14)
        Me.tsInvoice.Controls.Add(Me.cboSalesPerson)
        Me.tsInvoice.Controls.Add(Me.Label13)
        Me.tsInvoice.Controls.Add(Me.cboCurrency)
        Me.tsInvoice.Controls.Add(Me.Label12)
        Me.tsInvoice.Controls.Add(Me.cboHeaderTitle)
        Me.tsInvoice.Controls.Add(Me.Label11)
        Me.tsInvoice.Controls.Add(Me.txtQuotationTitle)
        Me.tsInvoice.Controls.Add(Me.Label8)
        Me.tsInvoice.Controls.Add(Me.btnSearchCustomer)
        Me.tsInvoice.Controls.Add(Me.txtCustomer)
        Me.tsInvoice.Controls.Add(Me.Label3)
        Me.tsInvoice.Controls.Add(Me.txtAttn)
        Me.tsInvoice.Controls.Add(Me.Label1)
        Me.tsInvoice.Controls.Add(Me.btnReset)
        Me.tsInvoice.Controls.Add(Me.btnDeletePO)
        Me.tsInvoice.Controls.Add(Me.btnSave)
        Me.tsInvoice.Controls.Add(Me.Label7)
        Me.tsInvoice.Controls.Add(Me.txtNote)
        Me.tsInvoice.Controls.Add(Me.Label6)
        Me.tsInvoice.Controls.Add(Me.dtpQuotationDate)
        Me.tsInvoice.Controls.Add(Me.cboBranch)
        Me.tsInvoice.Controls.Add(Me.Label4)
        Me.tsInvoice.Controls.Add(Me.txtQuotetationNo)
        Me.tsInvoice.Controls.Add(Me.lblNextPossibleQuote)
        Me.tsInvoice.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.tsInvoice, "tsInvoice")
        Me.tsInvoice.Name = "tsInvoice"
        Me.tsInvoice.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'dtpExpiryDate
        '
        Me.dtpExpiryDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpExpiryDate, "dtpExpiryDate")
        Me.dtpExpiryDate.Name = "dtpExpiryDate"
        '
        'btnCustAddress
        '
        resources.ApplyResources(Me.btnCustAddress, "btnCustAddress")
        Me.btnCustAddress.Name = "btnCustAddress"
        Me.btnCustAddress.UseVisualStyleBackColor = True
        '
        'txtAddLine3
        '
        resources.ApplyResources(Me.txtAddLine3, "txtAddLine3")
        Me.txtAddLine3.Name = "txtAddLine3"
        '
        'txtAddLine2
        '
        resources.ApplyResources(Me.txtAddLine2, "txtAddLine2")
        Me.txtAddLine2.Name = "txtAddLine2"
        '
        'txtAddLine1
        '
        resources.ApplyResources(Me.txtAddLine1, "txtAddLine1")
        Me.txtAddLine1.Name = "txtAddLine1"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'btnDeleteItem
        '
        resources.ApplyResources(Me.btnDeleteItem, "btnDeleteItem")
        Me.btnDeleteItem.Name = "btnDeleteItem"
        Me.btnDeleteItem.UseVisualStyleBackColor = True
        '
        'btnItemList
        '
        resources.ApplyResources(Me.btnItemList, "btnItemList")
        Me.btnItemList.Name = "btnItemList"
        Me.btnItemList.UseVisualStyleBackColor = True
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'txtHiddenNote
        '
        resources.ApplyResources(Me.txtHiddenNote, "txtHiddenNote")
        Me.txtHiddenNote.Name = "txtHiddenNote"
        '
        'cboStatus
        '
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.Items.AddRange(New Object() {resources.GetString("cboStatus.Items"), resources.GetString("cboStatus.Items1")})
        resources.ApplyResources(Me.cboStatus, "cboStatus")
        Me.cboStatus.Name = "cboStatus"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'cboSalesPerson
        '
        Me.cboSalesPerson.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSalesPerson.FormattingEnabled = True
        resources.ApplyResources(Me.cboSalesPerson, "cboSalesPerson")
        Me.cboSalesPerson.Name = "cboSalesPerson"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'cboCurrency
        '
        Me.cboCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCurrency.FormattingEnabled = True
        Me.cboCurrency.Items.AddRange(New Object() {resources.GetString("cboCurrency.Items"), resources.GetString("cboCurrency.Items1")})
        resources.ApplyResources(Me.cboCurrency, "cboCurrency")
        Me.cboCurrency.Name = "cboCurrency"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'cboHeaderTitle
        '
        Me.cboHeaderTitle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHeaderTitle.FormattingEnabled = True
        Me.cboHeaderTitle.Items.AddRange(New Object() {resources.GetString("cboHeaderTitle.Items"), resources.GetString("cboHeaderTitle.Items1")})
        resources.ApplyResources(Me.cboHeaderTitle, "cboHeaderTitle")
        Me.cboHeaderTitle.Name = "cboHeaderTitle"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'txtQuotationTitle
        '
        resources.ApplyResources(Me.txtQuotationTitle, "txtQuotationTitle")
        Me.txtQuotationTitle.Name = "txtQuotationTitle"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'btnSearchCustomer
        '
        resources.ApplyResources(Me.btnSearchCustomer, "btnSearchCustomer")
        Me.btnSearchCustomer.Name = "btnSearchCustomer"
        Me.btnSearchCustomer.UseVisualStyleBackColor = True
        '
        'txtCustomer
        '
        resources.ApplyResources(Me.txtCustomer, "txtCustomer")
        Me.txtCustomer.Name = "txtCustomer"
        Me.txtCustomer.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtAttn
        '
        resources.ApplyResources(Me.txtAttn, "txtAttn")
        Me.txtAttn.Name = "txtAttn"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnDeletePO
        '
        resources.ApplyResources(Me.btnDeletePO, "btnDeletePO")
        Me.btnDeletePO.Name = "btnDeletePO"
        Me.btnDeletePO.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtNote
        '
        resources.ApplyResources(Me.txtNote, "txtNote")
        Me.txtNote.Name = "txtNote"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'dtpQuotationDate
        '
        Me.dtpQuotationDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpQuotationDate, "dtpQuotationDate")
        Me.dtpQuotationDate.Name = "dtpQuotationDate"
        '
        'cboBranch
        '
        Me.cboBranch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBranch.FormattingEnabled = True
        Me.cboBranch.Items.AddRange(New Object() {resources.GetString("cboBranch.Items"), resources.GetString("cboBranch.Items1")})
        resources.ApplyResources(Me.cboBranch, "cboBranch")
        Me.cboBranch.Name = "cboBranch"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtQuotetationNo
        '
        resources.ApplyResources(Me.txtQuotetationNo, "txtQuotetationNo")
        Me.txtQuotetationNo.Name = "txtQuotetationNo"
        Me.txtQuotetationNo.ReadOnly = True
        '
        'lblNextPossibleQuote
        '
        resources.ApplyResources(Me.lblNextPossibleQuote, "lblNextPossibleQuote")
        Me.lblNextPossibleQuote.Name = "lblNextPossibleQuote"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'tsTnC
        '
        Me.tsTnC.Controls.Add(Me.txtTnC)
        resources.ApplyResources(Me.tsTnC, "tsTnC")
        Me.tsTnC.Name = "tsTnC"
        Me.tsTnC.UseVisualStyleBackColor = True
        '
        'txtTnC
        '
        resources.ApplyResources(Me.txtTnC, "txtTnC")
        Me.txtTnC.Name = "txtTnC"
        '
        'tVehicle
        '
        Me.tVehicle.Controls.Add(Me.dtpVehicleNextServiceDate)
        Me.tVehicle.Controls.Add(Me.txtNextServiceMileage)
        Me.tVehicle.Controls.Add(Me.Label21)
        Me.tVehicle.Controls.Add(Me.Label20)
        Me.tVehicle.Controls.Add(Me.Label17)
        Me.tVehicle.Controls.Add(Me.txtVehicleMileage)
        Me.tVehicle.Controls.Add(Me.Label16)
        Me.tVehicle.Controls.Add(Me.txtRemark)
        Me.tVehicle.Controls.Add(Me.btnVehicleClear)
        Me.tVehicle.Controls.Add(Me.gridLookup_vehicle)
        Me.tVehicle.Controls.Add(Me.btnEditVehicle)
        Me.tVehicle.Controls.Add(Me.lblVehicle)
        resources.ApplyResources(Me.tVehicle, "tVehicle")
        Me.tVehicle.Name = "tVehicle"
        Me.tVehicle.UseVisualStyleBackColor = True
        '
        'dtpVehicleNextServiceDate
        '
        Me.dtpVehicleNextServiceDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpVehicleNextServiceDate, "dtpVehicleNextServiceDate")
        Me.dtpVehicleNextServiceDate.Name = "dtpVehicleNextServiceDate"
        '
        'txtNextServiceMileage
        '
        resources.ApplyResources(Me.txtNextServiceMileage, "txtNextServiceMileage")
        Me.txtNextServiceMileage.Name = "txtNextServiceMileage"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'txtVehicleMileage
        '
        resources.ApplyResources(Me.txtVehicleMileage, "txtVehicleMileage")
        Me.txtVehicleMileage.Name = "txtVehicleMileage"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'txtRemark
        '
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'btnVehicleClear
        '
        resources.ApplyResources(Me.btnVehicleClear, "btnVehicleClear")
        Me.btnVehicleClear.Name = "btnVehicleClear"
        Me.btnVehicleClear.UseVisualStyleBackColor = True
        '
        'gridLookup_vehicle
        '
        resources.ApplyResources(Me.gridLookup_vehicle, "gridLookup_vehicle")
        Me.gridLookup_vehicle.Name = "gridLookup_vehicle"
        Me.gridLookup_vehicle.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("gridLookup_vehicle.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.gridLookup_vehicle.Properties.PopupFormMinSize = New System.Drawing.Size(700, 0)
        Me.gridLookup_vehicle.Properties.View = Me.gvVehicle
        '
        'gvVehicle
        '
        Me.gvVehicle.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvVehicle.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvVehicle.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvVehicle.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvVehicle.Name = "gvVehicle"
        Me.gvVehicle.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvVehicle.OptionsView.EnableAppearanceEvenRow = True
        Me.gvVehicle.OptionsView.ShowGroupPanel = False
        '
        'btnEditVehicle
        '
        resources.ApplyResources(Me.btnEditVehicle, "btnEditVehicle")
        Me.btnEditVehicle.Name = "btnEditVehicle"
        Me.btnEditVehicle.UseVisualStyleBackColor = True
        '
        'lblVehicle
        '
        resources.ApplyResources(Me.lblVehicle, "lblVehicle")
        Me.lblVehicle.Name = "lblVehicle"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.tsslTax, Me.ToolStripStatusLabel3, Me.tsslRounding, Me.ToolStripStatusLabel2, Me.tsslTotalAmt})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        '
        'tsslTax
        '
        Me.tsslTax.Name = "tsslTax"
        resources.ApplyResources(Me.tsslTax, "tsslTax")
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        resources.ApplyResources(Me.ToolStripStatusLabel3, "ToolStripStatusLabel3")
        '
        'tsslRounding
        '
        Me.tsslRounding.Name = "tsslRounding"
        resources.ApplyResources(Me.tsslRounding, "tsslRounding")
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        resources.ApplyResources(Me.ToolStripStatusLabel2, "ToolStripStatusLabel2")
        '
        'tsslTotalAmt
        '
        Me.tsslTotalAmt.Name = "tsslTotalAmt"
        resources.ApplyResources(Me.tsslTotalAmt, "tsslTotalAmt")
        '
        'gcQuotationDtl
        '
        resources.ApplyResources(Me.gcQuotationDtl, "gcQuotationDtl")
        Me.gcQuotationDtl.MainView = Me.gvQuotationDtl
        Me.gcQuotationDtl.Name = "gcQuotationDtl"
        Me.gcQuotationDtl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvQuotationDtl})
        '
        'gvQuotationDtl
        '
        Me.gvQuotationDtl.GridControl = Me.gcQuotationDtl
        Me.gvQuotationDtl.IndicatorWidth = 45
        Me.gvQuotationDtl.Name = "gvQuotationDtl"
        Me.gvQuotationDtl.OptionsBehavior.EditingMode = DevExpress.XtraGrid.Views.Grid.GridEditingMode.Inplace
        Me.gvQuotationDtl.OptionsCustomization.AllowColumnMoving = False
        Me.gvQuotationDtl.OptionsCustomization.AllowGroup = False
        Me.gvQuotationDtl.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.gvQuotationDtl.OptionsView.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem, Me.tsBtnPrint})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'SettingToolStripMenuItem
        '
        resources.ApplyResources(Me.SettingToolStripMenuItem, "SettingToolStripMenuItem")
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        '
        'tsBtnPrint
        '
        resources.ApplyResources(Me.tsBtnPrint, "tsBtnPrint")
        Me.tsBtnPrint.Name = "tsBtnPrint"
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "*.csv"
        '
        'PODtlBindS
        '
        Me.PODtlBindS.DataSource = Me.Welsalix3xDataSet
        Me.PODtlBindS.Position = 0
        '
        'tmTime
        '
        Me.tmTime.Enabled = True
        '
        'frmQuotationNew
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmQuotationNew"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.tInvoice.ResumeLayout(False)
        Me.tsInvoice.ResumeLayout(False)
        Me.tsInvoice.PerformLayout()
        Me.tsTnC.ResumeLayout(False)
        Me.tsTnC.PerformLayout()
        Me.tVehicle.ResumeLayout(False)
        Me.tVehicle.PerformLayout()
        CType(Me.gridLookup_vehicle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvVehicle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.gcQuotationDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvQuotationDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PODtlBindS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslTotalAmt As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents gcQuotationDtl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvQuotationDtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PODtlBindS As System.Windows.Forms.BindingSource
    Friend WithEvents tInvoice As System.Windows.Forms.TabControl
    Friend WithEvents tsInvoice As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dtpQuotationDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboBranch As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtQuotetationNo As System.Windows.Forms.TextBox
    Friend WithEvents lblNextPossibleQuote As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnDeletePO As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents txtAttn As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents btnSearchCustomer As System.Windows.Forms.Button
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboCurrency As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cboHeaderTitle As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtQuotationTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cboSalesPerson As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtHiddenNote As System.Windows.Forms.TextBox
    Friend WithEvents tsTnC As System.Windows.Forms.TabPage
    Friend WithEvents txtTnC As System.Windows.Forms.TextBox
    Friend WithEvents btnDeleteItem As System.Windows.Forms.Button
    Friend WithEvents btnItemList As System.Windows.Forms.Button
    Public WithEvents btnCustAddress As System.Windows.Forms.Button
    Friend WithEvents txtAddLine3 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddLine2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddLine1 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents tsslTax As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslRounding As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtpExpiryDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents tVehicle As System.Windows.Forms.TabPage
    Public WithEvents txtVehicleMileage As System.Windows.Forms.TextBox
    Public WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtRemark As System.Windows.Forms.TextBox
    Friend WithEvents btnVehicleClear As System.Windows.Forms.Button
    Friend WithEvents gridLookup_vehicle As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents gvVehicle As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnEditVehicle As System.Windows.Forms.Button
    Friend WithEvents lblVehicle As System.Windows.Forms.Label
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents dtpVehicleNextServiceDate As System.Windows.Forms.DateTimePicker
    Public WithEvents txtNextServiceMileage As System.Windows.Forms.TextBox
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents tmTime As System.Windows.Forms.Timer
End Class
