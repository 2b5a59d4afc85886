Imports System.Web
Imports System.Net.Mail
Imports MultiColumnComboBoxDemo
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports Zen.Barcode
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DevExpress.XtraPrinting.Drawing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports System.Threading
Imports DevExpress.XtraScheduler
Imports System.Text.RegularExpressions
Imports JalveRio.Classes
Imports JalveRio.WELSALIXMainModule

Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler
    ''' <summary>
    ''' WithEvents lets methods of this class subscribe to each item's events through Handles
    ''' clauses. Because the fields are Public, other code can also reach and replace these items,
    ''' and handlers follow whichever instance a field currently holds.
    ''' </summary>
    Public WithEvents btnReopen As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnPTCash As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnInventory As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnInfo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnQueueMng As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnContactDetail As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnReceiptOpt As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnBackup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnCustomHeader As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These three fields use different naming from the btn-prefixed items, but are declared the
    ''' same way.
    ''' </summary>
    Public WithEvents TodaysReceiptsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents SyncToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsReports As System.Windows.Forms.ToolStripMenuItem
End Class
