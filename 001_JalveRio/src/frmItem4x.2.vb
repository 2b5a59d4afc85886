' Partial form class with the constructor, disposal logic and per-form fields; the constructor
' builds the controls, Dispose releases the component container, and the fields keep state for the
' lifetime of one form instance.
Imports System.Windows.Forms.Design
Imports System.Data.SqlClient

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Drawing
Imports DevExpress.XtraEditors.ViewInfo
Imports System.Web.HttpUtility
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmItem4x
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the component container
        ' throws.
        Try
            ' The container is disposed only on an explicit Dispose call, not during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

    Private ItemNameEdited As Boolean = False
    Private selected_vendoritemuuid As String = ""
    Private selected_currency As String = ""
    ''' <summary>
    ''' Each form creates its own instances at construction, so open forms do not share this state.
    ''' </summary>
    Private inv_frm_cls As New clsInvForm
    Public mfgcode As String = ""
    Private selectedItemPriceuuidClicked As String = ""
    Public itemProp As New clsItemProperties
    Public itemProp2 As New clsItemProperties2
    Private populatingPrices As Boolean = False
    Private currentLoc As New System.Drawing.Point

    Private dropDownOpened As Boolean = False
End Class
