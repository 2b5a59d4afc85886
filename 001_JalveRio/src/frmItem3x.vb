' Declares the controls and state fields of a Windows Forms window that combines DevExpress grids,
' vertical property grids and grid look-up editors with standard buttons, labels, text boxes, a
' check box, a split container and a tab page. Every control is a Friend WithEvents field, so any
' handler written with a Handles clause attaches to whatever instance the field currently holds.
' The fields after the controls hold the selected price entry, several property objects and a
' string map. Most of them are Public, so code outside the form can read or set them.
Imports MySql.Data.MySqlClient
Imports System.IO.Compression
Imports DevExpress.XtraGrid.Views.Base

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmItem3x
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnAddItem As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    ''' <summary>
    ''' A DevExpress GridControl shows its data only through a view, so each GridControl field here
    ''' is declared next to a GridView field.
    ''' </summary>
    Friend WithEvents gcopt As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvopt As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcPrice As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvPrice As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cboPriceType As System.Windows.Forms.ComboBox
    Friend WithEvents txtPrice_type_amount As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents lblQRModule As System.Windows.Forms.Label
    Friend WithEvents btnNewAccountCode As System.Windows.Forms.Button
    Friend WithEvents txtProfit As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents propPrice As DevExpress.XtraVerticalGrid.PropertyGridControl
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnGetImg As System.Windows.Forms.Button
    Friend WithEvents btnWebCam As System.Windows.Forms.Button
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents PropertyGridControl2 As DevExpress.XtraVerticalGrid.PropertyGridControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tIngredients As System.Windows.Forms.TabPage
    Friend WithEvents gcIngreDtl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvIngreDtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcIngre As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvIngre As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnIncludeIngre As System.Windows.Forms.Button
    Friend WithEvents btnExcludeIngre As System.Windows.Forms.Button
    Friend WithEvents btnSaveIngre As System.Windows.Forms.Button
    Friend WithEvents chkAutoAcc As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A GridLookUpEdit shows its dropdown rows through a GridView, so each look-up editor here is
    ''' declared together with one of the numbered GridView fields.
    ''' </summary>
    Friend WithEvents leCogGL As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView3 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lePurchaseGL As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents leSalesGL As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gleTaxGL As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView4 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gleInputTaxGL As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView5 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Label7 As System.Windows.Forms.Label

    ''' <summary>
    ''' A class-level Dim is Private in Visual Basic, so only this form can reach this field.
    ''' </summary>
    Dim item As clsInventory3x.item
    ''' <summary>
    ''' This field starts as Nothing and selectedItemUnitPrice starts as 0 until something assigns
    ''' them, so any reader must handle those defaults.
    ''' </summary>
    Public selectedItemPriceuuid As String
    Public selectedItemUnitPrice As Double

    ''' <summary>
    ''' These three property objects start as Nothing, so each must be assigned before any of its
    ''' members is used.
    ''' </summary>
    Public itemProp As clsItemProperties
    Public itemProp2 As clsItemProperties2
    Public itemPrice As clsItemPriceProperties
    ''' <summary>
    ''' This map is Private and starts as Nothing, so it must be created with New before any Add or
    ''' lookup. Add throws on a duplicate key.
    ''' </summary>
    Dim itemlistDic As Dictionary(Of String, String)

End Class
