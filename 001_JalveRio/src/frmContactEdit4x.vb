' Declares the controls of a contact-editing form: buttons, several DevExpress grids each paired
' with its grid view, vertical-grid editor rows and repository editors, a timer, menu items and
' nested split containers. Every control is declared WithEvents, so event handlers elsewhere in
' the partial class can attach with Handles clauses. The components container is where the
' designer-generated setup registers disposable components so they can be disposed with the form.
' The form also keeps a contact value in ct and a MyKadDetails value in isMyKadDetails for the
' rest of the partial class to use.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContactEdit4x
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because the field is WithEvents, assigning a new control to it moves any Handles-bound
    ''' handlers to that control, and setting it to Nothing detaches them.
    ''' </summary>
    Friend WithEvents btnIncludeAdmin As System.Windows.Forms.Button
    ''' <summary>
    ''' Each GridControl here is paired with the GridView declared after it, and that view handles
    ''' row display and view-level events for the grid.
    ''' </summary>
    Friend WithEvents gcAssignTo As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvAssignTo As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcCDR As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvCDR As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnNewHist As System.Windows.Forms.Button
    Friend WithEvents btnNewSrvcGroup As System.Windows.Forms.Button
    Friend WithEvents gcServHist As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvServHist As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnEditServiceRecordGroup As System.Windows.Forms.Button
    Friend WithEvents gcAltContact As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvAltContact As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcEducation As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvEducation As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcVoucher As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvVoucher As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnImgFile As System.Windows.Forms.Button
    ''' <summary>
    ''' Editor rows live in a DevExpress vertical grid, which shows one field per row instead of one
    ''' record per row.
    ''' </summary>
    Friend WithEvents rowContactPerson As DevExpress.XtraVerticalGrid.Rows.EditorRow
    ''' <summary>
    ''' A repository item describes an in-place editor that grid cells or rows reuse, and the grid
    ''' lookup keeps its drop-down list in the GridView declared next.
    ''' </summary>
    Friend WithEvents repoDebtorCodeGrid As DevExpress.XtraEditors.Repository.RepositoryItemGridLookUpEdit
    Friend WithEvents RepositoryItemGridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    ''' <summary>
    ''' The multi-editor row shows more than one editor side by side, with one
    ''' MultiEditorRowProperties object for each cell.
    ''' </summary>
    Friend WithEvents rowSourceStatus As DevExpress.XtraVerticalGrid.Rows.MultiEditorRow
    Friend WithEvents MultiEditorRowProperties31 As DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties
    Friend WithEvents MultiEditorRowProperties32 As DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties
    ''' <summary>
    ''' Repository combo box that a grid cell or row can use as its editor.
    ''' </summary>
    Friend WithEvents repoContactStatus As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents ServicesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsNewTask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsTasksList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsNewServiceHistory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsServiceHistoryList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContactInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatementOfAccountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CallDetailRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AgingReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SMSEmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SMSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendContactInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Split containers nest inside one another to divide the form into resizable panes.
    ''' </summary>
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer6 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer7 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer8 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer9 As System.Windows.Forms.SplitContainer

    ''' <summary>
    ''' Dim at class level makes this field Private to the form.
    ''' </summary>
    Dim ct As ixlavel.Contacts.struct_contact

#Region "MyKAD Reading"
    ''' <summary>
    ''' Private field inside the region, for the card details the form reads.
    ''' </summary>
    Private isMyKadDetails As MyKadDetails
#End Region

End Class
