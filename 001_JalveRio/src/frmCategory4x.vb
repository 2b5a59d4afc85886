' Declares the designer half of a Windows Forms window: it disposes the designer component
' container, declares the WithEvents controls, and holds the per-form state for categories, item
' types, item options, item sets and ingredients. The constructor runs InitializeComponent first,
' so the controls exist before any other code uses them.
Imports System.Data.SQLite
Imports System.Data.SqlServerCe
Imports JalveRio.clsDatabase
Imports DevExpress.XtraGrid.Views.Grid
Imports MySql.Data.MySqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCategory4x
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' The container is released only on explicit disposal (disposing True), and only when
            ' it was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, any handler declared with a Handles clause attaches
    ''' automatically whenever a control is assigned to the field.
    ''' </summary>
    Friend WithEvents cboSetParent As ComboBox
    Friend WithEvents Label41 As Label
    Friend WithEvents btnSetDelete As Button
    Friend WithEvents cboSetStatus As ComboBox
    Friend WithEvents Label42 As Label
    Friend WithEvents btnSetItemList As Button
    Friend WithEvents btnSetCancel As Button
    Friend WithEvents txtCorresItem As TextBox
    Friend WithEvents Label43 As Label
    Friend WithEvents txtSetName As TextBox
    Friend WithEvents Label44 As Label
    Friend WithEvents btnSetUpdate As Button
    Friend WithEvents btnCollapse As Button
    Friend WithEvents btnSetNew As Button
    Friend WithEvents btnAddSetItem As Button
    Friend WithEvents XtraTabPage3 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents gcGeneralTable As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvGeneralTable As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnIngreSave As Button
    Friend WithEvents txtSearchTree As TextBox
    Friend WithEvents btnSearchTree As Button
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents SplitContainer3 As SplitContainer
    Friend WithEvents SplitContainer4 As SplitContainer
    Friend WithEvents SplitContainer5 As SplitContainer
    Friend WithEvents SplitContainer6 As SplitContainer
    Friend WithEvents SplitContainer7 As SplitContainer
    Friend WithEvents SplitContainer8 As SplitContainer
    Friend WithEvents SplitContainer9 As SplitContainer
    Friend WithEvents SplitContainer10 As SplitContainer
    Friend WithEvents SplitContainer12 As SplitContainer
    Friend WithEvents SplitContainer11 As SplitContainer
    Friend WithEvents SplitContainer13 As SplitContainer
    Friend WithEvents nuOptionCategoryLimit As NumericUpDown
    Friend WithEvents Label45 As Label

    ''' <summary>
    ''' Field initializers run at the start of construction, before InitializeComponent, so these
    ''' flags and the New DataTable instances already exist when the controls are built.
    ''' </summary>
    Private populating As Boolean = False
    Private addingRow As Boolean = False
    Private categoryDT As New DataTable
    Dim ld As New clsLoading
    Dim CatArr As ArrayList
    Public preloadCategory As clsCategory
    Dim treeCatPreload As New ArrayList


    'Item Type
    Dim itemTypeDT As New DataTable
    ''' <summary>
    ''' This selection id starts as an empty string, while the item-set ids declared further down
    ''' have no initializer and start as Nothing, so checks on them must handle both.
    ''' </summary>
    Dim selectedTypeuuid As String = ""

    'Item Option
    Dim itemWithoutDT As New DataTable
    Dim itemWithDT As New DataTable
    Dim itemGroupDT As New DataTable
    Dim selectedOptionuuid As String = ""
    Dim selectedOptionCategoryuuid As String = ""
    Dim optionCategoryDT As New DataTable

    'ItemSet
    Dim itemSetDT As New DataTable
    Dim itemSetItemDT As New DataTable
    ''' <summary>
    ''' With no initializer, this flag starts as False.
    ''' </summary>
    Dim shown_bool As Boolean
    Dim currentItemSetUUID As String
    Dim selectedSetItemuuid As String
    Dim selectedSetItemcode As String
    Dim selectedSetItemPriceuuid As String

    Private dtIngre As DataTable = New DataTable

    ''' <summary>
    ''' InitializeComponent must run here before any control field is used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
