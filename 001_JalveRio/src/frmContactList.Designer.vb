Partial Class frmContactList
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContactList))
        Me.scMain = New System.Windows.Forms.SplitContainer()
        Me.btnVehicle = New System.Windows.Forms.Button()
        Me.btnAvoipCall = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tGeneral = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.chkContactListShowGroup = New System.Windows.Forms.CheckBox()
        Me.chkTtlSpending = New System.Windows.Forms.CheckBox()
        Me.chkContactListAltEmail = New System.Windows.Forms.CheckBox()
        Me.chkContactListShowAssign = New System.Windows.Forms.CheckBox()
        Me.btnInvertSelection = New System.Windows.Forms.Button()
        Me.chkShowCustomFields = New System.Windows.Forms.CheckBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtServiceRec = New System.Windows.Forms.TextBox()
        Me.chkThingsLocker = New System.Windows.Forms.CheckBox()
        Me.tDates = New System.Windows.Forms.TabPage()
        Me.chkAppointmentFr = New System.Windows.Forms.CheckBox()
        Me.dtpAppointMentTo = New System.Windows.Forms.DateTimePicker()
        Me.dtpAppointMentFr = New System.Windows.Forms.DateTimePicker()
        Me.chkCustomerFrom = New System.Windows.Forms.CheckBox()
        Me.dtpEntryTo = New System.Windows.Forms.DateTimePicker()
        Me.dtpEntryFr = New System.Windows.Forms.DateTimePicker()
        Me.tReceipt = New System.Windows.Forms.TabPage()
        Me.chkPickupDate = New System.Windows.Forms.CheckBox()
        Me.dtppickupfr = New System.Windows.Forms.DateTimePicker()
        Me.dtpwarrantyto = New System.Windows.Forms.DateTimePicker()
        Me.dtpservicefr = New System.Windows.Forms.DateTimePicker()
        Me.dtpwarrantyfr = New System.Windows.Forms.DateTimePicker()
        Me.dtppickupto = New System.Windows.Forms.DateTimePicker()
        Me.chkWarrantyDate = New System.Windows.Forms.CheckBox()
        Me.dtpserviceto = New System.Windows.Forms.DateTimePicker()
        Me.chkServiceDate = New System.Windows.Forms.CheckBox()
        Me.tRelation = New System.Windows.Forms.TabPage()
        Me.txtRelationContactNo = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboRelation = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkShowRelation = New System.Windows.Forms.CheckBox()
        Me.tVoucher = New System.Windows.Forms.TabPage()
        Me.chkDisplayVoucher = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtVoucherNoEnd = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtVoucherNoStart = New System.Windows.Forms.TextBox()
        Me.tAccounting = New System.Windows.Forms.TabPage()
        Me.chkHaveOutStanding = New System.Windows.Forms.CheckBox()
        Me.chkTransactionFromTo = New System.Windows.Forms.CheckBox()
        Me.dtpTransTo = New System.Windows.Forms.DateTimePicker()
        Me.dtpTransFr = New System.Windows.Forms.DateTimePicker()
        Me.tVehicle = New System.Windows.Forms.TabPage()
        Me.chkEnableVehicle = New System.Windows.Forms.CheckBox()
        Me.txtEngineNo = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtVIN = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtMaker = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtColor = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtModel = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtRegNo = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.tBulkAssign = New System.Windows.Forms.TabPage()
        Me.btnClearAllAssign = New System.Windows.Forms.Button()
        Me.btnClearSelectedAssign = New System.Windows.Forms.Button()
        Me.btnSubmitAssign = New System.Windows.Forms.Button()
        Me.cboAssignContactTo = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.tPrepaid = New System.Windows.Forms.TabPage()
        Me.btnResetSelectedPrepaid = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnSearchCustomer = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.gcContact = New DevExpress.XtraGrid.GridControl()
        Me.gvContact = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SyncNowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContactGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContactSourceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebtorTermsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DocumentScanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportCustomFieldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SMSSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InvoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InvoiceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContactsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Edit4xToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.EventCategoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EventListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalendarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EventAttendanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EventCategoryToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RelationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FingerPrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnrollToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerificationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeletToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.BulkEditPrepaidResetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JobsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JobListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JobSheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MembershipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecurrenceToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.WithdrawCommissionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommissionListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComissionSummaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MembershipCategoryToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MembershipConsignmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LockerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenLockerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintLockerContentListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintLockerContentForIndividualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintLockerTransactionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintLockerContentListByLockerNoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServicesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsTasksList = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsNewTask = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportTaskListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsServiceHistoryList = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsNewServiceHistory = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ServiceTaskTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServiceHistoryGroupNoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.CallDetailRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecurrenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SMSMOResponseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlertFormToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MailingAddressToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.FullContactListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndividualContactToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.SummaryCaseandTaskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContactServiceHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ByContactsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ByEmployeesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndividualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.PurchaseHistoryToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreditNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CreditBalanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreditBalanceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreditHistoryByContactToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DailyCreditReportByTerminalAndCustomerGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdminCreditAdjustByCustomerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomerRedemptionBalanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomersRedemptionBalanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomerRedemptionHistoryToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CallListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CallListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndividualCallListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndividualWServCallRecordsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AgingReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AgingReportToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AgingWithItemsReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndividualAgingReportToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AgingWithCustomerVehicleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AgingWithCustomerVehicleDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportDesignerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesignToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalesReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomerTopSalesReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomerSalesReportDailyWeeklyMonthlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomerWithNoSalesReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomerSalesReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndividualSalesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndividualItemSalesReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnISMS = New System.Windows.Forms.ToolStripMenuItem()
        Me.BulkSMSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompareSMSSentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendContactInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportISMSContactGroupAndListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmployeeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewEmployeeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmployeeListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmployeeTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmployeeGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DepartmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WorkPatternToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuotationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewQuotationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuotationListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuotationStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuotationHeaderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAttn = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttendanceClockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttendanceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.UploadAttendanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tPopulateTTLSpent = New System.Windows.Forms.Timer(Me.components)
        Me.imgCat = New System.Windows.Forms.ImageList(Me.components)
        Me.tLoadingContactList = New System.Windows.Forms.Timer(Me.components)
        Me.tExportContact = New System.Windows.Forms.Timer(Me.components)
        Me.RecurrenceToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.scMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scMain.Panel1.SuspendLayout()
        Me.scMain.Panel2.SuspendLayout()
        Me.scMain.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tGeneral.SuspendLayout()
        Me.tDates.SuspendLayout()
        Me.tReceipt.SuspendLayout()
        Me.tRelation.SuspendLayout()
        Me.tVoucher.SuspendLayout()
        Me.tAccounting.SuspendLayout()
        Me.tVehicle.SuspendLayout()
        Me.tBulkAssign.SuspendLayout()
        Me.tPrepaid.SuspendLayout()
        CType(Me.gcContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvContact, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'scMain
        '
        resources.ApplyResources(Me.scMain, "scMain")
        Me.scMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scMain.Name = "scMain"
        '
        'scMain.Panel1
        '
        Me.scMain.Panel1.Controls.Add(Me.btnVehicle)
        Me.scMain.Panel1.Controls.Add(Me.btnAvoipCall)
        Me.scMain.Panel1.Controls.Add(Me.TabControl1)
        Me.scMain.Panel1.Controls.Add(Me.btnReset)
        Me.scMain.Panel1.Controls.Add(Me.btnSearchCustomer)
        '
        'scMain.Panel2
        '
        Me.scMain.Panel2.Controls.Add(Me.btnPrint)
        Me.scMain.Panel2.Controls.Add(Me.gcContact)
        '
        'btnVehicle
        '
        resources.ApplyResources(Me.btnVehicle, "btnVehicle")
        Me.btnVehicle.Name = "btnVehicle"
        Me.btnVehicle.UseVisualStyleBackColor = True
        '
        'btnAvoipCall
        '
        resources.ApplyResources(Me.btnAvoipCall, "btnAvoipCall")
        Me.btnAvoipCall.Name = "btnAvoipCall"
        Me.btnAvoipCall.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tGeneral)
        Me.TabControl1.Controls.Add(Me.tDates)
        Me.TabControl1.Controls.Add(Me.tReceipt)
        Me.TabControl1.Controls.Add(Me.tRelation)
        Me.TabControl1.Controls.Add(Me.tVoucher)
        Me.TabControl1.Controls.Add(Me.tAccounting)
        Me.TabControl1.Controls.Add(Me.tVehicle)
        Me.TabControl1.Controls.Add(Me.tBulkAssign)
        Me.TabControl1.Controls.Add(Me.tPrepaid)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tGeneral
        '
        Me.tGeneral.Controls.Add(Me.Button1)
        Me.tGeneral.Controls.Add(Me.chkContactListShowGroup)
        Me.tGeneral.Controls.Add(Me.chkTtlSpending)
        Me.tGeneral.Controls.Add(Me.chkContactListAltEmail)
        Me.tGeneral.Controls.Add(Me.chkContactListShowAssign)
        Me.tGeneral.Controls.Add(Me.btnInvertSelection)
        Me.tGeneral.Controls.Add(Me.chkShowCustomFields)
        Me.tGeneral.Controls.Add(Me.lblInfo)
        Me.tGeneral.Controls.Add(Me.Label1)
        Me.tGeneral.Controls.Add(Me.txtServiceRec)
        Me.tGeneral.Controls.Add(Me.chkThingsLocker)
        resources.ApplyResources(Me.tGeneral, "tGeneral")
        Me.tGeneral.Name = "tGeneral"
        Me.tGeneral.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'chkContactListShowGroup
        '
        resources.ApplyResources(Me.chkContactListShowGroup, "chkContactListShowGroup")
        Me.chkContactListShowGroup.Name = "chkContactListShowGroup"
        Me.chkContactListShowGroup.UseVisualStyleBackColor = True
        '
        'chkTtlSpending
        '
        resources.ApplyResources(Me.chkTtlSpending, "chkTtlSpending")
        Me.chkTtlSpending.Name = "chkTtlSpending"
        Me.chkTtlSpending.UseVisualStyleBackColor = True
        '
        'chkContactListAltEmail
        '
        resources.ApplyResources(Me.chkContactListAltEmail, "chkContactListAltEmail")
        Me.chkContactListAltEmail.Name = "chkContactListAltEmail"
        Me.chkContactListAltEmail.UseVisualStyleBackColor = True
        '
        'chkContactListShowAssign
        '
        resources.ApplyResources(Me.chkContactListShowAssign, "chkContactListShowAssign")
        Me.chkContactListShowAssign.Name = "chkContactListShowAssign"
        Me.chkContactListShowAssign.UseVisualStyleBackColor = True
        '
        'btnInvertSelection
        '
        resources.ApplyResources(Me.btnInvertSelection, "btnInvertSelection")
        Me.btnInvertSelection.Name = "btnInvertSelection"
        Me.btnInvertSelection.UseVisualStyleBackColor = True
        '
        'chkShowCustomFields
        '
        resources.ApplyResources(Me.chkShowCustomFields, "chkShowCustomFields")
        Me.chkShowCustomFields.Name = "chkShowCustomFields"
        Me.chkShowCustomFields.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        resources.ApplyResources(Me.lblInfo, "lblInfo")
        Me.lblInfo.BackColor = System.Drawing.Color.Black
        Me.lblInfo.ForeColor = System.Drawing.Color.White
        Me.lblInfo.Name = "lblInfo"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtServiceRec
        '
        resources.ApplyResources(Me.txtServiceRec, "txtServiceRec")
        Me.txtServiceRec.Name = "txtServiceRec"
        '
        'chkThingsLocker
        '
        resources.ApplyResources(Me.chkThingsLocker, "chkThingsLocker")
        Me.chkThingsLocker.Name = "chkThingsLocker"
        Me.chkThingsLocker.UseVisualStyleBackColor = True
        '
        'tDates
        '
        Me.tDates.Controls.Add(Me.chkAppointmentFr)
        Me.tDates.Controls.Add(Me.dtpAppointMentTo)
        Me.tDates.Controls.Add(Me.dtpAppointMentFr)
        Me.tDates.Controls.Add(Me.chkCustomerFrom)
        Me.tDates.Controls.Add(Me.dtpEntryTo)
        Me.tDates.Controls.Add(Me.dtpEntryFr)
        resources.ApplyResources(Me.tDates, "tDates")
        Me.tDates.Name = "tDates"
        Me.tDates.UseVisualStyleBackColor = True
        '
        'chkAppointmentFr
        '
        resources.ApplyResources(Me.chkAppointmentFr, "chkAppointmentFr")
        Me.chkAppointmentFr.Name = "chkAppointmentFr"
        Me.chkAppointmentFr.UseMnemonic = False
        Me.chkAppointmentFr.UseVisualStyleBackColor = True
        '
        'dtpAppointMentTo
        '
        resources.ApplyResources(Me.dtpAppointMentTo, "dtpAppointMentTo")
        Me.dtpAppointMentTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpAppointMentTo.Name = "dtpAppointMentTo"
        '
        'dtpAppointMentFr
        '
        resources.ApplyResources(Me.dtpAppointMentFr, "dtpAppointMentFr")
        Me.dtpAppointMentFr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpAppointMentFr.Name = "dtpAppointMentFr"
        '
        'chkCustomerFrom
        '
        resources.ApplyResources(Me.chkCustomerFrom, "chkCustomerFrom")
        Me.chkCustomerFrom.Name = "chkCustomerFrom"
        Me.chkCustomerFrom.UseVisualStyleBackColor = True
        '
        'dtpEntryTo
        '
        resources.ApplyResources(Me.dtpEntryTo, "dtpEntryTo")
        Me.dtpEntryTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpEntryTo.Name = "dtpEntryTo"
        '
        'dtpEntryFr
        '
        resources.ApplyResources(Me.dtpEntryFr, "dtpEntryFr")
        Me.dtpEntryFr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpEntryFr.Name = "dtpEntryFr"
        '
        'tReceipt
        '
        Me.tReceipt.Controls.Add(Me.chkPickupDate)
        Me.tReceipt.Controls.Add(Me.dtppickupfr)
        Me.tReceipt.Controls.Add(Me.dtpwarrantyto)
        Me.tReceipt.Controls.Add(Me.dtpservicefr)
        Me.tReceipt.Controls.Add(Me.dtpwarrantyfr)
        Me.tReceipt.Controls.Add(Me.dtppickupto)
        Me.tReceipt.Controls.Add(Me.chkWarrantyDate)
        Me.tReceipt.Controls.Add(Me.dtpserviceto)
        Me.tReceipt.Controls.Add(Me.chkServiceDate)
        resources.ApplyResources(Me.tReceipt, "tReceipt")
        Me.tReceipt.Name = "tReceipt"
        Me.tReceipt.UseVisualStyleBackColor = True
        '
        'chkPickupDate
        '
        resources.ApplyResources(Me.chkPickupDate, "chkPickupDate")
        Me.chkPickupDate.Name = "chkPickupDate"
        Me.chkPickupDate.UseVisualStyleBackColor = True
        '
        'dtppickupfr
        '
        resources.ApplyResources(Me.dtppickupfr, "dtppickupfr")
        Me.dtppickupfr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtppickupfr.Name = "dtppickupfr"
        '
        'dtpwarrantyto
        '
        resources.ApplyResources(Me.dtpwarrantyto, "dtpwarrantyto")
        Me.dtpwarrantyto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpwarrantyto.Name = "dtpwarrantyto"
        '
        'dtpservicefr
        '
        resources.ApplyResources(Me.dtpservicefr, "dtpservicefr")
        Me.dtpservicefr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpservicefr.Name = "dtpservicefr"
        '
        'dtpwarrantyfr
        '
        resources.ApplyResources(Me.dtpwarrantyfr, "dtpwarrantyfr")
        Me.dtpwarrantyfr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpwarrantyfr.Name = "dtpwarrantyfr"
        '
        'dtppickupto
        '
        resources.ApplyResources(Me.dtppickupto, "dtppickupto")
        Me.dtppickupto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtppickupto.Name = "dtppickupto"
        '
        'chkWarrantyDate
        '
        resources.ApplyResources(Me.chkWarrantyDate, "chkWarrantyDate")
        Me.chkWarrantyDate.Name = "chkWarrantyDate"
        Me.chkWarrantyDate.UseVisualStyleBackColor = True
        '
        'dtpserviceto
        '
        resources.ApplyResources(Me.dtpserviceto, "dtpserviceto")
        Me.dtpserviceto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpserviceto.Name = "dtpserviceto"
        '
        'chkServiceDate
        '
        resources.ApplyResources(Me.chkServiceDate, "chkServiceDate")
        Me.chkServiceDate.Name = "chkServiceDate"
        Me.chkServiceDate.UseVisualStyleBackColor = True
        '
        'tRelation
        '
        Me.tRelation.Controls.Add(Me.txtRelationContactNo)
        Me.tRelation.Controls.Add(Me.Label10)
        Me.tRelation.Controls.Add(Me.cboRelation)
        Me.tRelation.Controls.Add(Me.Label2)
        Me.tRelation.Controls.Add(Me.chkShowRelation)
        resources.ApplyResources(Me.tRelation, "tRelation")
        Me.tRelation.Name = "tRelation"
        Me.tRelation.UseVisualStyleBackColor = True
        '
        'txtRelationContactNo
        '
        resources.ApplyResources(Me.txtRelationContactNo, "txtRelationContactNo")
        Me.txtRelationContactNo.Name = "txtRelationContactNo"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'cboRelation
        '
        Me.cboRelation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboRelation, "cboRelation")
        Me.cboRelation.FormattingEnabled = True
        Me.cboRelation.Name = "cboRelation"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'chkShowRelation
        '
        resources.ApplyResources(Me.chkShowRelation, "chkShowRelation")
        Me.chkShowRelation.Name = "chkShowRelation"
        Me.chkShowRelation.UseVisualStyleBackColor = True
        '
        'tVoucher
        '
        Me.tVoucher.Controls.Add(Me.chkDisplayVoucher)
        Me.tVoucher.Controls.Add(Me.Label17)
        Me.tVoucher.Controls.Add(Me.txtVoucherNoEnd)
        Me.tVoucher.Controls.Add(Me.Label18)
        Me.tVoucher.Controls.Add(Me.txtVoucherNoStart)
        resources.ApplyResources(Me.tVoucher, "tVoucher")
        Me.tVoucher.Name = "tVoucher"
        Me.tVoucher.UseVisualStyleBackColor = True
        '
        'chkDisplayVoucher
        '
        resources.ApplyResources(Me.chkDisplayVoucher, "chkDisplayVoucher")
        Me.chkDisplayVoucher.Name = "chkDisplayVoucher"
        Me.chkDisplayVoucher.UseVisualStyleBackColor = True
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'txtVoucherNoEnd
        '
        resources.ApplyResources(Me.txtVoucherNoEnd, "txtVoucherNoEnd")
        Me.txtVoucherNoEnd.Name = "txtVoucherNoEnd"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'txtVoucherNoStart
        '
        resources.ApplyResources(Me.txtVoucherNoStart, "txtVoucherNoStart")
        Me.txtVoucherNoStart.Name = "txtVoucherNoStart"
        '
        'tAccounting
        '
        Me.tAccounting.Controls.Add(Me.chkHaveOutStanding)
        Me.tAccounting.Controls.Add(Me.chkTransactionFromTo)
        Me.tAccounting.Controls.Add(Me.dtpTransTo)
        Me.tAccounting.Controls.Add(Me.dtpTransFr)
        resources.ApplyResources(Me.tAccounting, "tAccounting")
        Me.tAccounting.Name = "tAccounting"
        Me.tAccounting.UseVisualStyleBackColor = True
        '
        'chkHaveOutStanding
        '
        resources.ApplyResources(Me.chkHaveOutStanding, "chkHaveOutStanding")
        Me.chkHaveOutStanding.Name = "chkHaveOutStanding"
        Me.chkHaveOutStanding.UseVisualStyleBackColor = True
        '
        'chkTransactionFromTo
        '
        resources.ApplyResources(Me.chkTransactionFromTo, "chkTransactionFromTo")
        Me.chkTransactionFromTo.Name = "chkTransactionFromTo"
        Me.chkTransactionFromTo.UseVisualStyleBackColor = True
        '
        'dtpTransTo
        '
        resources.ApplyResources(Me.dtpTransTo, "dtpTransTo")
        Me.dtpTransTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTransTo.Name = "dtpTransTo"
        '
        'dtpTransFr
        '
        resources.ApplyResources(Me.dtpTransFr, "dtpTransFr")
        Me.dtpTransFr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTransFr.Name = "dtpTransFr"
        '
        'tVehicle
        '
        Me.tVehicle.Controls.Add(Me.chkEnableVehicle)
        Me.tVehicle.Controls.Add(Me.txtEngineNo)
        Me.tVehicle.Controls.Add(Me.Label26)
        Me.tVehicle.Controls.Add(Me.txtVIN)
        Me.tVehicle.Controls.Add(Me.Label27)
        Me.tVehicle.Controls.Add(Me.txtMaker)
        Me.tVehicle.Controls.Add(Me.Label28)
        Me.tVehicle.Controls.Add(Me.txtColor)
        Me.tVehicle.Controls.Add(Me.Label30)
        Me.tVehicle.Controls.Add(Me.txtModel)
        Me.tVehicle.Controls.Add(Me.Label23)
        Me.tVehicle.Controls.Add(Me.txtRegNo)
        Me.tVehicle.Controls.Add(Me.Label24)
        resources.ApplyResources(Me.tVehicle, "tVehicle")
        Me.tVehicle.Name = "tVehicle"
        Me.tVehicle.UseVisualStyleBackColor = True
        '
        'chkEnableVehicle
        '
        resources.ApplyResources(Me.chkEnableVehicle, "chkEnableVehicle")
        Me.chkEnableVehicle.Name = "chkEnableVehicle"
        Me.chkEnableVehicle.UseVisualStyleBackColor = True
        '
        'txtEngineNo
        '
        resources.ApplyResources(Me.txtEngineNo, "txtEngineNo")
        Me.txtEngineNo.Name = "txtEngineNo"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'txtVIN
        '
        resources.ApplyResources(Me.txtVIN, "txtVIN")
        Me.txtVIN.Name = "txtVIN"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'txtMaker
        '
        resources.ApplyResources(Me.txtMaker, "txtMaker")
        Me.txtMaker.Name = "txtMaker"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'txtColor
        '
        resources.ApplyResources(Me.txtColor, "txtColor")
        Me.txtColor.Name = "txtColor"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'txtModel
        '
        resources.ApplyResources(Me.txtModel, "txtModel")
        Me.txtModel.Name = "txtModel"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'txtRegNo
        '
        resources.ApplyResources(Me.txtRegNo, "txtRegNo")
        Me.txtRegNo.Name = "txtRegNo"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'tBulkAssign
        '
        Me.tBulkAssign.Controls.Add(Me.btnClearAllAssign)
        Me.tBulkAssign.Controls.Add(Me.btnClearSelectedAssign)
        Me.tBulkAssign.Controls.Add(Me.btnSubmitAssign)
        Me.tBulkAssign.Controls.Add(Me.cboAssignContactTo)
        Me.tBulkAssign.Controls.Add(Me.Label32)
        resources.ApplyResources(Me.tBulkAssign, "tBulkAssign")
        Me.tBulkAssign.Name = "tBulkAssign"
        Me.tBulkAssign.UseVisualStyleBackColor = True
        '
        'btnClearAllAssign
        '
        resources.ApplyResources(Me.btnClearAllAssign, "btnClearAllAssign")
        Me.btnClearAllAssign.Name = "btnClearAllAssign"
        Me.btnClearAllAssign.UseVisualStyleBackColor = True
        '
        'btnClearSelectedAssign
        '
        resources.ApplyResources(Me.btnClearSelectedAssign, "btnClearSelectedAssign")
        Me.btnClearSelectedAssign.Name = "btnClearSelectedAssign"
        Me.btnClearSelectedAssign.UseVisualStyleBackColor = True
        '
        'btnSubmitAssign
        '
        resources.ApplyResources(Me.btnSubmitAssign, "btnSubmitAssign")
        Me.btnSubmitAssign.Name = "btnSubmitAssign"
        Me.btnSubmitAssign.UseVisualStyleBackColor = True
        '
        'cboAssignContactTo
        '
        Me.cboAssignContactTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboAssignContactTo, "cboAssignContactTo")
        Me.cboAssignContactTo.FormattingEnabled = True
        Me.cboAssignContactTo.Name = "cboAssignContactTo"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'tPrepaid
        '
        Me.tPrepaid.Controls.Add(Me.btnResetSelectedPrepaid)
        resources.ApplyResources(Me.tPrepaid, "tPrepaid")
        Me.tPrepaid.Name = "tPrepaid"
        Me.tPrepaid.UseVisualStyleBackColor = True
        '
        'btnResetSelectedPrepaid
        '
        resources.ApplyResources(Me.btnResetSelectedPrepaid, "btnResetSelectedPrepaid")
        Me.btnResetSelectedPrepaid.Name = "btnResetSelectedPrepaid"
        Me.btnResetSelectedPrepaid.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnSearchCustomer
        '
        Me.btnSearchCustomer.Image = My.Resources.Resources.Preview
        resources.ApplyResources(Me.btnSearchCustomer, "btnSearchCustomer")
        Me.btnSearchCustomer.Name = "btnSearchCustomer"
        Me.btnSearchCustomer.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'gcContact
        '
        resources.ApplyResources(Me.gcContact, "gcContact")
        Me.gcContact.MainView = Me.gvContact
        Me.gcContact.Name = "gcContact"
        Me.gcContact.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvContact})
        '
        'gvContact
        '
        Me.gvContact.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvContact.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvContact.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvContact.GridControl = Me.gcContact
        Me.gvContact.IndicatorWidth = 50
        Me.gvContact.Name = "gvContact"
        Me.gvContact.OptionsBehavior.Editable = False
        Me.gvContact.OptionsFind.AlwaysVisible = True
        Me.gvContact.OptionsPrint.PrintPreview = True
        Me.gvContact.OptionsSelection.CheckBoxSelectorColumnWidth = 60
        Me.gvContact.OptionsSelection.MultiSelect = True
        Me.gvContact.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvContact.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvContact.OptionsView.EnableAppearanceEvenRow = True
        Me.gvContact.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        Me.gvContact.OptionsView.ShowAutoFilterRow = True
        Me.gvContact.OptionsView.ShowFooter = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AllowMerge = False
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetupToolStripMenuItem, Me.InvoiceToolStripMenuItem, Me.ContactsToolStripMenuItem, Me.JobsToolStripMenuItem, Me.MembershipToolStripMenuItem, Me.LockerToolStripMenuItem, Me.ServicesToolStripMenuItem, Me.ReportToolStripMenuItem, Me.btnISMS, Me.EmployeeToolStripMenuItem, Me.QuotationToolStripMenuItem, Me.btnAttn})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'SetupToolStripMenuItem
        '
        Me.SetupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SyncNowToolStripMenuItem, Me.ContactGroupToolStripMenuItem, Me.RecurrenceToolToolStripMenuItem, Me.ContactSourceToolStripMenuItem, Me.DebtorTermsToolStripMenuItem, Me.DocumentScanToolStripMenuItem, Me.AlertToolStripMenuItem, Me.ToolStripMenuItem12, Me.ExportToolStripMenuItem, Me.ImportToolStripMenuItem, Me.ImportCustomFieldToolStripMenuItem, Me.PrintToolStripMenuItem, Me.ToolStripMenuItem6, Me.SettingToolStripMenuItem, Me.SMSSettingToolStripMenuItem, Me.SettingToolStripMenuItem1})
        Me.SetupToolStripMenuItem.Name = "SetupToolStripMenuItem"
        resources.ApplyResources(Me.SetupToolStripMenuItem, "SetupToolStripMenuItem")
        '
        'SyncNowToolStripMenuItem
        '
        Me.SyncNowToolStripMenuItem.Name = "SyncNowToolStripMenuItem"
        resources.ApplyResources(Me.SyncNowToolStripMenuItem, "SyncNowToolStripMenuItem")
        '
        'ContactGroupToolStripMenuItem
        '
        Me.ContactGroupToolStripMenuItem.Name = "ContactGroupToolStripMenuItem"
        resources.ApplyResources(Me.ContactGroupToolStripMenuItem, "ContactGroupToolStripMenuItem")
        '
        'ContactSourceToolStripMenuItem
        '
        Me.ContactSourceToolStripMenuItem.Name = "ContactSourceToolStripMenuItem"
        resources.ApplyResources(Me.ContactSourceToolStripMenuItem, "ContactSourceToolStripMenuItem")
        '
        'DebtorTermsToolStripMenuItem
        '
        Me.DebtorTermsToolStripMenuItem.Name = "DebtorTermsToolStripMenuItem"
        resources.ApplyResources(Me.DebtorTermsToolStripMenuItem, "DebtorTermsToolStripMenuItem")
        '
        'DocumentScanToolStripMenuItem
        '
        Me.DocumentScanToolStripMenuItem.Name = "DocumentScanToolStripMenuItem"
        resources.ApplyResources(Me.DocumentScanToolStripMenuItem, "DocumentScanToolStripMenuItem")
        '
        'AlertToolStripMenuItem
        '
        Me.AlertToolStripMenuItem.Name = "AlertToolStripMenuItem"
        resources.ApplyResources(Me.AlertToolStripMenuItem, "AlertToolStripMenuItem")
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        resources.ApplyResources(Me.ToolStripMenuItem12, "ToolStripMenuItem12")
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        resources.ApplyResources(Me.ExportToolStripMenuItem, "ExportToolStripMenuItem")
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        resources.ApplyResources(Me.ImportToolStripMenuItem, "ImportToolStripMenuItem")
        '
        'ImportCustomFieldToolStripMenuItem
        '
        Me.ImportCustomFieldToolStripMenuItem.Name = "ImportCustomFieldToolStripMenuItem"
        resources.ApplyResources(Me.ImportCustomFieldToolStripMenuItem, "ImportCustomFieldToolStripMenuItem")
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        resources.ApplyResources(Me.ToolStripMenuItem6, "ToolStripMenuItem6")
        '
        'SettingToolStripMenuItem
        '
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        resources.ApplyResources(Me.SettingToolStripMenuItem, "SettingToolStripMenuItem")
        '
        'SMSSettingToolStripMenuItem
        '
        Me.SMSSettingToolStripMenuItem.Name = "SMSSettingToolStripMenuItem"
        resources.ApplyResources(Me.SMSSettingToolStripMenuItem, "SMSSettingToolStripMenuItem")
        '
        'SettingToolStripMenuItem1
        '
        Me.SettingToolStripMenuItem1.Name = "SettingToolStripMenuItem1"
        resources.ApplyResources(Me.SettingToolStripMenuItem1, "SettingToolStripMenuItem1")
        '
        'InvoiceToolStripMenuItem
        '
        Me.InvoiceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InvoiceListToolStripMenuItem})
        Me.InvoiceToolStripMenuItem.Name = "InvoiceToolStripMenuItem"
        resources.ApplyResources(Me.InvoiceToolStripMenuItem, "InvoiceToolStripMenuItem")
        '
        'InvoiceListToolStripMenuItem
        '
        Me.InvoiceListToolStripMenuItem.Name = "InvoiceListToolStripMenuItem"
        resources.ApplyResources(Me.InvoiceListToolStripMenuItem, "InvoiceListToolStripMenuItem")
        '
        'ContactsToolStripMenuItem
        '
        Me.ContactsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.Edit4xToolStripMenuItem, Me.EditToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.ToolStripMenuItem1, Me.EventCategoryToolStripMenuItem, Me.RelationToolStripMenuItem, Me.FingerPrintToolStripMenuItem, Me.ToolStripMenuItem4, Me.BulkEditPrepaidResetToolStripMenuItem})
        Me.ContactsToolStripMenuItem.Name = "ContactsToolStripMenuItem"
        resources.ApplyResources(Me.ContactsToolStripMenuItem, "ContactsToolStripMenuItem")
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        resources.ApplyResources(Me.NewToolStripMenuItem, "NewToolStripMenuItem")
        '
        'Edit4xToolStripMenuItem
        '
        Me.Edit4xToolStripMenuItem.Name = "Edit4xToolStripMenuItem"
        resources.ApplyResources(Me.Edit4xToolStripMenuItem, "Edit4xToolStripMenuItem")
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        resources.ApplyResources(Me.EditToolStripMenuItem, "EditToolStripMenuItem")
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        resources.ApplyResources(Me.DeleteToolStripMenuItem, "DeleteToolStripMenuItem")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'EventCategoryToolStripMenuItem
        '
        Me.EventCategoryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EventListToolStripMenuItem, Me.CalendarToolStripMenuItem, Me.EventAttendanceToolStripMenuItem, Me.EventCategoryToolStripMenuItem1})
        Me.EventCategoryToolStripMenuItem.Name = "EventCategoryToolStripMenuItem"
        resources.ApplyResources(Me.EventCategoryToolStripMenuItem, "EventCategoryToolStripMenuItem")
        '
        'EventListToolStripMenuItem
        '
        Me.EventListToolStripMenuItem.Name = "EventListToolStripMenuItem"
        resources.ApplyResources(Me.EventListToolStripMenuItem, "EventListToolStripMenuItem")
        '
        'CalendarToolStripMenuItem
        '
        Me.CalendarToolStripMenuItem.Name = "CalendarToolStripMenuItem"
        resources.ApplyResources(Me.CalendarToolStripMenuItem, "CalendarToolStripMenuItem")
        '
        'EventAttendanceToolStripMenuItem
        '
        Me.EventAttendanceToolStripMenuItem.Name = "EventAttendanceToolStripMenuItem"
        resources.ApplyResources(Me.EventAttendanceToolStripMenuItem, "EventAttendanceToolStripMenuItem")
        '
        'EventCategoryToolStripMenuItem1
        '
        Me.EventCategoryToolStripMenuItem1.Name = "EventCategoryToolStripMenuItem1"
        resources.ApplyResources(Me.EventCategoryToolStripMenuItem1, "EventCategoryToolStripMenuItem1")
        '
        'RelationToolStripMenuItem
        '
        Me.RelationToolStripMenuItem.Name = "RelationToolStripMenuItem"
        resources.ApplyResources(Me.RelationToolStripMenuItem, "RelationToolStripMenuItem")
        '
        'FingerPrintToolStripMenuItem
        '
        Me.FingerPrintToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnrollToolStripMenuItem, Me.VerificationToolStripMenuItem, Me.DeletToolStripMenuItem})
        Me.FingerPrintToolStripMenuItem.Name = "FingerPrintToolStripMenuItem"
        resources.ApplyResources(Me.FingerPrintToolStripMenuItem, "FingerPrintToolStripMenuItem")
        '
        'EnrollToolStripMenuItem
        '
        Me.EnrollToolStripMenuItem.Name = "EnrollToolStripMenuItem"
        resources.ApplyResources(Me.EnrollToolStripMenuItem, "EnrollToolStripMenuItem")
        '
        'VerificationToolStripMenuItem
        '
        Me.VerificationToolStripMenuItem.Name = "VerificationToolStripMenuItem"
        resources.ApplyResources(Me.VerificationToolStripMenuItem, "VerificationToolStripMenuItem")
        '
        'DeletToolStripMenuItem
        '
        Me.DeletToolStripMenuItem.Name = "DeletToolStripMenuItem"
        resources.ApplyResources(Me.DeletToolStripMenuItem, "DeletToolStripMenuItem")
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        '
        'BulkEditPrepaidResetToolStripMenuItem
        '
        Me.BulkEditPrepaidResetToolStripMenuItem.Name = "BulkEditPrepaidResetToolStripMenuItem"
        resources.ApplyResources(Me.BulkEditPrepaidResetToolStripMenuItem, "BulkEditPrepaidResetToolStripMenuItem")
        '
        'JobsToolStripMenuItem
        '
        Me.JobsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.JobListToolStripMenuItem, Me.JobSheetToolStripMenuItem})
        Me.JobsToolStripMenuItem.Name = "JobsToolStripMenuItem"
        resources.ApplyResources(Me.JobsToolStripMenuItem, "JobsToolStripMenuItem")
        '
        'JobListToolStripMenuItem
        '
        Me.JobListToolStripMenuItem.Name = "JobListToolStripMenuItem"
        resources.ApplyResources(Me.JobListToolStripMenuItem, "JobListToolStripMenuItem")
        '
        'JobSheetToolStripMenuItem
        '
        Me.JobSheetToolStripMenuItem.Name = "JobSheetToolStripMenuItem"
        resources.ApplyResources(Me.JobSheetToolStripMenuItem, "JobSheetToolStripMenuItem")
        '
        'MembershipToolStripMenuItem
        '
        Me.MembershipToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RecurrenceToolStripMenuItem1, Me.ToolStripSeparator5, Me.WithdrawCommissionToolStripMenuItem, Me.CommissionListToolStripMenuItem, Me.ComissionSummaryToolStripMenuItem, Me.ToolStripMenuItem3, Me.MembershipCategoryToolStripMenuItem1, Me.ToolStripSeparator3, Me.MembershipConsignmentToolStripMenuItem})
        Me.MembershipToolStripMenuItem.Name = "MembershipToolStripMenuItem"
        resources.ApplyResources(Me.MembershipToolStripMenuItem, "MembershipToolStripMenuItem")
        '
        'RecurrenceToolStripMenuItem1
        '
        Me.RecurrenceToolStripMenuItem1.Name = "RecurrenceToolStripMenuItem1"
        resources.ApplyResources(Me.RecurrenceToolStripMenuItem1, "RecurrenceToolStripMenuItem1")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'WithdrawCommissionToolStripMenuItem
        '
        Me.WithdrawCommissionToolStripMenuItem.Name = "WithdrawCommissionToolStripMenuItem"
        resources.ApplyResources(Me.WithdrawCommissionToolStripMenuItem, "WithdrawCommissionToolStripMenuItem")
        '
        'CommissionListToolStripMenuItem
        '
        Me.CommissionListToolStripMenuItem.Name = "CommissionListToolStripMenuItem"
        resources.ApplyResources(Me.CommissionListToolStripMenuItem, "CommissionListToolStripMenuItem")
        '
        'ComissionSummaryToolStripMenuItem
        '
        Me.ComissionSummaryToolStripMenuItem.Name = "ComissionSummaryToolStripMenuItem"
        resources.ApplyResources(Me.ComissionSummaryToolStripMenuItem, "ComissionSummaryToolStripMenuItem")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'MembershipCategoryToolStripMenuItem1
        '
        Me.MembershipCategoryToolStripMenuItem1.Name = "MembershipCategoryToolStripMenuItem1"
        resources.ApplyResources(Me.MembershipCategoryToolStripMenuItem1, "MembershipCategoryToolStripMenuItem1")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'MembershipConsignmentToolStripMenuItem
        '
        Me.MembershipConsignmentToolStripMenuItem.Name = "MembershipConsignmentToolStripMenuItem"
        resources.ApplyResources(Me.MembershipConsignmentToolStripMenuItem, "MembershipConsignmentToolStripMenuItem")
        '
        'LockerToolStripMenuItem
        '
        Me.LockerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenLockerToolStripMenuItem, Me.PrintLockerContentListToolStripMenuItem, Me.PrintLockerContentForIndividualToolStripMenuItem, Me.PrintLockerTransactionToolStripMenuItem, Me.PrintLockerContentListByLockerNoToolStripMenuItem})
        Me.LockerToolStripMenuItem.Name = "LockerToolStripMenuItem"
        resources.ApplyResources(Me.LockerToolStripMenuItem, "LockerToolStripMenuItem")
        '
        'OpenLockerToolStripMenuItem
        '
        Me.OpenLockerToolStripMenuItem.Name = "OpenLockerToolStripMenuItem"
        resources.ApplyResources(Me.OpenLockerToolStripMenuItem, "OpenLockerToolStripMenuItem")
        '
        'PrintLockerContentListToolStripMenuItem
        '
        Me.PrintLockerContentListToolStripMenuItem.Name = "PrintLockerContentListToolStripMenuItem"
        resources.ApplyResources(Me.PrintLockerContentListToolStripMenuItem, "PrintLockerContentListToolStripMenuItem")
        '
        'PrintLockerContentForIndividualToolStripMenuItem
        '
        Me.PrintLockerContentForIndividualToolStripMenuItem.Name = "PrintLockerContentForIndividualToolStripMenuItem"
        resources.ApplyResources(Me.PrintLockerContentForIndividualToolStripMenuItem, "PrintLockerContentForIndividualToolStripMenuItem")
        '
        'PrintLockerTransactionToolStripMenuItem
        '
        Me.PrintLockerTransactionToolStripMenuItem.Name = "PrintLockerTransactionToolStripMenuItem"
        resources.ApplyResources(Me.PrintLockerTransactionToolStripMenuItem, "PrintLockerTransactionToolStripMenuItem")
        '
        'PrintLockerContentListByLockerNoToolStripMenuItem
        '
        Me.PrintLockerContentListByLockerNoToolStripMenuItem.Name = "PrintLockerContentListByLockerNoToolStripMenuItem"
        resources.ApplyResources(Me.PrintLockerContentListByLockerNoToolStripMenuItem, "PrintLockerContentListByLockerNoToolStripMenuItem")
        '
        'ServicesToolStripMenuItem
        '
        Me.ServicesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsTasksList, Me.tsNewTask, Me.ToolStripMenuItem5, Me.ImportTaskListToolStripMenuItem, Me.tsServiceHistoryList, Me.tsNewServiceHistory, Me.ToolStripMenuItem7, Me.ServiceTaskTypeToolStripMenuItem, Me.ServiceHistoryGroupNoToolStripMenuItem, Me.StatusToolStripMenuItem, Me.ToolStripMenuItem11, Me.CallDetailRecordsToolStripMenuItem, Me.RecurrenceToolStripMenuItem, Me.SMSMOResponseToolStripMenuItem, Me.AlertFormToolStripMenuItem})
        Me.ServicesToolStripMenuItem.Name = "ServicesToolStripMenuItem"
        resources.ApplyResources(Me.ServicesToolStripMenuItem, "ServicesToolStripMenuItem")
        '
        'tsTasksList
        '
        Me.tsTasksList.Name = "tsTasksList"
        resources.ApplyResources(Me.tsTasksList, "tsTasksList")
        '
        'tsNewTask
        '
        Me.tsNewTask.Name = "tsNewTask"
        resources.ApplyResources(Me.tsNewTask, "tsNewTask")
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        '
        'ImportTaskListToolStripMenuItem
        '
        Me.ImportTaskListToolStripMenuItem.Name = "ImportTaskListToolStripMenuItem"
        resources.ApplyResources(Me.ImportTaskListToolStripMenuItem, "ImportTaskListToolStripMenuItem")
        '
        'tsServiceHistoryList
        '
        Me.tsServiceHistoryList.Name = "tsServiceHistoryList"
        resources.ApplyResources(Me.tsServiceHistoryList, "tsServiceHistoryList")
        '
        'tsNewServiceHistory
        '
        Me.tsNewServiceHistory.Name = "tsNewServiceHistory"
        resources.ApplyResources(Me.tsNewServiceHistory, "tsNewServiceHistory")
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        resources.ApplyResources(Me.ToolStripMenuItem7, "ToolStripMenuItem7")
        '
        'ServiceTaskTypeToolStripMenuItem
        '
        Me.ServiceTaskTypeToolStripMenuItem.Name = "ServiceTaskTypeToolStripMenuItem"
        resources.ApplyResources(Me.ServiceTaskTypeToolStripMenuItem, "ServiceTaskTypeToolStripMenuItem")
        '
        'ServiceHistoryGroupNoToolStripMenuItem
        '
        Me.ServiceHistoryGroupNoToolStripMenuItem.Name = "ServiceHistoryGroupNoToolStripMenuItem"
        resources.ApplyResources(Me.ServiceHistoryGroupNoToolStripMenuItem, "ServiceHistoryGroupNoToolStripMenuItem")
        '
        'StatusToolStripMenuItem
        '
        Me.StatusToolStripMenuItem.Name = "StatusToolStripMenuItem"
        resources.ApplyResources(Me.StatusToolStripMenuItem, "StatusToolStripMenuItem")
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        resources.ApplyResources(Me.ToolStripMenuItem11, "ToolStripMenuItem11")
        '
        'CallDetailRecordsToolStripMenuItem
        '
        Me.CallDetailRecordsToolStripMenuItem.Name = "CallDetailRecordsToolStripMenuItem"
        resources.ApplyResources(Me.CallDetailRecordsToolStripMenuItem, "CallDetailRecordsToolStripMenuItem")
        '
        'RecurrenceToolStripMenuItem
        '
        Me.RecurrenceToolStripMenuItem.Name = "RecurrenceToolStripMenuItem"
        resources.ApplyResources(Me.RecurrenceToolStripMenuItem, "RecurrenceToolStripMenuItem")
        '
        'SMSMOResponseToolStripMenuItem
        '
        Me.SMSMOResponseToolStripMenuItem.Name = "SMSMOResponseToolStripMenuItem"
        resources.ApplyResources(Me.SMSMOResponseToolStripMenuItem, "SMSMOResponseToolStripMenuItem")
        '
        'AlertFormToolStripMenuItem
        '
        Me.AlertFormToolStripMenuItem.Name = "AlertFormToolStripMenuItem"
        resources.ApplyResources(Me.AlertFormToolStripMenuItem, "AlertFormToolStripMenuItem")
        '
        'ReportToolStripMenuItem
        '
        Me.ReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MailingAddressToolStripMenuItem, Me.ToolStripMenuItem9, Me.FullContactListToolStripMenuItem, Me.IndividualContactToolStripMenuItem, Me.ToolStripMenuItem10, Me.SummaryCaseandTaskToolStripMenuItem, Me.ContactServiceHistoryToolStripMenuItem, Me.ToolStripMenuItem8, Me.PurchaseHistoryToolStripMenuItem1, Me.CreditNoteToolStripMenuItem, Me.ToolStripSeparator4, Me.CreditBalanceToolStripMenuItem, Me.CustomerRedemptionBalanceToolStripMenuItem, Me.ToolStripSeparator2, Me.CallListToolStripMenuItem, Me.ToolStripSeparator1, Me.AgingReportToolStripMenuItem, Me.ReportDesignerToolStripMenuItem, Me.SalesReportToolStripMenuItem})
        Me.ReportToolStripMenuItem.Name = "ReportToolStripMenuItem"
        resources.ApplyResources(Me.ReportToolStripMenuItem, "ReportToolStripMenuItem")
        '
        'MailingAddressToolStripMenuItem
        '
        Me.MailingAddressToolStripMenuItem.Name = "MailingAddressToolStripMenuItem"
        resources.ApplyResources(Me.MailingAddressToolStripMenuItem, "MailingAddressToolStripMenuItem")
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        resources.ApplyResources(Me.ToolStripMenuItem9, "ToolStripMenuItem9")
        '
        'FullContactListToolStripMenuItem
        '
        Me.FullContactListToolStripMenuItem.Name = "FullContactListToolStripMenuItem"
        resources.ApplyResources(Me.FullContactListToolStripMenuItem, "FullContactListToolStripMenuItem")
        '
        'IndividualContactToolStripMenuItem
        '
        Me.IndividualContactToolStripMenuItem.Name = "IndividualContactToolStripMenuItem"
        resources.ApplyResources(Me.IndividualContactToolStripMenuItem, "IndividualContactToolStripMenuItem")
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        resources.ApplyResources(Me.ToolStripMenuItem10, "ToolStripMenuItem10")
        '
        'SummaryCaseandTaskToolStripMenuItem
        '
        Me.SummaryCaseandTaskToolStripMenuItem.Name = "SummaryCaseandTaskToolStripMenuItem"
        resources.ApplyResources(Me.SummaryCaseandTaskToolStripMenuItem, "SummaryCaseandTaskToolStripMenuItem")
        '
        'ContactServiceHistoryToolStripMenuItem
        '
        Me.ContactServiceHistoryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ByContactsToolStripMenuItem, Me.ByEmployeesToolStripMenuItem, Me.IndividualToolStripMenuItem})
        Me.ContactServiceHistoryToolStripMenuItem.Name = "ContactServiceHistoryToolStripMenuItem"
        resources.ApplyResources(Me.ContactServiceHistoryToolStripMenuItem, "ContactServiceHistoryToolStripMenuItem")
        '
        'ByContactsToolStripMenuItem
        '
        Me.ByContactsToolStripMenuItem.Name = "ByContactsToolStripMenuItem"
        resources.ApplyResources(Me.ByContactsToolStripMenuItem, "ByContactsToolStripMenuItem")
        '
        'ByEmployeesToolStripMenuItem
        '
        Me.ByEmployeesToolStripMenuItem.Name = "ByEmployeesToolStripMenuItem"
        resources.ApplyResources(Me.ByEmployeesToolStripMenuItem, "ByEmployeesToolStripMenuItem")
        '
        'IndividualToolStripMenuItem
        '
        Me.IndividualToolStripMenuItem.Name = "IndividualToolStripMenuItem"
        resources.ApplyResources(Me.IndividualToolStripMenuItem, "IndividualToolStripMenuItem")
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        resources.ApplyResources(Me.ToolStripMenuItem8, "ToolStripMenuItem8")
        '
        'PurchaseHistoryToolStripMenuItem1
        '
        Me.PurchaseHistoryToolStripMenuItem1.Name = "PurchaseHistoryToolStripMenuItem1"
        resources.ApplyResources(Me.PurchaseHistoryToolStripMenuItem1, "PurchaseHistoryToolStripMenuItem1")
        '
        'CreditNoteToolStripMenuItem
        '
        Me.CreditNoteToolStripMenuItem.Name = "CreditNoteToolStripMenuItem"
        resources.ApplyResources(Me.CreditNoteToolStripMenuItem, "CreditNoteToolStripMenuItem")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'CreditBalanceToolStripMenuItem
        '
        Me.CreditBalanceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreditBalanceListToolStripMenuItem, Me.CreditHistoryByContactToolStripMenuItem, Me.DailyCreditReportByTerminalAndCustomerGroupToolStripMenuItem, Me.AdminCreditAdjustByCustomerToolStripMenuItem})
        Me.CreditBalanceToolStripMenuItem.Name = "CreditBalanceToolStripMenuItem"
        resources.ApplyResources(Me.CreditBalanceToolStripMenuItem, "CreditBalanceToolStripMenuItem")
        '
        'CreditBalanceListToolStripMenuItem
        '
        Me.CreditBalanceListToolStripMenuItem.Name = "CreditBalanceListToolStripMenuItem"
        resources.ApplyResources(Me.CreditBalanceListToolStripMenuItem, "CreditBalanceListToolStripMenuItem")
        '
        'CreditHistoryByContactToolStripMenuItem
        '
        Me.CreditHistoryByContactToolStripMenuItem.Name = "CreditHistoryByContactToolStripMenuItem"
        resources.ApplyResources(Me.CreditHistoryByContactToolStripMenuItem, "CreditHistoryByContactToolStripMenuItem")
        '
        'DailyCreditReportByTerminalAndCustomerGroupToolStripMenuItem
        '
        Me.DailyCreditReportByTerminalAndCustomerGroupToolStripMenuItem.Name = "DailyCreditReportByTerminalAndCustomerGroupToolStripMenuItem"
        resources.ApplyResources(Me.DailyCreditReportByTerminalAndCustomerGroupToolStripMenuItem, "DailyCreditReportByTerminalAndCustomerGroupToolStripMenuItem")
        '
        'AdminCreditAdjustByCustomerToolStripMenuItem
        '
        Me.AdminCreditAdjustByCustomerToolStripMenuItem.Name = "AdminCreditAdjustByCustomerToolStripMenuItem"
        resources.ApplyResources(Me.AdminCreditAdjustByCustomerToolStripMenuItem, "AdminCreditAdjustByCustomerToolStripMenuItem")
        '
        'CustomerRedemptionBalanceToolStripMenuItem
        '
        Me.CustomerRedemptionBalanceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CustomersRedemptionBalanceToolStripMenuItem, Me.CustomerRedemptionHistoryToolStripMenuItem1})
        Me.CustomerRedemptionBalanceToolStripMenuItem.Name = "CustomerRedemptionBalanceToolStripMenuItem"
        resources.ApplyResources(Me.CustomerRedemptionBalanceToolStripMenuItem, "CustomerRedemptionBalanceToolStripMenuItem")
        '
        'CustomersRedemptionBalanceToolStripMenuItem
        '
        Me.CustomersRedemptionBalanceToolStripMenuItem.Name = "CustomersRedemptionBalanceToolStripMenuItem"
        resources.ApplyResources(Me.CustomersRedemptionBalanceToolStripMenuItem, "CustomersRedemptionBalanceToolStripMenuItem")
        '
        'CustomerRedemptionHistoryToolStripMenuItem1
        '
        Me.CustomerRedemptionHistoryToolStripMenuItem1.Name = "CustomerRedemptionHistoryToolStripMenuItem1"
        resources.ApplyResources(Me.CustomerRedemptionHistoryToolStripMenuItem1, "CustomerRedemptionHistoryToolStripMenuItem1")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'CallListToolStripMenuItem
        '
        Me.CallListToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CallListToolStripMenuItem1, Me.IndividualCallListToolStripMenuItem1, Me.IndividualWServCallRecordsToolStripMenuItem1})
        Me.CallListToolStripMenuItem.Name = "CallListToolStripMenuItem"
        resources.ApplyResources(Me.CallListToolStripMenuItem, "CallListToolStripMenuItem")
        '
        'CallListToolStripMenuItem1
        '
        Me.CallListToolStripMenuItem1.Name = "CallListToolStripMenuItem1"
        resources.ApplyResources(Me.CallListToolStripMenuItem1, "CallListToolStripMenuItem1")
        '
        'IndividualCallListToolStripMenuItem1
        '
        Me.IndividualCallListToolStripMenuItem1.Name = "IndividualCallListToolStripMenuItem1"
        resources.ApplyResources(Me.IndividualCallListToolStripMenuItem1, "IndividualCallListToolStripMenuItem1")
        '
        'IndividualWServCallRecordsToolStripMenuItem1
        '
        Me.IndividualWServCallRecordsToolStripMenuItem1.Name = "IndividualWServCallRecordsToolStripMenuItem1"
        resources.ApplyResources(Me.IndividualWServCallRecordsToolStripMenuItem1, "IndividualWServCallRecordsToolStripMenuItem1")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'AgingReportToolStripMenuItem
        '
        Me.AgingReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AgingReportToolStripMenuItem1, Me.AgingWithItemsReportToolStripMenuItem, Me.IndividualAgingReportToolStripMenuItem1, Me.AgingWithCustomerVehicleToolStripMenuItem, Me.AgingWithCustomerVehicleDetailsToolStripMenuItem})
        Me.AgingReportToolStripMenuItem.Name = "AgingReportToolStripMenuItem"
        resources.ApplyResources(Me.AgingReportToolStripMenuItem, "AgingReportToolStripMenuItem")
        '
        'AgingReportToolStripMenuItem1
        '
        Me.AgingReportToolStripMenuItem1.Name = "AgingReportToolStripMenuItem1"
        resources.ApplyResources(Me.AgingReportToolStripMenuItem1, "AgingReportToolStripMenuItem1")
        '
        'AgingWithItemsReportToolStripMenuItem
        '
        Me.AgingWithItemsReportToolStripMenuItem.Name = "AgingWithItemsReportToolStripMenuItem"
        resources.ApplyResources(Me.AgingWithItemsReportToolStripMenuItem, "AgingWithItemsReportToolStripMenuItem")
        '
        'IndividualAgingReportToolStripMenuItem1
        '
        Me.IndividualAgingReportToolStripMenuItem1.Name = "IndividualAgingReportToolStripMenuItem1"
        resources.ApplyResources(Me.IndividualAgingReportToolStripMenuItem1, "IndividualAgingReportToolStripMenuItem1")
        '
        'AgingWithCustomerVehicleToolStripMenuItem
        '
        Me.AgingWithCustomerVehicleToolStripMenuItem.Name = "AgingWithCustomerVehicleToolStripMenuItem"
        resources.ApplyResources(Me.AgingWithCustomerVehicleToolStripMenuItem, "AgingWithCustomerVehicleToolStripMenuItem")
        '
        'AgingWithCustomerVehicleDetailsToolStripMenuItem
        '
        Me.AgingWithCustomerVehicleDetailsToolStripMenuItem.Name = "AgingWithCustomerVehicleDetailsToolStripMenuItem"
        resources.ApplyResources(Me.AgingWithCustomerVehicleDetailsToolStripMenuItem, "AgingWithCustomerVehicleDetailsToolStripMenuItem")
        '
        'ReportDesignerToolStripMenuItem
        '
        Me.ReportDesignerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesignToolStripMenuItem, Me.ListToolStripMenuItem1})
        Me.ReportDesignerToolStripMenuItem.Name = "ReportDesignerToolStripMenuItem"
        resources.ApplyResources(Me.ReportDesignerToolStripMenuItem, "ReportDesignerToolStripMenuItem")
        '
        'DesignToolStripMenuItem
        '
        Me.DesignToolStripMenuItem.Name = "DesignToolStripMenuItem"
        resources.ApplyResources(Me.DesignToolStripMenuItem, "DesignToolStripMenuItem")
        '
        'ListToolStripMenuItem1
        '
        Me.ListToolStripMenuItem1.Name = "ListToolStripMenuItem1"
        resources.ApplyResources(Me.ListToolStripMenuItem1, "ListToolStripMenuItem1")
        '
        'SalesReportToolStripMenuItem
        '
        Me.SalesReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CustomerTopSalesReportToolStripMenuItem, Me.CustomerSalesReportDailyWeeklyMonthlyToolStripMenuItem, Me.CustomerWithNoSalesReportToolStripMenuItem, Me.CustomerSalesReportToolStripMenuItem, Me.IndividualSalesToolStripMenuItem, Me.IndividualItemSalesReportToolStripMenuItem})
        Me.SalesReportToolStripMenuItem.Name = "SalesReportToolStripMenuItem"
        resources.ApplyResources(Me.SalesReportToolStripMenuItem, "SalesReportToolStripMenuItem")
        '
        'CustomerTopSalesReportToolStripMenuItem
        '
        Me.CustomerTopSalesReportToolStripMenuItem.Name = "CustomerTopSalesReportToolStripMenuItem"
        resources.ApplyResources(Me.CustomerTopSalesReportToolStripMenuItem, "CustomerTopSalesReportToolStripMenuItem")
        '
        'CustomerSalesReportDailyWeeklyMonthlyToolStripMenuItem
        '
        Me.CustomerSalesReportDailyWeeklyMonthlyToolStripMenuItem.Name = "CustomerSalesReportDailyWeeklyMonthlyToolStripMenuItem"
        resources.ApplyResources(Me.CustomerSalesReportDailyWeeklyMonthlyToolStripMenuItem, "CustomerSalesReportDailyWeeklyMonthlyToolStripMenuItem")
        '
        'CustomerWithNoSalesReportToolStripMenuItem
        '
        Me.CustomerWithNoSalesReportToolStripMenuItem.Name = "CustomerWithNoSalesReportToolStripMenuItem"
        resources.ApplyResources(Me.CustomerWithNoSalesReportToolStripMenuItem, "CustomerWithNoSalesReportToolStripMenuItem")
        '
        'CustomerSalesReportToolStripMenuItem
        '
        Me.CustomerSalesReportToolStripMenuItem.Name = "CustomerSalesReportToolStripMenuItem"
        resources.ApplyResources(Me.CustomerSalesReportToolStripMenuItem, "CustomerSalesReportToolStripMenuItem")
        '
        'IndividualSalesToolStripMenuItem
        '
        Me.IndividualSalesToolStripMenuItem.Name = "IndividualSalesToolStripMenuItem"
        resources.ApplyResources(Me.IndividualSalesToolStripMenuItem, "IndividualSalesToolStripMenuItem")
        '
        'IndividualItemSalesReportToolStripMenuItem
        '
        Me.IndividualItemSalesReportToolStripMenuItem.Name = "IndividualItemSalesReportToolStripMenuItem"
        resources.ApplyResources(Me.IndividualItemSalesReportToolStripMenuItem, "IndividualItemSalesReportToolStripMenuItem")
        '
        'btnISMS
        '
        Me.btnISMS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BulkSMSToolStripMenuItem, Me.CompareSMSSentToolStripMenuItem, Me.EmailToolStripMenuItem, Me.SendContactInfoToolStripMenuItem, Me.ImportISMSContactGroupAndListToolStripMenuItem})
        Me.btnISMS.Name = "btnISMS"
        resources.ApplyResources(Me.btnISMS, "btnISMS")
        '
        'BulkSMSToolStripMenuItem
        '
        Me.BulkSMSToolStripMenuItem.Name = "BulkSMSToolStripMenuItem"
        resources.ApplyResources(Me.BulkSMSToolStripMenuItem, "BulkSMSToolStripMenuItem")
        '
        'CompareSMSSentToolStripMenuItem
        '
        Me.CompareSMSSentToolStripMenuItem.Name = "CompareSMSSentToolStripMenuItem"
        resources.ApplyResources(Me.CompareSMSSentToolStripMenuItem, "CompareSMSSentToolStripMenuItem")
        '
        'EmailToolStripMenuItem
        '
        Me.EmailToolStripMenuItem.Name = "EmailToolStripMenuItem"
        resources.ApplyResources(Me.EmailToolStripMenuItem, "EmailToolStripMenuItem")
        '
        'SendContactInfoToolStripMenuItem
        '
        Me.SendContactInfoToolStripMenuItem.Name = "SendContactInfoToolStripMenuItem"
        resources.ApplyResources(Me.SendContactInfoToolStripMenuItem, "SendContactInfoToolStripMenuItem")
        '
        'ImportISMSContactGroupAndListToolStripMenuItem
        '
        Me.ImportISMSContactGroupAndListToolStripMenuItem.Name = "ImportISMSContactGroupAndListToolStripMenuItem"
        resources.ApplyResources(Me.ImportISMSContactGroupAndListToolStripMenuItem, "ImportISMSContactGroupAndListToolStripMenuItem")
        '
        'EmployeeToolStripMenuItem
        '
        Me.EmployeeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewEmployeeToolStripMenuItem, Me.EmployeeListToolStripMenuItem, Me.EmployeeTypeToolStripMenuItem, Me.EmployeeGroupToolStripMenuItem, Me.DepartmentToolStripMenuItem, Me.SectionToolStripMenuItem, Me.WorkPatternToolStripMenuItem})
        Me.EmployeeToolStripMenuItem.Name = "EmployeeToolStripMenuItem"
        resources.ApplyResources(Me.EmployeeToolStripMenuItem, "EmployeeToolStripMenuItem")
        '
        'NewEmployeeToolStripMenuItem
        '
        Me.NewEmployeeToolStripMenuItem.Name = "NewEmployeeToolStripMenuItem"
        resources.ApplyResources(Me.NewEmployeeToolStripMenuItem, "NewEmployeeToolStripMenuItem")
        '
        'EmployeeListToolStripMenuItem
        '
        Me.EmployeeListToolStripMenuItem.Name = "EmployeeListToolStripMenuItem"
        resources.ApplyResources(Me.EmployeeListToolStripMenuItem, "EmployeeListToolStripMenuItem")
        '
        'EmployeeTypeToolStripMenuItem
        '
        Me.EmployeeTypeToolStripMenuItem.Name = "EmployeeTypeToolStripMenuItem"
        resources.ApplyResources(Me.EmployeeTypeToolStripMenuItem, "EmployeeTypeToolStripMenuItem")
        '
        'EmployeeGroupToolStripMenuItem
        '
        Me.EmployeeGroupToolStripMenuItem.Name = "EmployeeGroupToolStripMenuItem"
        resources.ApplyResources(Me.EmployeeGroupToolStripMenuItem, "EmployeeGroupToolStripMenuItem")
        '
        'DepartmentToolStripMenuItem
        '
        Me.DepartmentToolStripMenuItem.Name = "DepartmentToolStripMenuItem"
        resources.ApplyResources(Me.DepartmentToolStripMenuItem, "DepartmentToolStripMenuItem")
        '
        'SectionToolStripMenuItem
        '
        Me.SectionToolStripMenuItem.Name = "SectionToolStripMenuItem"
        resources.ApplyResources(Me.SectionToolStripMenuItem, "SectionToolStripMenuItem")
        '
        'WorkPatternToolStripMenuItem
        '
        Me.WorkPatternToolStripMenuItem.Name = "WorkPatternToolStripMenuItem"
        resources.ApplyResources(Me.WorkPatternToolStripMenuItem, "WorkPatternToolStripMenuItem")
        '
        'QuotationToolStripMenuItem
        '
        Me.QuotationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewQuotationToolStripMenuItem, Me.QuotationListToolStripMenuItem, Me.QuotationStatusToolStripMenuItem, Me.QuotationHeaderToolStripMenuItem})
        Me.QuotationToolStripMenuItem.Name = "QuotationToolStripMenuItem"
        resources.ApplyResources(Me.QuotationToolStripMenuItem, "QuotationToolStripMenuItem")
        '
        'NewQuotationToolStripMenuItem
        '
        Me.NewQuotationToolStripMenuItem.Name = "NewQuotationToolStripMenuItem"
        resources.ApplyResources(Me.NewQuotationToolStripMenuItem, "NewQuotationToolStripMenuItem")
        '
        'QuotationListToolStripMenuItem
        '
        Me.QuotationListToolStripMenuItem.Name = "QuotationListToolStripMenuItem"
        resources.ApplyResources(Me.QuotationListToolStripMenuItem, "QuotationListToolStripMenuItem")
        '
        'QuotationStatusToolStripMenuItem
        '
        Me.QuotationStatusToolStripMenuItem.Name = "QuotationStatusToolStripMenuItem"
        resources.ApplyResources(Me.QuotationStatusToolStripMenuItem, "QuotationStatusToolStripMenuItem")
        '
        'QuotationHeaderToolStripMenuItem
        '
        Me.QuotationHeaderToolStripMenuItem.Name = "QuotationHeaderToolStripMenuItem"
        resources.ApplyResources(Me.QuotationHeaderToolStripMenuItem, "QuotationHeaderToolStripMenuItem")
        '
        'btnAttn
        '
        Me.btnAttn.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AttendanceClockToolStripMenuItem, Me.AttendanceListToolStripMenuItem, Me.ToolStripMenuItem2, Me.UploadAttendanceToolStripMenuItem})
        Me.btnAttn.Name = "btnAttn"
        resources.ApplyResources(Me.btnAttn, "btnAttn")
        '
        'AttendanceClockToolStripMenuItem
        '
        Me.AttendanceClockToolStripMenuItem.Name = "AttendanceClockToolStripMenuItem"
        resources.ApplyResources(Me.AttendanceClockToolStripMenuItem, "AttendanceClockToolStripMenuItem")
        '
        'AttendanceListToolStripMenuItem
        '
        Me.AttendanceListToolStripMenuItem.Name = "AttendanceListToolStripMenuItem"
        resources.ApplyResources(Me.AttendanceListToolStripMenuItem, "AttendanceListToolStripMenuItem")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'UploadAttendanceToolStripMenuItem
        '
        Me.UploadAttendanceToolStripMenuItem.Name = "UploadAttendanceToolStripMenuItem"
        resources.ApplyResources(Me.UploadAttendanceToolStripMenuItem, "UploadAttendanceToolStripMenuItem")
        '
        'tPopulateTTLSpent
        '
        Me.tPopulateTTLSpent.Interval = 500
        '
        'imgCat
        '
        Me.imgCat.ImageStream = CType(resources.GetObject("imgCat.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgCat.TransparentColor = System.Drawing.Color.Transparent
        Me.imgCat.Images.SetKeyName(0, "memcard.png")
        Me.imgCat.Images.SetKeyName(1, "maleFind.png")
        '
        'tLoadingContactList
        '
        Me.tLoadingContactList.Interval = 500
        '
        'tExportContact
        '
        Me.tExportContact.Interval = 500
        '
        'RecurrenceToolToolStripMenuItem
        '
        Me.RecurrenceToolToolStripMenuItem.Name = "RecurrenceToolToolStripMenuItem"
        resources.ApplyResources(Me.RecurrenceToolToolStripMenuItem, "RecurrenceToolToolStripMenuItem")
        '
        'frmContactList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.scMain)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "frmContactList"
        Me.TopMost = True
        Me.scMain.Panel1.ResumeLayout(False)
        Me.scMain.Panel2.ResumeLayout(False)
        CType(Me.scMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scMain.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tGeneral.ResumeLayout(False)
        Me.tGeneral.PerformLayout()
        Me.tDates.ResumeLayout(False)
        Me.tDates.PerformLayout()
        Me.tReceipt.ResumeLayout(False)
        Me.tReceipt.PerformLayout()
        Me.tRelation.ResumeLayout(False)
        Me.tRelation.PerformLayout()
        Me.tVoucher.ResumeLayout(False)
        Me.tVoucher.PerformLayout()
        Me.tAccounting.ResumeLayout(False)
        Me.tAccounting.PerformLayout()
        Me.tVehicle.ResumeLayout(False)
        Me.tVehicle.PerformLayout()
        Me.tBulkAssign.ResumeLayout(False)
        Me.tPrepaid.ResumeLayout(False)
        CType(Me.gcContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvContact, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
