' Part of a Windows Forms form: it disposes the form's component container, declares the
' event-bound controls (check boxes, date pickers, a DevExpress payment-history grid, picture
' boxes on two tab pages, menu items) and holds the form's working state. That state is filter
' text, public settings a caller can change, busy flags, empty data tables, a hashtable cache and
' a thread reference. Field initializers run as the form is constructed, before the constructor
' body calls InitializeComponent, so the tax object is built before any control exists.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Design
Imports System.Threading
Imports ixlavel
Imports DevExpress.XtraEditors.Repository

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmReceipt3x
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the component container throws.
        Try
            ' disposing is False when the call comes from a finalizer, so managed components are
            ' left alone then. AndAlso skips the call when no component container was ever
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the class attach event handlers to these controls. Each
    ''' field is Nothing until InitializeComponent assigns it.
    ''' </summary>
    Friend WithEvents chkNotCompleted As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkCompleted As System.Windows.Forms.CheckBox
    Friend WithEvents dtpReceiptFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkVoided As System.Windows.Forms.CheckBox
    Friend WithEvents dtpReceiptto As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkdeposit As System.Windows.Forms.CheckBox
    Friend WithEvents cboReportDay As System.Windows.Forms.ComboBox
    Friend WithEvents chkpaid As System.Windows.Forms.CheckBox
    Friend WithEvents chkunpaid As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents lstItem As System.Windows.Forms.ListBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents chkPickUpNotDone As System.Windows.Forms.CheckBox
    Friend WithEvents chkPickUpDone As System.Windows.Forms.CheckBox
    Friend WithEvents chkPickupDate As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents pickupdtfrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents pickupdtto As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents dtpWarrantyDateFr As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpWarrantyDateTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkWarrantyDate As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents dtpServiceDateFr As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpServiceDateTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkServiceDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoCalcTtl As System.Windows.Forms.CheckBox
    Friend WithEvents CopyDummyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArchivedReceiptsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents EmailSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents gcPayHist As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvPayHist As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents DeleteReceiptToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picCCTV1 As System.Windows.Forms.PictureBox
    Friend WithEvents lueServiceBy As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents picCCTV2 As System.Windows.Forms.PictureBox
    Friend WithEvents picCCTV4 As System.Windows.Forms.PictureBox
    Friend WithEvents picCCTV3 As System.Windows.Forms.PictureBox
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents tCCTV As System.Windows.Forms.TabPage
    Friend WithEvents tWebCam As System.Windows.Forms.TabPage
    Friend WithEvents webcam1 As System.Windows.Forms.PictureBox
    Friend WithEvents webcam4 As System.Windows.Forms.PictureBox
    Friend WithEvents webcam3 As System.Windows.Forms.PictureBox
    Friend WithEvents webcam2 As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' String fields without an initializer start as Nothing, not as an empty string, unlike c_uuid
    ''' or receiptDateFrom, so code reading them must allow for Nothing.
    ''' </summary>
    Private strWherePublic As String
    Public c_uuid As String = ""
    Public c_name As String = ""
    Private receipt_cmd As String
    ''' <summary>
    ''' The public fields are writable by whatever code creates the form, so their initial values
    ''' (0, "Today", empty strings) are only defaults.
    ''' </summary>
    Public combineReceipt As Integer = 0
    Public reportDay As String = "Today"
    Private strWhereReceiptPublic As String
    Private consigngroupbyPublic As String
    ''' <summary>
    ''' Both flags start False and stay so until code in the class sets them.
    ''' </summary>
    Private populatingReceipt As Boolean = False
    Private calculateTotal As Boolean = False
    Public receiptDateFrom As String = ""
    Public receiptDateTo As String = ""
    ''' <summary>
    ''' db_conn and WELSALIXAdmin3x.varDecimalAllowed are read once, when this form is constructed,
    ''' so later changes to them do not reach this tax object.
    ''' </summary>
    Private tax_cls As New ixlavel.clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)
    ''' <summary>
    ''' Each DataTable starts with no columns and no rows, so code can use it at once without a null
    ''' check.
    ''' </summary>
    Private receiptDT As New DataTable
    Private receiptDtlDT As New DataTable
    ''' <summary>
    ''' The Hashtable starts empty and takes Object keys and values, so a lookup of a missing key
    ''' returns Nothing rather than throwing.
    ''' </summary>
    Private receipt_bank_charge_cahce As New Hashtable
    ''' <summary>
    ''' No thread exists until code assigns one here; the field stays Nothing until then.
    ''' </summary>
    Private cal_ttl_dtl_t As Thread
    Private refreshSort As Boolean = False
    Private dt_doc_option As New DataTable
    Private dt_inventory_barcode As New DataTable
    Private dt_doc_goods_exchange As New DataTable
    Private dt_doc_service_by As New DataTable
    Public archiveForm As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run before any code touches the control fields, because until then
    ''' they are all Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
