<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJobSheetForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJobSheetForm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnUpdate = New System.Windows.Forms.ToolStripButton()
        Me.picJs = New System.Windows.Forms.PictureBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.gcJS = New DevExpress.XtraGrid.GridControl()
        Me.gvJS = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lstWorkSheet = New System.Windows.Forms.ListBox()
        Me.panelPic = New System.Windows.Forms.Panel()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.picJs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.gcJS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvJS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelPic.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnPrint, Me.tsbtnSave, Me.tsBtnUpdate})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1184, 28)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsBtnPrint
        '
        Me.tsBtnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsBtnPrint.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnPrint.Image = CType(resources.GetObject("tsBtnPrint.Image"), System.Drawing.Image)
        Me.tsBtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnPrint.Name = "tsBtnPrint"
        Me.tsBtnPrint.Size = New System.Drawing.Size(47, 25)
        Me.tsBtnPrint.Text = "Print"
        '
        'tsbtnSave
        '
        Me.tsbtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtnSave.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbtnSave.Image = CType(resources.GetObject("tsbtnSave.Image"), System.Drawing.Image)
        Me.tsbtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSave.Name = "tsbtnSave"
        Me.tsbtnSave.Size = New System.Drawing.Size(102, 25)
        Me.tsbtnSave.Text = "Save as New"
        '
        'tsBtnUpdate
        '
        Me.tsBtnUpdate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsBtnUpdate.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnUpdate.Image = CType(resources.GetObject("tsBtnUpdate.Image"), System.Drawing.Image)
        Me.tsBtnUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnUpdate.Name = "tsBtnUpdate"
        Me.tsBtnUpdate.Size = New System.Drawing.Size(64, 25)
        Me.tsBtnUpdate.Text = "Update"
        '
        'picJs
        '
        Me.picJs.BackColor = System.Drawing.Color.White
        Me.picJs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picJs.Location = New System.Drawing.Point(0, 0)
        Me.picJs.Name = "picJs"
        Me.picJs.Size = New System.Drawing.Size(797, 533)
        Me.picJs.TabIndex = 1
        Me.picJs.TabStop = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 28)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.gcJS)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstWorkSheet)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.panelPic)
        Me.SplitContainer1.Size = New System.Drawing.Size(1184, 533)
        Me.SplitContainer1.SplitterDistance = 383
        Me.SplitContainer1.TabIndex = 2
        '
        'gcJS
        '
        Me.gcJS.Location = New System.Drawing.Point(3, 3)
        Me.gcJS.MainView = Me.gvJS
        Me.gcJS.Name = "gcJS"
        Me.gcJS.Size = New System.Drawing.Size(378, 368)
        Me.gcJS.TabIndex = 2
        Me.gcJS.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvJS})
        '
        'gvJS
        '
        Me.gvJS.GridControl = Me.gcJS
        Me.gvJS.IndicatorWidth = 50
        Me.gvJS.Name = "gvJS"
        '
        'lstWorkSheet
        '
        Me.lstWorkSheet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstWorkSheet.FormattingEnabled = True
        Me.lstWorkSheet.ItemHeight = 16
        Me.lstWorkSheet.Location = New System.Drawing.Point(3, 377)
        Me.lstWorkSheet.Name = "lstWorkSheet"
        Me.lstWorkSheet.Size = New System.Drawing.Size(378, 148)
        Me.lstWorkSheet.TabIndex = 2
        '
        'panelPic
        '
        Me.panelPic.AutoScroll = True
        Me.panelPic.Controls.Add(Me.picJs)
        Me.panelPic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelPic.Location = New System.Drawing.Point(0, 0)
        Me.panelPic.Name = "panelPic"
        Me.panelPic.Size = New System.Drawing.Size(797, 533)
        Me.panelPic.TabIndex = 2
        '
        'frmJobSheetForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1184, 561)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmJobSheetForm"
        Me.Text = "JobSheet Form"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.picJs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.gcJS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvJS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelPic.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents picJs As System.Windows.Forms.PictureBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lstWorkSheet As System.Windows.Forms.ListBox
    Friend WithEvents gcJS As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvJS As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents panelPic As System.Windows.Forms.Panel
    Friend WithEvents tsBtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents tsBtnUpdate As System.Windows.Forms.ToolStripButton
End Class
