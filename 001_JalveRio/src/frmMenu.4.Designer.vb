Partial Class frmMenu
    Inherits System.Windows.Forms.Form

    Public WithEvents btnReopen As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnVoid As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnReceiptOpt As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnContactDetail As ToolStripMenuItem
End Class
