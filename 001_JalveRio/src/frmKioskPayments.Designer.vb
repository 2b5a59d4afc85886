<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKioskPayments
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKioskPayments))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.chkPrintKitchen = New System.Windows.Forms.CheckBox()
        Me.btnConfirmPayments = New System.Windows.Forms.Button()
        Me.gcUT = New DevExpress.XtraGrid.GridControl()
        Me.gvUT = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.tAutoRefresh = New System.Windows.Forms.Timer(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.gcUT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvUT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkPrintKitchen)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnConfirmPayments)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gcUT)
        Me.SplitContainer1.Size = New System.Drawing.Size(1004, 548)
        Me.SplitContainer1.SplitterDistance = 84
        Me.SplitContainer1.TabIndex = 0
        '
        'chkPrintKitchen
        '
        Me.chkPrintKitchen.AutoSize = True
        Me.chkPrintKitchen.Location = New System.Drawing.Point(733, 53)
        Me.chkPrintKitchen.Name = "chkPrintKitchen"
        Me.chkPrintKitchen.Size = New System.Drawing.Size(191, 17)
        Me.chkPrintKitchen.TabIndex = 2
        Me.chkPrintKitchen.Text = "Print Kitchen List After Confirmation"
        Me.chkPrintKitchen.UseVisualStyleBackColor = True
        '
        'btnConfirmPayments
        '
        Me.btnConfirmPayments.Location = New System.Drawing.Point(733, 3)
        Me.btnConfirmPayments.Name = "btnConfirmPayments"
        Me.btnConfirmPayments.Size = New System.Drawing.Size(200, 44)
        Me.btnConfirmPayments.TabIndex = 1
        Me.btnConfirmPayments.Text = "Confirm Payments"
        Me.btnConfirmPayments.UseVisualStyleBackColor = True
        '
        'gcUT
        '
        Me.gcUT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcUT.Location = New System.Drawing.Point(0, 0)
        Me.gcUT.MainView = Me.gvUT
        Me.gcUT.Name = "gcUT"
        Me.gcUT.Size = New System.Drawing.Size(1004, 460)
        Me.gcUT.TabIndex = 2
        Me.gcUT.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvUT})
        '
        'gvUT
        '
        Me.gvUT.GridControl = Me.gcUT
        Me.gvUT.IndicatorWidth = 40
        Me.gvUT.Name = "gvUT"
        Me.gvUT.OptionsSelection.MultiSelect = True
        Me.gvUT.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvUT.OptionsView.ShowGroupPanel = False
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1004, 548)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1004, 572)
        Me.ToolStripContainer1.TabIndex = 3
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AllowMerge = False
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1004, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'tAutoRefresh
        '
        Me.tAutoRefresh.Interval = 1000
        '
        'frmKioskPayments
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1004, 572)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmKioskPayments"
        Me.Text = "Kiosk Payments"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.gcUT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvUT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents gcUT As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvUT As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnConfirmPayments As System.Windows.Forms.Button
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents tAutoRefresh As System.Windows.Forms.Timer
    Friend WithEvents chkPrintKitchen As System.Windows.Forms.CheckBox
End Class
