' Declares the designer-managed controls and a few state fields of a Windows Forms form. The
' WithEvents control fields let event handlers bind to them, and the remaining fields hold item,
' price, lookup and layout state for the form's other members to use.
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItem4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The standard designer container that holds the form's non-visual components.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents means any method declared with a Handles clause on this field is attached to the
    ''' control's events, and is reattached if the field is assigned a different control.
    ''' </summary>
    Friend WithEvents cboCurrency As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cboVendor As System.Windows.Forms.ComboBox
    Friend WithEvents dgwVendor As System.Windows.Forms.DataGridView
    Friend WithEvents btnSaveIngre As System.Windows.Forms.Button
    Friend WithEvents btnIncludeIngre As System.Windows.Forms.Button
    Friend WithEvents btnExcludeIngre As System.Windows.Forms.Button
    Friend WithEvents gcIngreDtl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvIngreDtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcIngre As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvIngre As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents grpProp_book As System.Windows.Forms.GroupBox
    Friend WithEvents book_txtExcerpt As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents book_txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents book_cboLang As System.Windows.Forms.ComboBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents book_nuYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents book_cboPublisher As System.Windows.Forms.ComboBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents book_txtCoAuthor As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents book_txtAuthor As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents PropertyGridControl2 As DevExpress.XtraVerticalGrid.PropertyGridControl
    Friend WithEvents lblMaxDiscount As System.Windows.Forms.Label
    Friend WithEvents lblQRModule As System.Windows.Forms.Label
    ''' <summary>
    ''' Holds images that other controls can reference by index or key.
    ''' </summary>
    Friend WithEvents imgCat As System.Windows.Forms.ImageList
    Friend WithEvents gcItem As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvItem As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnDeleteOption As System.Windows.Forms.Button
    Friend WithEvents btnAddOption As System.Windows.Forms.Button
    ''' <summary>
    ''' A lookup editor whose drop-down list is shown through the grid view declared next to it.
    ''' </summary>
    Friend WithEvents leOption As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView6 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnIngreSave As System.Windows.Forms.Button
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer6 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer7 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer8 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents tsPrintBarcode As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' A class-level Dim is Private, so this field is visible only inside this class, including its
    ''' other partial parts.
    ''' </summary>
    Dim item As clsInventory3x.item
    ''' <summary>
    ''' These public fields have no initializer, so the strings start as Nothing and the unit price
    ''' starts at 0 until other code assigns them.
    ''' </summary>
    Public selectedItemPriceuuid As String
    Public selectedItemuuid As String
    Public selectedItemUnitPrice As Double
    ''' <summary>
    ''' Starts as Nothing, since no instance is created here.
    ''' </summary>
    Public itemPrice As clsItemPriceProperties
    ''' <summary>
    ''' Stays Nothing until a dictionary is assigned, and using it before then throws a
    ''' NullReferenceException.
    ''' </summary>
    Private itemlistDic As Dictionary(Of String, String)
    ''' <summary>
    ''' Starts as False.
    ''' </summary>
    Private loaded_bool As Boolean
    ''' <summary>
    ''' A Dim list with a single As clause gives all three names the Stream type, which comes from
    ''' the imported System.IO namespace; each starts as Nothing.
    ''' </summary>
    Dim layout_stream1, layout_stream2, layout_stream3 As Stream
End Class
