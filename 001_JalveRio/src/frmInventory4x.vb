' Holds the designer-side part of an inventory form: disposal of the component container,
' WithEvents references to DevExpress ribbon and bar editors, and a few form-level fields. Each
' BarEditItem shows the in-place editor defined by a matching RepositoryItem, such as a date,
' lookup, text or check editor. The fields at the end hold two Thread references, a clsInvForm
' instance, a saved Color and a public change flag. Nothing in this part sets or reads those
' fields.
Imports System.Threading
Imports DevExpress.XtraReports.UI
Imports System.Data.SQLite
Imports ixlavel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmInventory4x
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Form disposal run even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone. The Nothing check covers a form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form then releases its window handle and controls. This runs on both the
            ' normal and the finalizer path.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, handlers bound by Handles clauses are detached and reattached automatically
    ''' whenever one of these fields is reassigned.
    ''' </summary>
    Friend WithEvents barMfgExp As DevExpress.XtraBars.BarEditItem
    ''' <summary>
    ''' Repository items are editor settings, not controls. A BarEditItem displays one through its
    ''' Edit property, so each bar item relies on its paired repository field.
    ''' </summary>
    Friend WithEvents bardtpMfgExDate As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Friend WithEvents RepositoryItemTimeEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTimeEdit
    Friend WithEvents barCustomExp As DevExpress.XtraBars.BarEditItem
    Friend WithEvents bardtpCustomExDate As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Friend WithEvents RibbonPageGroup2 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup6 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents barShowAllPrice As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemCheckEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents barShowSetItemOnly As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemCheckEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents barBookAuthor As DevExpress.XtraBars.BarEditItem
    Friend WithEvents barPubAuthor As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents barBookCoAuthor As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit4 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents barBookPublisher As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit5 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents barBookLang As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit6 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents barBookDesc As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit7 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents barBookExcerpt As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit8 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents BarEditItem10 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents BarEditItem11 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents barProp As DevExpress.XtraBars.BarEditItem
    ''' <summary>
    ''' Lookup editors show a display value while keeping a separate key value. A bound list must be
    ''' supplied before they can show any choices.
    ''' </summary>
    Friend WithEvents barcboProp As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents barRecurr As DevExpress.XtraBars.BarEditItem
    Friend WithEvents barCboRecurr As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents RepositoryItemCheckEdit4 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RibbonPageGroup7 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    ''' <summary>
    ''' BarCheckItem keeps a Checked state that toggles on each click, unlike the plain button item
    ''' btnSearch2.
    ''' </summary>
    Friend WithEvents barChkStockValue As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents barChkShowAllItems As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents barChkOptionOnly As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents barChkOptionDetail As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents RepositoryItemComboBox5 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents barSlowMoving As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents barItemStatus As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemComboBox6 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RibbonPage3 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup8 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents btnSearch2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup9 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents barChkCredit As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents barCategory As DevExpress.XtraBars.BarEditItem
    Friend WithEvents leCategory As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
    ''' <summary>
    ''' A grid lookup editor drops down the GridView declared on the next line, so the two fields
    ''' must stay paired.
    ''' </summary>
    Friend WithEvents RepositoryItemGridLookUpEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemGridLookUpEdit
    Friend WithEvents RepositoryItemGridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents BarEditItem4 As DevExpress.XtraBars.BarEditItem
    ''' <summary>
    ''' A checked combo box lets the user tick several items, and its edit value combines all the
    ''' checked entries.
    ''' </summary>
    Friend WithEvents RepositoryItemCheckedComboBoxEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckedComboBoxEdit
    Friend WithEvents MachineLearningToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Dim at class level makes these fields Private. Both Thread fields stay Nothing until code
    ''' elsewhere assigns them.
    ''' </summary>
    Dim dbsync As Thread
    Dim invForm As clsInvForm
    ''' <summary>
    ''' Color is a structure, so this field starts as Color.Empty until it is assigned.
    ''' </summary>
    Dim oldBackColor As System.Drawing.Color
    ''' <summary>
    ''' This is the only Public field here, so code outside the form can read or set it directly.
    ''' </summary>
    Public itemChanged As Boolean
    Dim inv_t As Threading.Thread

End Class
