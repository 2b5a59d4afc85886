' Holds the per-instance state of a Windows Forms form: customer identifier and name strings that
' start empty, flags, helper objects and nine empty DataTables, all created by field initializers
' when the form is constructed. The constructor only calls InitializeComponent. Dispose releases
' the component container before the base form's own cleanup.
Imports System.Net.Mail
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls

Imports JalveRio.cls
Imports JalveRio.cls.CustomerTransactionJournal
Imports System.ComponentModel
Imports DevExpress.LookAndFeel
Imports UCtrl.FF.Attachments
Imports JalveRio.forms.Dialogs
Imports System.Deployment.Application
Imports JalveRio.forms
Imports JalveRio.cls.MatrixMobile
Imports ixlavel.welsalix_pos
Imports JalveRio.Utils
Imports JalveRio.forms.Common
Imports JalveRio.cls.Utils
Partial Public Class frmContactEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Initialised to an empty string, so readers get "" rather than Nothing until it is assigned.
    ''' </summary>
    Public customeruuid As String = ""
    Public customerName As String = ""
    Private fillingMemGP As Boolean = False
    Dim name_ori As String = ""
    ''' <summary>
    ''' Field initializers run during construction, before InitializeComponent, so the server
    ''' settings in WELSALIXAdmin3x must already be loaded when this form is created.
    ''' </summary>
    Dim acc_cls As clsAccounting = New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
    Dim inv_form_cls As New clsInvForm

    Public blockFormCloseAction As Boolean = False

    ''' <summary>
    ''' Each table is created empty, with no columns, when the form is constructed.
    ''' </summary>
    Private servHistDT As New DataTable
    Private servHistTaskDT As New DataTable
    Private agingDT As New DataTable
    Private voucherDT As New DataTable
    Private altContactDT As New DataTable
    Private educationDT As New DataTable
    Private cdrDT As New DataTable
    Private appointmentDT As New DataTable
    Private petDT As New DataTable

    Private CurrentNodeMatches As New List(Of TreeNode)

    'Required by the Windows Form Designer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the component container
        ' throws.
        Try
            ' Components are released only on an explicit Dispose (disposing True) and only if the
            ' container exists; a call with disposing False skips them.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
