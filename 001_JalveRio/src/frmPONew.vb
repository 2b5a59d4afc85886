' Declares the controls, helper objects and working state of a Windows form whose logic lives in
' other parts of this partial class. Field initializers run first when an instance is created. The
' constructor then builds the designer controls, so the WithEvents control fields stay Nothing
' until InitializeComponent returns. Dispose releases the designer's component container and then
' the base form.
Imports DevExpress.XtraReports.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPONew
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents cboTaxCode As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cboTaxValueType As System.Windows.Forms.ComboBox
    Friend WithEvents cboTaxType As System.Windows.Forms.ComboBox
    Friend WithEvents lblTax As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents btnDeleteItem As System.Windows.Forms.Button
    Friend WithEvents btnItemList As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btnCSVSample As System.Windows.Forms.Button
    Friend WithEvents btnImportSerial As System.Windows.Forms.Button
    Friend WithEvents lblNextPossiblePO As System.Windows.Forms.Label
    Friend WithEvents btnAutoFillReceive As System.Windows.Forms.Button
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents dtpManualRecvDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkManualRecvDate As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The lookup edit shows its drop-down choices through the grid view declared on the next line.
    ''' </summary>
    Friend WithEvents leVendorCode As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents SplitContainer3 As SplitContainer
    ''' <summary>
    ''' These helper objects are created once per form instance and kept for as long as the form
    ''' lives.
    ''' </summary>
    Private invoice_cls As clsInvoice = New clsInvoice
    ''' <summary>
    ''' Field initializers run when the form is constructed, before InitializeComponent, so
    ''' WELSALIX3x and db_conn must already be set up before any frmPONew is created.
    ''' </summary>
    Private vendor_cls As New ixlavel.clsVendor(WELSALIX3x, db_conn)
    Private po_cls As New clsPO
    Private po As po
    ''' <summary>
    ''' Stays Nothing until it is assigned, so any code that reads it must check for Nothing first.
    ''' </summary>
    Private podtl() As podtl
    ''' <summary>
    ''' These fields are public, so a caller can set them after constructing the form and before
    ''' showing it.
    ''' </summary>
    Public selectedPOuuid As String = ""
    Public selectedPOdetailuuid As String = ""
    Public receive As Boolean = False
    Private PODtlDT As New DataTable
    ''' <summary>
    ''' Starts empty for each new form and maps string keys to Double values.
    ''' </summary>
    Private poReceived As New Dictionary(Of String, Double)
    ''' <summary>
    ''' Repository items are editors that grid columns can share. These are created once and reused
    ''' for the whole life of the form.
    ''' </summary>
    Private taxcode_riLookup As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Private taxExclIncl_repository As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Private taxType_repository As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Private numeric_repository As New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Private date_repository As New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Private printing As Boolean = False
    Private timer1 As Integer = 0

    ''' <summary>
    ''' Every control field is assigned inside InitializeComponent, so no control may be touched
    ''' before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose call, not during finalization,
            ' and only if the designer created the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
