Partial Class frmMenu
    Inherits System.Windows.Forms.Form

    Public WithEvents btnISMS As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnCamera As System.Windows.Forms.ToolStripMenuItem
End Class
