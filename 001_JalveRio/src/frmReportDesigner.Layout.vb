Partial Class frmReportDesigner

    ' The designer's layout, plainly: the field list and report explorer on the left, the property
    ' grid on the right, each dock panel holding its content container.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ReportDesigner1 = New DevExpress.XtraReports.UserDesigner.XRDesignMdiController()
        Me.XrDesignBarManager1 = New DevExpress.XtraReports.UserDesigner.XRDesignBarManager()
        Me.XrDesignDockManager1 = New DevExpress.XtraReports.UserDesigner.XRDesignDockManager()
        Me.panelContainer1 = New DevExpress.XtraBars.Docking.DockPanel()
        Me.FieldListDockPanel1 = New DevExpress.XtraReports.UserDesigner.FieldListDockPanel()
        Me.FieldListDockPanel1_Container = New DevExpress.XtraReports.UserDesigner.DesignControlContainer()
        Me.ReportExplorerDockPanel1 = New DevExpress.XtraReports.UserDesigner.ReportExplorerDockPanel()
        Me.ReportExplorerDockPanel1_Container = New DevExpress.XtraReports.UserDesigner.DesignControlContainer()
        Me.PropertyGridDockPanel1 = New DevExpress.XtraReports.UserDesigner.PropertyGridDockPanel()
        Me.PropertyGridDockPanel1_Container = New DevExpress.XtraReports.UserDesigner.DesignControlContainer()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.tvFieldList = New System.Windows.Forms.TreeView()
        Me.tvReportExplorer = New System.Windows.Forms.TreeView()
        Me.pgReport = New System.Windows.Forms.PropertyGrid()
        Me.pnlDesignSurface = New System.Windows.Forms.Panel()
        Me.picDesignSurface = New System.Windows.Forms.PictureBox()
        Me.SuspendLayout()
        '
        'tvFieldList, tvReportExplorer, pgReport: the content of the dock panels' containers
        '
        Me.tvFieldList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvFieldList.Name = "tvFieldList"
        Me.FieldListDockPanel1_Container.Controls.Add(Me.tvFieldList)
        Me.tvReportExplorer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvReportExplorer.Name = "tvReportExplorer"
        Me.ReportExplorerDockPanel1_Container.Controls.Add(Me.tvReportExplorer)
        Me.pgReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgReport.Name = "pgReport"
        Me.PropertyGridDockPanel1_Container.Controls.Add(Me.pgReport)
        '
        'pnlDesignSurface: the loaded report, laid out on its pages (centre)
        '
        Me.picDesignSurface.Location = New System.Drawing.Point(0, 0)
        Me.picDesignSurface.Name = "picDesignSurface"
        Me.picDesignSurface.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pnlDesignSurface.AutoScroll = True
        Me.pnlDesignSurface.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.pnlDesignSurface.Controls.Add(Me.picDesignSurface)
        Me.pnlDesignSurface.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDesignSurface.Name = "pnlDesignSurface"
        '
        'FieldListDockPanel1 / ReportExplorerDockPanel1 in panelContainer1 (left)
        '
        Me.FieldListDockPanel1_Container.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FieldListDockPanel1.Controls.Add(Me.FieldListDockPanel1_Container)
        Me.FieldListDockPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FieldListDockPanel1.Name = "FieldListDockPanel1"
        Me.ReportExplorerDockPanel1_Container.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportExplorerDockPanel1.Controls.Add(Me.ReportExplorerDockPanel1_Container)
        Me.ReportExplorerDockPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ReportExplorerDockPanel1.Height = 250
        Me.ReportExplorerDockPanel1.Name = "ReportExplorerDockPanel1"
        Me.panelContainer1.Controls.Add(Me.FieldListDockPanel1)
        Me.panelContainer1.Controls.Add(Me.ReportExplorerDockPanel1)
        Me.panelContainer1.Dock = System.Windows.Forms.DockStyle.Left
        Me.panelContainer1.Name = "panelContainer1"
        Me.panelContainer1.Width = 250
        '
        'PropertyGridDockPanel1 (right)
        '
        Me.PropertyGridDockPanel1_Container.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGridDockPanel1.Controls.Add(Me.PropertyGridDockPanel1_Container)
        Me.PropertyGridDockPanel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.PropertyGridDockPanel1.Name = "PropertyGridDockPanel1"
        Me.PropertyGridDockPanel1.Width = 280
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.Filter = "Report layout (*.repx)|*.repx"
        '
        'frmReportDesigner
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1100, 700)
        Me.Controls.Add(Me.pnlDesignSurface)
        Me.Controls.Add(Me.PropertyGridDockPanel1)
        Me.Controls.Add(Me.panelContainer1)
        Me.Name = "frmReportDesigner"
        Me.Text = "Report Designer"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents tvFieldList As System.Windows.Forms.TreeView
    Friend WithEvents tvReportExplorer As System.Windows.Forms.TreeView
    Friend WithEvents pgReport As System.Windows.Forms.PropertyGrid
    Friend WithEvents pnlDesignSurface As System.Windows.Forms.Panel
    Friend WithEvents picDesignSurface As System.Windows.Forms.PictureBox

End Class
