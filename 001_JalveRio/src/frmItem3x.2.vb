' Holds the form's selection and pricing state fields, builds the designer controls on
' construction, and releases the component container before the base form disposes.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns


Partial Public Class frmItem3x
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private ItemNameEdited As Boolean = False
    Private selected_vendoritemuuid As String = ""
    Private selected_currency As String = ""
    Private inv_frm_cls As New clsInvForm

    Public mfgcode As String = ""
    Private selectedItemPriceuuidClicked As String = ""

    Private populatingPrices As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run first so the designer controls exist before other code uses
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components may be Nothing, and it is disposed only on explicit disposal.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Inside Finally, the base cleanup still runs if disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
