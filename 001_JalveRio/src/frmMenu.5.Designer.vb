Partial Class frmMenu
    Inherits System.Windows.Forms.Form

    Public WithEvents btnInventory As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnEditItem As System.Windows.Forms.ToolStripMenuItem
End Class
