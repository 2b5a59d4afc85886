<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPermAuthLog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPermAuthLog))
        Me.gcPermAuthLog = New DevExpress.XtraGrid.GridControl()
        Me.gvPermAuthLog = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.gcPermAuthLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPermAuthLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcPermAuthLog
        '
        resources.ApplyResources(Me.gcPermAuthLog, "gcPermAuthLog")
        Me.gcPermAuthLog.MainView = Me.gvPermAuthLog
        Me.gcPermAuthLog.Name = "gcPermAuthLog"
        Me.gcPermAuthLog.ShowOnlyPredefinedDetails = True
        Me.gcPermAuthLog.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPermAuthLog})
        '
        'gvPermAuthLog
        '
        Me.gvPermAuthLog.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvPermAuthLog.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvPermAuthLog.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvPermAuthLog.GridControl = Me.gcPermAuthLog
        Me.gvPermAuthLog.IndicatorWidth = 50
        Me.gvPermAuthLog.Name = "gvPermAuthLog"
        Me.gvPermAuthLog.OptionsBehavior.Editable = False
        Me.gvPermAuthLog.OptionsBehavior.ReadOnly = True
        Me.gvPermAuthLog.OptionsFilter.UseNewCustomFilterDialog = True
        Me.gvPermAuthLog.OptionsView.EnableAppearanceEvenRow = True
        Me.gvPermAuthLog.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        Me.gvPermAuthLog.OptionsView.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        Me.gvPermAuthLog.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvPermAuthLog.OptionsView.ShowGroupPanel = False
        '
        'frmPermAuthLog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gcPermAuthLog)
        Me.Name = "frmPermAuthLog"
        Me.TopMost = True
        CType(Me.gcPermAuthLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPermAuthLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gcPermAuthLog As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvPermAuthLog As DevExpress.XtraGrid.Views.Grid.GridView
End Class
