Partial Class frmReportOption
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportOption))
        Me.cboReportDay = New System.Windows.Forms.ComboBox()
        Me.lblReportTitle = New System.Windows.Forms.Label()
        Me.dtpDateto = New System.Windows.Forms.DateTimePicker()
        Me.dtpDateFrom = New System.Windows.Forms.DateTimePicker()
        Me.lbldateto = New System.Windows.Forms.Label()
        Me.lbldatefrom = New System.Windows.Forms.Label()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.cboOrderBy = New System.Windows.Forms.ComboBox()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.lblOption = New System.Windows.Forms.Label()
        Me.cboOption = New System.Windows.Forms.ComboBox()
        Me.lblShiftPeriod = New System.Windows.Forms.Label()
        Me.cbShiftPeriod = New System.Windows.Forms.ComboBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.lblLunch = New System.Windows.Forms.Label()
        Me.lunchTimeTo = New System.Windows.Forms.DateTimePicker()
        Me.dinnerTimeTo = New System.Windows.Forms.DateTimePicker()
        Me.lblDinner = New System.Windows.Forms.Label()
        Me.dinnerTimeFrom = New System.Windows.Forms.DateTimePicker()
        Me.lunchTimeFrom = New System.Windows.Forms.DateTimePicker()
        Me.breakfastTimeTo = New System.Windows.Forms.DateTimePicker()
        Me.lblBreakfast = New System.Windows.Forms.Label()
        Me.breakfastTimeFrom = New System.Windows.Forms.DateTimePicker()
        Me.lblPaymentType = New System.Windows.Forms.Label()
        Me.cboPaymentType = New System.Windows.Forms.ComboBox()
        Me.nuTop = New System.Windows.Forms.NumericUpDown()
        Me.cboTop = New System.Windows.Forms.ComboBox()
        Me.cboCalcuTax = New System.Windows.Forms.ComboBox()
        Me.lblCalcuTax = New System.Windows.Forms.Label()
        Me.lstTerminal = New System.Windows.Forms.ListBox()
        Me.lblTerminal = New System.Windows.Forms.Label()
        Me.gbTopLast = New System.Windows.Forms.GroupBox()
        Me.rdoLast = New System.Windows.Forms.RadioButton()
        Me.rdoTop = New System.Windows.Forms.RadioButton()
        Me.gcListVendor = New DevExpress.XtraGrid.GridControl()
        Me.gvListVendor = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcListCustomer = New DevExpress.XtraGrid.GridControl()
        Me.gvListCustomer = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcCategory = New DevExpress.XtraGrid.GridControl()
        Me.gvCategory = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcEmployeeDepartment = New DevExpress.XtraGrid.GridControl()
        Me.gvEmployeeDepartment = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcEmployeeGroup = New DevExpress.XtraGrid.GridControl()
        Me.gvEmployeeGroup = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcTaxCode = New DevExpress.XtraGrid.GridControl()
        Me.gvTaxCode = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcEmployee = New DevExpress.XtraGrid.GridControl()
        Me.gvEmployee = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gbPosNeg = New System.Windows.Forms.GroupBox()
        Me.rdoNegative = New System.Windows.Forms.RadioButton()
        Me.rdoPositive = New System.Windows.Forms.RadioButton()
        Me.btnDesign = New System.Windows.Forms.Button()
        CType(Me.nuTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTopLast.SuspendLayout()
        CType(Me.gcListVendor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvListVendor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcListCustomer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvListCustomer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcEmployeeDepartment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvEmployeeDepartment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcEmployeeGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvEmployeeGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcTaxCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvTaxCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcEmployee, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvEmployee, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPosNeg.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboReportDay
        '
        Me.cboReportDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboReportDay, "cboReportDay")
        Me.cboReportDay.FormattingEnabled = True
        Me.cboReportDay.Items.AddRange(New Object() {resources.GetString("cboReportDay.Items"), resources.GetString("cboReportDay.Items1"), resources.GetString("cboReportDay.Items2"), resources.GetString("cboReportDay.Items3"), resources.GetString("cboReportDay.Items4"), resources.GetString("cboReportDay.Items5"), resources.GetString("cboReportDay.Items6"), resources.GetString("cboReportDay.Items7")})
        Me.cboReportDay.Name = "cboReportDay"
        '
        'lblReportTitle
        '
        resources.ApplyResources(Me.lblReportTitle, "lblReportTitle")
        Me.lblReportTitle.Name = "lblReportTitle"
        '
        'dtpDateto
        '
        resources.ApplyResources(Me.dtpDateto, "dtpDateto")
        Me.dtpDateto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateto.Name = "dtpDateto"
        '
        'dtpDateFrom
        '
        resources.ApplyResources(Me.dtpDateFrom, "dtpDateFrom")
        Me.dtpDateFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateFrom.Name = "dtpDateFrom"
        '
        'lbldateto
        '
        resources.ApplyResources(Me.lbldateto, "lbldateto")
        Me.lbldateto.Name = "lbldateto"
        '
        'lbldatefrom
        '
        resources.ApplyResources(Me.lbldatefrom, "lbldatefrom")
        Me.lbldatefrom.Name = "lbldatefrom"
        '
        'btnPreview
        '
        resources.ApplyResources(Me.btnPreview, "btnPreview")
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'cboOrderBy
        '
        Me.cboOrderBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboOrderBy, "cboOrderBy")
        Me.cboOrderBy.FormattingEnabled = True
        Me.cboOrderBy.Name = "cboOrderBy"
        '
        'lblCategory
        '
        resources.ApplyResources(Me.lblCategory, "lblCategory")
        Me.lblCategory.Name = "lblCategory"
        '
        'lblOption
        '
        resources.ApplyResources(Me.lblOption, "lblOption")
        Me.lblOption.Name = "lblOption"
        '
        'cboOption
        '
        Me.cboOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboOption, "cboOption")
        Me.cboOption.FormattingEnabled = True
        Me.cboOption.Items.AddRange(New Object() {resources.GetString("cboOption.Items"), resources.GetString("cboOption.Items1"), resources.GetString("cboOption.Items2")})
        Me.cboOption.Name = "cboOption"
        '
        'lblShiftPeriod
        '
        resources.ApplyResources(Me.lblShiftPeriod, "lblShiftPeriod")
        Me.lblShiftPeriod.Name = "lblShiftPeriod"
        '
        'cbShiftPeriod
        '
        Me.cbShiftPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbShiftPeriod, "cbShiftPeriod")
        Me.cbShiftPeriod.FormatString = "t"
        Me.cbShiftPeriod.FormattingEnabled = True
        Me.cbShiftPeriod.Name = "cbShiftPeriod"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'lblLunch
        '
        resources.ApplyResources(Me.lblLunch, "lblLunch")
        Me.lblLunch.Name = "lblLunch"
        '
        'lunchTimeTo
        '
        resources.ApplyResources(Me.lunchTimeTo, "lunchTimeTo")
        Me.lunchTimeTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.lunchTimeTo.Name = "lunchTimeTo"
        Me.lunchTimeTo.ShowUpDown = True
        Me.lunchTimeTo.Value = New Date(2015, 12, 8, 12, 31, 59, 0)
        '
        'dinnerTimeTo
        '
        resources.ApplyResources(Me.dinnerTimeTo, "dinnerTimeTo")
        Me.dinnerTimeTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dinnerTimeTo.Name = "dinnerTimeTo"
        Me.dinnerTimeTo.ShowUpDown = True
        Me.dinnerTimeTo.Value = New Date(2015, 12, 8, 12, 31, 0, 0)
        '
        'lblDinner
        '
        resources.ApplyResources(Me.lblDinner, "lblDinner")
        Me.lblDinner.Name = "lblDinner"
        '
        'dinnerTimeFrom
        '
        resources.ApplyResources(Me.dinnerTimeFrom, "dinnerTimeFrom")
        Me.dinnerTimeFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dinnerTimeFrom.Name = "dinnerTimeFrom"
        Me.dinnerTimeFrom.ShowUpDown = True
        Me.dinnerTimeFrom.Value = New Date(2015, 12, 8, 12, 31, 0, 0)
        '
        'lunchTimeFrom
        '
        resources.ApplyResources(Me.lunchTimeFrom, "lunchTimeFrom")
        Me.lunchTimeFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.lunchTimeFrom.Name = "lunchTimeFrom"
        Me.lunchTimeFrom.ShowUpDown = True
        Me.lunchTimeFrom.Value = New Date(2015, 12, 8, 12, 31, 0, 0)
        '
        'breakfastTimeTo
        '
        resources.ApplyResources(Me.breakfastTimeTo, "breakfastTimeTo")
        Me.breakfastTimeTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.breakfastTimeTo.Name = "breakfastTimeTo"
        Me.breakfastTimeTo.ShowUpDown = True
        Me.breakfastTimeTo.Value = New Date(2015, 12, 8, 12, 31, 0, 0)
        '
        'lblBreakfast
        '
        resources.ApplyResources(Me.lblBreakfast, "lblBreakfast")
        Me.lblBreakfast.Name = "lblBreakfast"
        '
        'breakfastTimeFrom
        '
        resources.ApplyResources(Me.breakfastTimeFrom, "breakfastTimeFrom")
        Me.breakfastTimeFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.breakfastTimeFrom.Name = "breakfastTimeFrom"
        Me.breakfastTimeFrom.ShowUpDown = True
        Me.breakfastTimeFrom.Value = New Date(2015, 12, 8, 12, 31, 0, 0)
        '
        'lblPaymentType
        '
        resources.ApplyResources(Me.lblPaymentType, "lblPaymentType")
        Me.lblPaymentType.Name = "lblPaymentType"
        '
        'cboPaymentType
        '
        Me.cboPaymentType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPaymentType.FormattingEnabled = True
        resources.ApplyResources(Me.cboPaymentType, "cboPaymentType")
        Me.cboPaymentType.Name = "cboPaymentType"
        '
        'nuTop
        '
        resources.ApplyResources(Me.nuTop, "nuTop")
        Me.nuTop.Name = "nuTop"
        '
        'cboTop
        '
        Me.cboTop.FormattingEnabled = True
        Me.cboTop.Items.AddRange(New Object() {resources.GetString("cboTop.Items"), resources.GetString("cboTop.Items1"), resources.GetString("cboTop.Items2")})
        resources.ApplyResources(Me.cboTop, "cboTop")
        Me.cboTop.Name = "cboTop"
        '
        'cboCalcuTax
        '
        Me.cboCalcuTax.FormattingEnabled = True
        Me.cboCalcuTax.Items.AddRange(New Object() {resources.GetString("cboCalcuTax.Items"), resources.GetString("cboCalcuTax.Items1")})
        resources.ApplyResources(Me.cboCalcuTax, "cboCalcuTax")
        Me.cboCalcuTax.Name = "cboCalcuTax"
        '
        'lblCalcuTax
        '
        resources.ApplyResources(Me.lblCalcuTax, "lblCalcuTax")
        Me.lblCalcuTax.Name = "lblCalcuTax"
        '
        'lstTerminal
        '
        Me.lstTerminal.FormattingEnabled = True
        resources.ApplyResources(Me.lstTerminal, "lstTerminal")
        Me.lstTerminal.Items.AddRange(New Object() {resources.GetString("lstTerminal.Items"), resources.GetString("lstTerminal.Items1"), resources.GetString("lstTerminal.Items2"), resources.GetString("lstTerminal.Items3"), resources.GetString("lstTerminal.Items4"), resources.GetString("lstTerminal.Items5"), resources.GetString("lstTerminal.Items6"), resources.GetString("lstTerminal.Items7"), resources.GetString("lstTerminal.Items8"), resources.GetString("lstTerminal.Items9"), resources.GetString("lstTerminal.Items10"), resources.GetString("lstTerminal.Items11"), resources.GetString("lstTerminal.Items12"), resources.GetString("lstTerminal.Items13"), resources.GetString("lstTerminal.Items14"), resources.GetString("lstTerminal.Items15"), resources.GetString("lstTerminal.Items16"), resources.GetString("lstTerminal.Items17"), resources.GetString("lstTerminal.Items18"), resources.GetString("lstTerminal.Items19"), resources.GetString("lstTerminal.Items20"), resources.GetString("lstTerminal.Items21"), resources.GetString("lstTerminal.Items22"), resources.GetString("lstTerminal.Items23"), resources.GetString("lstTerminal.Items24"), resources.GetString("lstTerminal.Items25"), resources.GetString("lstTerminal.Items26"), resources.GetString("lstTerminal.Items27"), resources.GetString("lstTerminal.Items28"), resources.GetString("lstTerminal.Items29"), resources.GetString("lstTerminal.Items30"), resources.GetString("lstTerminal.Items31"), resources.GetString("lstTerminal.Items32"), resources.GetString("lstTerminal.Items33"), resources.GetString("lstTerminal.Items34"), resources.GetString("lstTerminal.Items35"), resources.GetString("lstTerminal.Items36"), resources.GetString("lstTerminal.Items37"), resources.GetString("lstTerminal.Items38"), resources.GetString("lstTerminal.Items39"), resources.GetString("lstTerminal.Items40"), resources.GetString("lstTerminal.Items41"), resources.GetString("lstTerminal.Items42"), resources.GetString("lstTerminal.Items43"), resources.GetString("lstTerminal.Items44"), resources.GetString("lstTerminal.Items45"), resources.GetString("lstTerminal.Items46"), resources.GetString("lstTerminal.Items47"), resources.GetString("lstTerminal.Items48"), resources.GetString("lstTerminal.Items49")})
        Me.lstTerminal.Name = "lstTerminal"
        Me.lstTerminal.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        '
        'lblTerminal
        '
        resources.ApplyResources(Me.lblTerminal, "lblTerminal")
        Me.lblTerminal.Name = "lblTerminal"
        '
        'gbTopLast
        '
        Me.gbTopLast.Controls.Add(Me.rdoLast)
        Me.gbTopLast.Controls.Add(Me.rdoTop)
        Me.gbTopLast.Controls.Add(Me.nuTop)
        Me.gbTopLast.Controls.Add(Me.cboTop)
        resources.ApplyResources(Me.gbTopLast, "gbTopLast")
        Me.gbTopLast.Name = "gbTopLast"
        Me.gbTopLast.TabStop = False
        '
        'rdoLast
        '
        resources.ApplyResources(Me.rdoLast, "rdoLast")
        Me.rdoLast.Name = "rdoLast"
        Me.rdoLast.TabStop = True
        Me.rdoLast.UseVisualStyleBackColor = True
        '
        'rdoTop
        '
        resources.ApplyResources(Me.rdoTop, "rdoTop")
        Me.rdoTop.Name = "rdoTop"
        Me.rdoTop.TabStop = True
        Me.rdoTop.UseVisualStyleBackColor = True
        '
        'gcListVendor
        '
        resources.ApplyResources(Me.gcListVendor, "gcListVendor")
        Me.gcListVendor.MainView = Me.gvListVendor
        Me.gcListVendor.Name = "gcListVendor"
        Me.gcListVendor.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvListVendor})
        '
        'gvListVendor
        '
        Me.gvListVendor.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvListVendor.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvListVendor.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvListVendor.Appearance.Row.Font = CType(resources.GetObject("gvListVendor.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvListVendor.Appearance.Row.Options.UseFont = True
        Me.gvListVendor.GridControl = Me.gcListVendor
        Me.gvListVendor.IndicatorWidth = 35
        Me.gvListVendor.Name = "gvListVendor"
        Me.gvListVendor.OptionsBehavior.Editable = False
        Me.gvListVendor.OptionsBehavior.ReadOnly = True
        Me.gvListVendor.OptionsCustomization.AllowFilter = False
        Me.gvListVendor.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gvListVendor.OptionsFilter.AllowFilterEditor = False
        Me.gvListVendor.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.gvListVendor.OptionsFilter.AllowMRUFilterList = False
        Me.gvListVendor.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.gvListVendor.OptionsFind.AllowFindPanel = False
        Me.gvListVendor.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gvListVendor.OptionsSelection.CheckBoxSelectorColumnWidth = 25
        Me.gvListVendor.OptionsSelection.MultiSelect = True
        Me.gvListVendor.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvListVendor.OptionsView.ColumnAutoWidth = False
        Me.gvListVendor.OptionsView.EnableAppearanceEvenRow = True
        Me.gvListVendor.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvListVendor.OptionsView.ShowGroupPanel = False
        Me.gvListVendor.OptionsView.ShowIndicator = False
        '
        'gcListCustomer
        '
        resources.ApplyResources(Me.gcListCustomer, "gcListCustomer")
        Me.gcListCustomer.MainView = Me.gvListCustomer
        Me.gcListCustomer.Name = "gcListCustomer"
        Me.gcListCustomer.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvListCustomer})
        '
        'gvListCustomer
        '
        Me.gvListCustomer.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvListCustomer.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvListCustomer.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvListCustomer.Appearance.Row.Font = CType(resources.GetObject("gvListCustomer.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvListCustomer.Appearance.Row.Options.UseFont = True
        Me.gvListCustomer.GridControl = Me.gcListCustomer
        Me.gvListCustomer.IndicatorWidth = 35
        Me.gvListCustomer.Name = "gvListCustomer"
        Me.gvListCustomer.OptionsBehavior.Editable = False
        Me.gvListCustomer.OptionsBehavior.ReadOnly = True
        Me.gvListCustomer.OptionsCustomization.AllowFilter = False
        Me.gvListCustomer.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gvListCustomer.OptionsFilter.AllowFilterEditor = False
        Me.gvListCustomer.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.gvListCustomer.OptionsFilter.AllowMRUFilterList = False
        Me.gvListCustomer.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.gvListCustomer.OptionsFind.AllowFindPanel = False
        Me.gvListCustomer.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gvListCustomer.OptionsSelection.CheckBoxSelectorColumnWidth = 25
        Me.gvListCustomer.OptionsSelection.MultiSelect = True
        Me.gvListCustomer.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvListCustomer.OptionsView.ColumnAutoWidth = False
        Me.gvListCustomer.OptionsView.EnableAppearanceEvenRow = True
        Me.gvListCustomer.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvListCustomer.OptionsView.ShowGroupPanel = False
        Me.gvListCustomer.OptionsView.ShowIndicator = False
        '
        'gcCategory
        '
        resources.ApplyResources(Me.gcCategory, "gcCategory")
        Me.gcCategory.MainView = Me.gvCategory
        Me.gcCategory.Name = "gcCategory"
        Me.gcCategory.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvCategory})
        '
        'gvCategory
        '
        Me.gvCategory.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvCategory.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvCategory.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvCategory.Appearance.Row.Font = CType(resources.GetObject("gvCategory.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvCategory.Appearance.Row.Options.UseFont = True
        Me.gvCategory.GridControl = Me.gcCategory
        Me.gvCategory.IndicatorWidth = 35
        Me.gvCategory.Name = "gvCategory"
        Me.gvCategory.OptionsBehavior.Editable = False
        Me.gvCategory.OptionsBehavior.ReadOnly = True
        Me.gvCategory.OptionsCustomization.AllowFilter = False
        Me.gvCategory.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gvCategory.OptionsFilter.AllowFilterEditor = False
        Me.gvCategory.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.gvCategory.OptionsFilter.AllowMRUFilterList = False
        Me.gvCategory.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.gvCategory.OptionsFind.AllowFindPanel = False
        Me.gvCategory.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gvCategory.OptionsSelection.CheckBoxSelectorColumnWidth = 25
        Me.gvCategory.OptionsSelection.MultiSelect = True
        Me.gvCategory.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvCategory.OptionsView.ColumnAutoWidth = False
        Me.gvCategory.OptionsView.EnableAppearanceEvenRow = True
        Me.gvCategory.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvCategory.OptionsView.ShowGroupPanel = False
        Me.gvCategory.OptionsView.ShowIndicator = False
        '
        'gcEmployeeDepartment
        '
        resources.ApplyResources(Me.gcEmployeeDepartment, "gcEmployeeDepartment")
        Me.gcEmployeeDepartment.MainView = Me.gvEmployeeDepartment
        Me.gcEmployeeDepartment.Name = "gcEmployeeDepartment"
        Me.gcEmployeeDepartment.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvEmployeeDepartment})
        '
        'gvEmployeeDepartment
        '
        Me.gvEmployeeDepartment.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvEmployeeDepartment.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvEmployeeDepartment.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvEmployeeDepartment.Appearance.Row.Font = CType(resources.GetObject("gvEmployeeDepartment.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvEmployeeDepartment.Appearance.Row.Options.UseFont = True
        Me.gvEmployeeDepartment.GridControl = Me.gcEmployeeDepartment
        Me.gvEmployeeDepartment.IndicatorWidth = 35
        Me.gvEmployeeDepartment.Name = "gvEmployeeDepartment"
        Me.gvEmployeeDepartment.OptionsBehavior.Editable = False
        Me.gvEmployeeDepartment.OptionsBehavior.ReadOnly = True
        Me.gvEmployeeDepartment.OptionsCustomization.AllowFilter = False
        Me.gvEmployeeDepartment.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gvEmployeeDepartment.OptionsFilter.AllowFilterEditor = False
        Me.gvEmployeeDepartment.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.gvEmployeeDepartment.OptionsFilter.AllowMRUFilterList = False
        Me.gvEmployeeDepartment.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.gvEmployeeDepartment.OptionsFind.AllowFindPanel = False
        Me.gvEmployeeDepartment.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gvEmployeeDepartment.OptionsSelection.CheckBoxSelectorColumnWidth = 25
        Me.gvEmployeeDepartment.OptionsSelection.MultiSelect = True
        Me.gvEmployeeDepartment.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvEmployeeDepartment.OptionsView.ColumnAutoWidth = False
        Me.gvEmployeeDepartment.OptionsView.EnableAppearanceEvenRow = True
        Me.gvEmployeeDepartment.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvEmployeeDepartment.OptionsView.ShowGroupPanel = False
        Me.gvEmployeeDepartment.OptionsView.ShowIndicator = False
        '
        'gcEmployeeGroup
        '
        resources.ApplyResources(Me.gcEmployeeGroup, "gcEmployeeGroup")
        Me.gcEmployeeGroup.MainView = Me.gvEmployeeGroup
        Me.gcEmployeeGroup.Name = "gcEmployeeGroup"
        Me.gcEmployeeGroup.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvEmployeeGroup})
        '
        'gvEmployeeGroup
        '
        Me.gvEmployeeGroup.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvEmployeeGroup.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvEmployeeGroup.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvEmployeeGroup.Appearance.Row.Font = CType(resources.GetObject("gvEmployeeGroup.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvEmployeeGroup.Appearance.Row.Options.UseFont = True
        Me.gvEmployeeGroup.GridControl = Me.gcEmployeeGroup
        Me.gvEmployeeGroup.IndicatorWidth = 35
        Me.gvEmployeeGroup.Name = "gvEmployeeGroup"
        Me.gvEmployeeGroup.OptionsBehavior.Editable = False
        Me.gvEmployeeGroup.OptionsBehavior.ReadOnly = True
        Me.gvEmployeeGroup.OptionsCustomization.AllowFilter = False
        Me.gvEmployeeGroup.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gvEmployeeGroup.OptionsFilter.AllowFilterEditor = False
        Me.gvEmployeeGroup.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.gvEmployeeGroup.OptionsFilter.AllowMRUFilterList = False
        Me.gvEmployeeGroup.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.gvEmployeeGroup.OptionsFind.AllowFindPanel = False
        Me.gvEmployeeGroup.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gvEmployeeGroup.OptionsSelection.CheckBoxSelectorColumnWidth = 25
        Me.gvEmployeeGroup.OptionsSelection.MultiSelect = True
        Me.gvEmployeeGroup.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvEmployeeGroup.OptionsView.ColumnAutoWidth = False
        Me.gvEmployeeGroup.OptionsView.EnableAppearanceEvenRow = True
        Me.gvEmployeeGroup.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvEmployeeGroup.OptionsView.ShowGroupPanel = False
        Me.gvEmployeeGroup.OptionsView.ShowIndicator = False
        '
        'gcTaxCode
        '
        resources.ApplyResources(Me.gcTaxCode, "gcTaxCode")
        Me.gcTaxCode.MainView = Me.gvTaxCode
        Me.gcTaxCode.Name = "gcTaxCode"
        Me.gcTaxCode.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvTaxCode})
        '
        'gvTaxCode
        '
        Me.gvTaxCode.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvTaxCode.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvTaxCode.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvTaxCode.Appearance.Row.Font = CType(resources.GetObject("gvTaxCode.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvTaxCode.Appearance.Row.Options.UseFont = True
        Me.gvTaxCode.GridControl = Me.gcTaxCode
        Me.gvTaxCode.IndicatorWidth = 35
        Me.gvTaxCode.Name = "gvTaxCode"
        Me.gvTaxCode.OptionsBehavior.Editable = False
        Me.gvTaxCode.OptionsBehavior.ReadOnly = True
        Me.gvTaxCode.OptionsCustomization.AllowFilter = False
        Me.gvTaxCode.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gvTaxCode.OptionsFilter.AllowFilterEditor = False
        Me.gvTaxCode.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.gvTaxCode.OptionsFilter.AllowMRUFilterList = False
        Me.gvTaxCode.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.gvTaxCode.OptionsFind.AllowFindPanel = False
        Me.gvTaxCode.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gvTaxCode.OptionsSelection.CheckBoxSelectorColumnWidth = 25
        Me.gvTaxCode.OptionsSelection.MultiSelect = True
        Me.gvTaxCode.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvTaxCode.OptionsView.ColumnAutoWidth = False
        Me.gvTaxCode.OptionsView.EnableAppearanceEvenRow = True
        Me.gvTaxCode.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvTaxCode.OptionsView.ShowGroupPanel = False
        Me.gvTaxCode.OptionsView.ShowIndicator = False
        '
        'gcEmployee
        '
        resources.ApplyResources(Me.gcEmployee, "gcEmployee")
        Me.gcEmployee.MainView = Me.gvEmployee
        Me.gcEmployee.Name = "gcEmployee"
        Me.gcEmployee.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvEmployee})
        '
        'gvEmployee
        '
        Me.gvEmployee.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvEmployee.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvEmployee.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvEmployee.Appearance.Row.Font = CType(resources.GetObject("gvEmployee.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvEmployee.Appearance.Row.Options.UseFont = True
        Me.gvEmployee.GridControl = Me.gcEmployee
        Me.gvEmployee.IndicatorWidth = 35
        Me.gvEmployee.Name = "gvEmployee"
        Me.gvEmployee.OptionsBehavior.Editable = False
        Me.gvEmployee.OptionsBehavior.ReadOnly = True
        Me.gvEmployee.OptionsCustomization.AllowFilter = False
        Me.gvEmployee.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gvEmployee.OptionsFilter.AllowFilterEditor = False
        Me.gvEmployee.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.gvEmployee.OptionsFilter.AllowMRUFilterList = False
        Me.gvEmployee.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.gvEmployee.OptionsFind.AllowFindPanel = False
        Me.gvEmployee.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gvEmployee.OptionsSelection.CheckBoxSelectorColumnWidth = 25
        Me.gvEmployee.OptionsSelection.MultiSelect = True
        Me.gvEmployee.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvEmployee.OptionsView.ColumnAutoWidth = False
        Me.gvEmployee.OptionsView.EnableAppearanceEvenRow = True
        Me.gvEmployee.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvEmployee.OptionsView.ShowGroupPanel = False
        Me.gvEmployee.OptionsView.ShowIndicator = False
        '
        'gbPosNeg
        '
        Me.gbPosNeg.Controls.Add(Me.rdoNegative)
        Me.gbPosNeg.Controls.Add(Me.rdoPositive)
        resources.ApplyResources(Me.gbPosNeg, "gbPosNeg")
        Me.gbPosNeg.Name = "gbPosNeg"
        Me.gbPosNeg.TabStop = False
        '
        'rdoNegative
        '
        resources.ApplyResources(Me.rdoNegative, "rdoNegative")
        Me.rdoNegative.Name = "rdoNegative"
        Me.rdoNegative.TabStop = True
        Me.rdoNegative.UseVisualStyleBackColor = True
        '
        'rdoPositive
        '
        resources.ApplyResources(Me.rdoPositive, "rdoPositive")
        Me.rdoPositive.Name = "rdoPositive"
        Me.rdoPositive.TabStop = True
        Me.rdoPositive.UseVisualStyleBackColor = True
        '
        'btnDesign
        '
        resources.ApplyResources(Me.btnDesign, "btnDesign")
        Me.btnDesign.Name = "btnDesign"
        Me.btnDesign.UseVisualStyleBackColor = True
        '
        'frmReportOption
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnDesign)
        Me.Controls.Add(Me.gbPosNeg)
        Me.Controls.Add(Me.gcEmployee)
        Me.Controls.Add(Me.gcTaxCode)
        Me.Controls.Add(Me.gcEmployeeGroup)
        Me.Controls.Add(Me.gcEmployeeDepartment)
        Me.Controls.Add(Me.gcCategory)
        Me.Controls.Add(Me.gcListCustomer)
        Me.Controls.Add(Me.gcListVendor)
        Me.Controls.Add(Me.gbTopLast)
        Me.Controls.Add(Me.lblTerminal)
        Me.Controls.Add(Me.lstTerminal)
        Me.Controls.Add(Me.lblCalcuTax)
        Me.Controls.Add(Me.cboCalcuTax)
        Me.Controls.Add(Me.lblPaymentType)
        Me.Controls.Add(Me.cboPaymentType)
        Me.Controls.Add(Me.breakfastTimeTo)
        Me.Controls.Add(Me.lblBreakfast)
        Me.Controls.Add(Me.breakfastTimeFrom)
        Me.Controls.Add(Me.dinnerTimeTo)
        Me.Controls.Add(Me.lblDinner)
        Me.Controls.Add(Me.dinnerTimeFrom)
        Me.Controls.Add(Me.lunchTimeTo)
        Me.Controls.Add(Me.lblLunch)
        Me.Controls.Add(Me.lunchTimeFrom)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.cbShiftPeriod)
        Me.Controls.Add(Me.lblShiftPeriod)
        Me.Controls.Add(Me.lblOption)
        Me.Controls.Add(Me.cboOption)
        Me.Controls.Add(Me.lblCategory)
        Me.Controls.Add(Me.cboOrderBy)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.dtpDateto)
        Me.Controls.Add(Me.dtpDateFrom)
        Me.Controls.Add(Me.lbldateto)
        Me.Controls.Add(Me.lbldatefrom)
        Me.Controls.Add(Me.lblReportTitle)
        Me.Controls.Add(Me.cboReportDay)
        Me.Name = "frmReportOption"
        Me.TopMost = True
        CType(Me.nuTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTopLast.ResumeLayout(False)
        Me.gbTopLast.PerformLayout()
        CType(Me.gcListVendor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvListVendor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcListCustomer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvListCustomer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcEmployeeDepartment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvEmployeeDepartment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcEmployeeGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvEmployeeGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcTaxCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvTaxCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcEmployee, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvEmployee, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPosNeg.ResumeLayout(False)
        Me.gbPosNeg.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
