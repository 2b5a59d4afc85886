' Holds the state fields, constructor and disposal logic for a Windows Forms form, whose controls
' are built by InitializeComponent and whose component container is released on disposal.
Imports System.Data.SQLite
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports JalveRio.CustomerRewardPromo
Imports JalveRio.MemberSMSPlanCl
Imports DevExpress.XtraGrid.Columns

Partial Public Class frmContactList
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private fillingContact As Boolean = False
    Public selectedCustomeruuid_Arr As New ArrayList
    Private selectedContactIndex As New ArrayList
    Private cache_cust_alt_email As New Dictionary(Of String, String)
    Dim ttl_spent_count As integer =0
    Dim ttl_spent_current As integer = 0
    Dim ttl_spent_dt As New Stack(Of String)
    Private loadingFormSettings As Boolean = False

    ''' <summary>
    ''' Builds the form's controls through InitializeComponent, so the controls exist only after
    ''' this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally ensures the base form is disposed even if releasing the container throws, and
        ' the container is released only when disposing is True.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
