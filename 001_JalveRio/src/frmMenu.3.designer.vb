Partial Class frmMenu
    Inherits System.Windows.Forms.Form

    Public WithEvents btnCustomHeader As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnLayout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsLEDAnnouncement As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents SyncToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnBackup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnPTCash As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsReports As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnReceipt As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TodaysReceiptsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnPrintFull As System.Windows.Forms.ToolStripMenuItem
End Class
