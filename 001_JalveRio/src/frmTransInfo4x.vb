' Partial form class that holds the constructor, disposal logic and field declarations for a
' transaction-information window. It declares DevExpress vertical-grid rows and repository
' editors, buttons, a group box, per-form flags, receipt and payment objects, and a WebSocket with
' a byte buffer and read index. The constructor calls InitializeComponent, and Dispose releases
' the component container before the base form.
Imports System.Data.OleDb
Imports System.Data.SqlServerCe
Imports JalveRio.ModPublic
Imports JalveRio.ModPrintRpt
Imports JalveRio.ModFunction
Imports JalveRio.ModDeclare
Imports JalveRio.ModReceiptPayments
Imports JalveRio.ModCurrency

Imports QRCode
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraVerticalGrid.Rows.BaseRow
Imports DevExpress.XtraVerticalGrid.Rows.MultiEditorRow
Imports WebSocketSharp

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTransInfo4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent is called first in the constructor, ahead of any other code in it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the component container throws.
        Try
            ' The container is released only on explicit disposal and only when it exists, so
            ' finalization never touches it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents extraDiscEdit As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents paidHistEdit As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents tenderedEdit As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents btnPaymentHist As System.Windows.Forms.Button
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
    Friend WithEvents gbEmailSMS As System.Windows.Forms.GroupBox
    Friend WithEvents vcMemCategory As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents btnQRCode As System.Windows.Forms.Button

    Private posuuid As String

    Dim btncont As Boolean = False

    ''' <summary>
    ''' These flags all start False for each new form instance and stay so until other code sets
    ''' them.
    ''' </summary>
    Public dummy_source As Boolean = False
    Dim Second As Integer = 0
    Dim loadingForm As Boolean = False
    Public extraDiscountKeyPress As Boolean = False
    Public dontClear As Boolean = False
    Public checkingOnly As Boolean = False

    ''' <summary>
    ''' Both objects are created with the form, so each form gets its own instances and neither is
    ''' Nothing after construction.
    ''' </summary>
    Public pyDtl As New clsReceiptPayment
    Public pReceipt As New clsPOSReceipt

    Private selCtrl As selCtrl_enum

    ''' <summary>
    ''' The WebSocket is declared without being created, so it is Nothing until assigned.
    ''' </summary>
    Dim ws As WebSocket
    Dim mReadIndex As Integer
    ''' <summary>
    ''' A VB array bound of 10240 gives 10241 bytes, indexes 0 through 10240, and mReadIndex starts
    ''' at 0.
    ''' </summary>
    Dim mOutData(10240) As Byte

End Class
