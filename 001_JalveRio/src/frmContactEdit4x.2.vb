' Partial form class that holds the contact edit form's shared state (the selected customer's
' identifier and name, several DataTables, status flags and an accounting helper) along with its
' constructor and disposal.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors.Controls
Imports System.Runtime.InteropServices
Imports JalveRio.WELSALIXSmartClass1
Imports System.Data.SQLite
Imports JalveRio.WELSALIXSmartClass
Imports System.ComponentModel

Partial Public Class frmContactEdit4x
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Public selectedCustomeruuid As String = ""
    Public selectedCustomerName As String = ""
    Dim name_ori As String = ""
    Dim dtContact As New DataTable
    Dim servHistDT As New DataTable
    Dim servHistTaskDT As New DataTable
    ''' <summary>
    ''' With As New in a multi-variable declaration, each of these names gets its own separate
    ''' DataTable instance.
    ''' </summary>
    Dim agingDT, voucherDT, altContactDT, educationDT, cdrDT, appointmentDT, petDT As New DataTable
    Dim shown_bool As Boolean = False

    ''' <summary>
    ''' Field initializers run before the constructor body, so the WELSALIXAdmin3x server settings
    ''' must already be set when the form is created.
    ''' </summary>
    Dim acc_cls As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

    Dim isReadingMyKad As Boolean = False
    Dim isReadMyKadSuccessful As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, not during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Being in Finally, the base disposal still runs if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
