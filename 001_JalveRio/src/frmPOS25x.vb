' Declares the form-level state of a point-of-sale window: menu items, a contact lookup grid, a
' layout timer and a template panel, along with fingerprint SDK objects, item and category arrays,
' a selling DataTable and a serial-port buffer. The class implements DPFP.Capture.EventHandler, so
' some part of this partial class must supply every handler method that the interface defines. The
' WithEvents fields let methods in any part of the class attach to control events through Handles
' clauses. No field is created here, so every reference-type field is Nothing until other code
' assigns it.
Imports DPFP
Imports DPFP.Capture
Imports DPFP.Processing
Imports DPFP.Verification
Imports System.Drawing.Imaging
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Threading
Imports System.ServiceProcess
Imports System.Management
Imports System.Security.Permissions
Imports DevExpress.Printing
Imports DevExpress.Utils
Imports DevExpress.XtraBars.Navigation
Imports CommonTools
Imports DevExpress.XtraSplashScreen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The menu items are Friend WithEvents, so other code in the same assembly can reach them, and
    ''' a handler declared with Handles stays attached when the field is reassigned.
    ''' </summary>
    Friend WithEvents VehicleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NewVehicleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VehicleListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReceiptStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeReceiptStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OfflineVoucherToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PettyCashOutTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MakeBulkPaymentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BulkReceiptListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintBarcodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CouponUsageListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PresetEmailSMSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SMSEmailSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can touch controls
    ''' directly. It raises nothing until it is enabled or started.
    ''' </summary>
    Friend WithEvents timerLayout As System.Windows.Forms.Timer
    Friend WithEvents VendorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VendorListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewVendorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewContactToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VendorTermsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecurrenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QuickReceiveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReceivableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LedgerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOfAccountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewAccountCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAccList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JournalEntriesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JournalEntriesListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewJournalEntriesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BankReconcilationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewBankReconToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BankReconListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UtilitiesBillToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BillListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UtilitiesTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FinancialStatementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProfitAndLossToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncomeStatementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InventoriesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BalanceSheetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatementOfCashFlowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AgingReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StockMaintenanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewPaymentVoucherWoInvoiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttendanceTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeliveryOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents POAttachmentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ARReturnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewARReturnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ARReturnListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContactEdit4xToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A DevExpress GridLookUpEdit shows its drop-down rows through a GridView. The
    ''' GridLookUpEdit1View field declared next is that popup view, and column or filter settings
    ''' belong on it rather than on the editor.
    ''' </summary>
    Friend WithEvents leContacts As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents NewCashSalesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CashSalesListToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cashBookSettingToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CashBookToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewOfficialReceiptWoInvoiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewPaymentVoucherWoInvoiceToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents p_template As System.Windows.Forms.Panel

#Region "Fingerprint"
    ''' <summary>
    ''' The three fingerprint objects share the form's lifetime. They stay Nothing until they are
    ''' constructed, so capture, enrollment or verification calls must come after that.
    ''' </summary>
    Private Enroller As Processing.Enrollment
    Private Verificator As DPFP.Verification.Verification
    ''' <summary>
    ''' Because the form itself implements DPFP.Capture.EventHandler, the form is the object that
    ''' can be registered to receive this capturer's sample and reader events.
    ''' </summary>
    Private Capturer As DPFP.Capture.Capture
    ''' <summary>
    ''' This field is a private String with no initializer. String.IsNullOrEmpty tests both the
    ''' never-set case and an empty value in one check.
    ''' </summary>
    Private fp_verified_adminuuid As String

#End Region

#Region "Normal Var"

    '08102017

    Public tempitemArr() As String        '09072017
    ''' <summary>
    ''' Arrays declared without bounds are Nothing until they are assigned or ReDim'd. Reading
    ''' .Length or indexing them before that throws NullReferenceException.
    ''' </summary>
    Public itemArr2() As String


    '13112018
    Public lastPOSuuid As String   '2nd screen



#End Region

#Region "Variable"
    '24022016
    Private currencyRate As Double

    ''' <summary>
    ''' These three ArrayLists are private and untyped. They hold Object, so each item read back
    ''' needs a cast, and a wrong cast fails only at run time.
    ''' </summary>
    Private CatArr As ArrayList
    Private CatArrTreeList As ArrayList
    Private CatArrCrumbList As ArrayList

    ''' <summary>
    ''' The four property lists are Public, so other forms can read them or replace them outright.
    ''' Any code holding an old reference keeps the old list.
    ''' </summary>
    Public btnItemProp As ArrayList
    Public btnCatProp As ArrayList
    Public btnSetProp As ArrayList
    Public btnTypeProp As ArrayList
#End Region

#Region "DataTable"
    ''' <summary>
    ''' A FlowLayoutPanel places its child controls one after another in add order and, with
    ''' wrapping on, moves to the next row or column when space runs out. Controls added to it
    ''' therefore need no coordinates of their own.
    ''' </summary>
    Public genPanel As FlowLayoutPanel

    '24072016
    Public POStbl As DataTable

    'POS Selling DataSet
#End Region

#Region "Ops Var"

#End Region

#Region "Weight Machine"

#End Region

    '[Receipt Payment]

    '[POS Layout]

    Public selCtrl As selCtrl_enum

    '[Com Port]
    Private comBuffer As Byte()
    ''' <summary>
    ''' comtext is the text counterpart of the byte buffer above, and both start as Nothing. VB's
    ''' Len and the &amp; operator treat a Nothing string as empty, while calling .Length on it
    ''' throws.
    ''' </summary>
    Private comtext As String

    'weighing machine
    Dim UpdateFormDelegate1 As UpdateFormDelegate

    '[Grid]

End Class
