' Designer-generated part of a Windows Forms form: it owns the form's component container and
' disposes it, declares menu items bound with WithEvents so handlers can attach through Handles
' clauses, and holds form-level state. That state is two thread references, a clsInvForm instance,
' a saved back color and a public itemChanged flag that other code can read or set.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmInventory3x
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose call (disposing True), and only
            ' if the container was ever created.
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
    ''' WithEvents lets Handles clauses elsewhere wire these menu items' Click events without manual
    ''' AddHandler calls.
    ''' </summary>
    Friend WithEvents QuickReceiveToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StockCountToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AffiliateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PublisherToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StockIssueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StockRequestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemOptionToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransactionOnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WithBalanceAndReceiptRemarkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportDesignerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesignToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenedByWithItemSalesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IngredientsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Dim dbsync As System.Threading.Thread
    Dim invForm As clsInvForm

    Dim oldBackColor As Color

    Public itemChanged As Boolean


    Private inv_t As System.Threading.Thread

End Class
