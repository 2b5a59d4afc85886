' Partial class holding the declarations for the contact edit form: check boxes, vertical grid
' editor rows, and the repository editors those rows can use. WithEvents lets handlers elsewhere
' in the partial class bind through Handles clauses.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmContactEdit
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents chkEditContactGroupPayment As System.Windows.Forms.CheckBox
    Friend WithEvents chkEditContactGroup As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Repository items are reusable editor templates that grid rows display in place.
    ''' </summary>
    Friend WithEvents ribe_sponsor As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents ribe_recommender As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents vgSponsor As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents vgRecommender As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents vgIBO As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rime_ibo As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents tsPuschaseHist As System.Windows.Forms.ToolStripButton
    Friend WithEvents rigle_debtorCode As DevExpress.XtraEditors.Repository.RepositoryItemGridLookUpEdit
    Friend WithEvents RepositoryItemGridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView

    ''' <summary>
    ''' Dim at class level makes these fields Private, and ArrayList stores entries as Object, so
    ''' readers must cast them back.
    ''' </summary>
    Dim custArr As System.Collections.ArrayList
    Dim treePreload As ArrayList

End Class
