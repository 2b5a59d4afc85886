' Holds the designer-side half of a form that keeps invoice, quotation, consignment and contact
' selections together with its grid lookup, split panels, rounding, rate and delivery-order
' controls. The constructor only builds the controls, and Dispose frees the component container
' before the base form tears down.
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Grid
Imports ixlavel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAccNewInvoice
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents glueItemName_suggest As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents gvItemName_suggest As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnExtraDiscount As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents chkRoundingEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents txtRounding As System.Windows.Forms.TextBox
    Friend WithEvents txtRate As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkCreateDO As System.Windows.Forms.CheckBox
    Friend WithEvents btnNewItem As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents tNewItem As System.Windows.Forms.Timer

    Public selectedInvoiceuuid As String = ""
    Public populatingQuotationItem As Boolean = False
    Public selectedQuoteuuid As String = ""
    Public selectedQuoteno As String = ""
    Public selectedMemberConsignmentuuid As String = ""
    Public selectedMemberConsignmentno As String = ""
    ''' <summary>
    ''' Created at construction, so the list is never Nothing at first and callers can add contact
    ''' entries without creating it.
    ''' </summary>
    Public selectedContactsuuid As New ArrayList
    Private closeForm As Boolean = False
    Private closeFormTimer As New System.Windows.Forms.Timer
    Private selected_quote As quotation
    Private selected_quotedtl As quotationdetail
    Private populatingDebtorTerms As Boolean = False
    Dim invoice_cls As New clsInvoice
    Private populatingServiceBy As Boolean
    Private selected_invoice As clsInvoice.invoice
    Private selected_invdtl As clsInvoice.invDtl
    Private selected_item As clsInventory3x.item
    ''' <summary>
    ''' Field initializers run before the constructor body, so db_conn and
    ''' WELSALIXAdmin3x.varDecimalAllowed are read before InitializeComponent and before any control
    ''' exists.
    ''' </summary>
    Dim tax_cls As New clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)
    Private filling As Boolean = False
    Private oldQuantity As Double = 0

    ''' <summary>
    ''' WithEvents control fields stay Nothing until InitializeComponent assigns them, so any code
    ''' that touches them must run after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even when disposing the container throws.
        Try
            ' AndAlso skips the container when disposing is False, as on the finalizer path, or
            ' when components was never created, which avoids a null reference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
