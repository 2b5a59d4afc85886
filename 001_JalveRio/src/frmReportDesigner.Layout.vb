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
        Me.SuspendLayout()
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
        Me.Controls.Add(Me.PropertyGridDockPanel1)
        Me.Controls.Add(Me.panelContainer1)
        Me.Name = "frmReportDesigner"
        Me.Text = "Report Designer"
        Me.ResumeLayout(False)
    End Sub

End Class
