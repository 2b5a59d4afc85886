' Declares a Windows Forms form whose fields hold tool strip menu items for inventory, expenses,
' utility bills, receipts, debit and credit notes, returns, tax codes, delivery orders, cash book
' and fiscal year screens. Each item is declared WithEvents so click handlers elsewhere in the
' partial class can bind to it through Handles clauses. The constructor runs InitializeComponent
' before any handler can touch these fields, and Dispose releases the component container before
' handing off to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MDIAccounting
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these Friend WithEvents lets code in the same assembly reach each item and lets
    ''' handlers attach through Handles; renaming a field breaks any Handles clause that names it.
    ''' </summary>
    Friend WithEvents InventoriesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StockMaintenanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExpensesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemTypesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UtilitiesBillToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UtilitiesBillToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BillListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UtilitiesTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewOfficialReceiptWoInvoiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewDebitNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebitNoteListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewAPInvoiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ARReturnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewARReturnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ARReturnListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GST03ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TaxCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeliveryOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeliveryOrderListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesignToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewAPCreditNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents APCreditNoteListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CashBookToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewOfficialReceiptWoInvoiceToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewPaymentVoucherWoInvoiceToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents APDebitNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewAPDebitNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents APDebitNoteListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FiscalYearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' As an Integer field it starts at zero when the form is created.
    ''' </summary>
    Private m_ChildFormNumber As Integer

    ''' <summary>
    ''' Without InitializeComponent the menu item fields stay Nothing, and any property access on
    ''' them would throw a NullReferenceException.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures the base form is disposed even if releasing the components
        ' throws.
        Try
            ' Components are released only on an explicit Dispose, not when disposing is False
            ' during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing the same flag lets the base Form apply its own disposing-versus-finalizing
            ' logic.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
