Imports DevExpress.XtraGrid.Columns

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportDevList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportDevList))
        Me.gcReportList = New DevExpress.XtraGrid.GridControl()
        Me.gvReportList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnOpenReport = New System.Windows.Forms.Button()
        CType(Me.gcReportList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvReportList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcReportList
        '
        resources.ApplyResources(Me.gcReportList, "gcReportList")
        Me.gcReportList.MainView = Me.gvReportList
        Me.gcReportList.Name = "gcReportList"
        Me.gcReportList.ShowOnlyPredefinedDetails = True
        Me.gcReportList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvReportList})
        '
        'gvReportList
        '
        Me.gvReportList.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvSyncHistory.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvReportList.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvReportList.GridControl = Me.gcReportList
        Me.gvReportList.IndicatorWidth = 50
        Me.gvReportList.Name = "gvReportList"
        Me.gvReportList.OptionsBehavior.Editable = False
        Me.gvReportList.OptionsBehavior.ReadOnly = True
        Me.gvReportList.OptionsFilter.UseNewCustomFilterDialog = True
        Me.gvReportList.OptionsView.EnableAppearanceEvenRow = True
        Me.gvReportList.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.SmartTag
        Me.gvReportList.OptionsView.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        Me.gvReportList.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvReportList.OptionsView.ShowGroupPanel = False
        '
        'btnOpenReport
        '
        Me.btnOpenReport.BackColor = System.Drawing.Color.DarkGray
        resources.ApplyResources(Me.btnOpenReport, "btnOpenReport")
        Me.btnOpenReport.Image = My.Resources.Resources.file_32x32
        Me.btnOpenReport.Name = "btnOpenReport"
        Me.btnOpenReport.UseVisualStyleBackColor = False
        '
        'frmReportDevList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnOpenReport)
        Me.Controls.Add(Me.gcReportList)
        Me.Name = "frmReportDevList"
        Me.TopMost = True
        CType(Me.gcReportList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvReportList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gcReportList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvReportList As DevExpress.XtraGrid.Views.Grid.GridView
    Public WithEvents btnOpenReport As System.Windows.Forms.Button
End Class
