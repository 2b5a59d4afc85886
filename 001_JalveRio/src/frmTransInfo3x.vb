' Designer half of a Windows Forms dialog, declaring grid cell button editors, a vertical grid
' with editor rows for customer and membership details, and plain state fields that the form's
' other code reads and sets. The constructor builds the controls, and Dispose releases the
' component container before the base form cleans up.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports JalveRio.ticket
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI
Imports ReportingCloud
Imports ReportingCloud.Configurations
Imports ReportingCloud.Service.Pdf
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTransInfo3x
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods handle these editors' events through Handles clauses.
    ''' </summary>
    Friend WithEvents extraDiscEdit As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents paidHistEdit As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents tenderedEdit As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents btnPaymentHist As Button
    Friend WithEvents vCustDtl As DevExpress.XtraVerticalGrid.VGridControl
    Friend WithEvents vcCustomer As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents vcEmail As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents vcMobile As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents vcCustomerEdit As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents vcAutoSaveEdit As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents vcDebt As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents vcCreditLimit As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents vcPurchased As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents vcMember_prepaid_limit_per_day As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents vcMemberFr As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents vcMemberTo As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents vcMemberStatus As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents gbEmailSMS As GroupBox
    Friend WithEvents vcMemCategory As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents btnQRCode As Button

    ''' <summary>
    ''' Fields declared with Dim are private to the form, while the Public ones can also be set by
    ''' other code before or while the form is shown.
    ''' </summary>
    Dim posuuid As String
    Dim btncont As Boolean = False
    Public dummy_source As Boolean = False
    Dim Second As Integer = 0
    Dim loadingForm As Boolean = False
    Public extraDiscountKeyPress As Boolean = False

    Public dontClear As Boolean = False
    Public checkingOnly As Boolean = False
    ''' <summary>
    ''' Both objects are created along with the form, so they are not Nothing unless reassigned.
    ''' </summary>
    Public pyDtl As New clsReceiptPayment
    Public pReceipt As New clsPOSReceipt
    ''' <summary>
    ''' Until assigned, this holds the enum's zero value.
    ''' </summary>
    Private selCtrl As frmPOS25x.selCtrl_enum

    ''' <summary>
    ''' InitializeComponent runs first so every control exists before any other setup touches it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' When disposing is False (finalizer path), managed components are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
