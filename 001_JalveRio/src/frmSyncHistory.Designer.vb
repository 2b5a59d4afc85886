<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSyncHistory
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSyncHistory))
        Me.gcSyncHistory = New DevExpress.XtraGrid.GridControl()
        Me.gvSyncHistory = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.p_btns_btnSync = New System.Windows.Forms.Button()
        Me.tSync = New System.Windows.Forms.Timer(Me.components)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnSyncChanges = New System.Windows.Forms.Button()
        CType(Me.gcSyncHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvSyncHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcSyncHistory
        '
        resources.ApplyResources(Me.gcSyncHistory, "gcSyncHistory")
        Me.gcSyncHistory.MainView = Me.gvSyncHistory
        Me.gcSyncHistory.Name = "gcSyncHistory"
        Me.gcSyncHistory.ShowOnlyPredefinedDetails = True
        Me.gcSyncHistory.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvSyncHistory})
        '
        'gvSyncHistory
        '
        Me.gvSyncHistory.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvSyncHistory.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvSyncHistory.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvSyncHistory.GridControl = Me.gcSyncHistory
        Me.gvSyncHistory.IndicatorWidth = 50
        Me.gvSyncHistory.Name = "gvSyncHistory"
        Me.gvSyncHistory.OptionsBehavior.Editable = False
        Me.gvSyncHistory.OptionsBehavior.ReadOnly = True
        Me.gvSyncHistory.OptionsFilter.UseNewCustomFilterDialog = True
        Me.gvSyncHistory.OptionsView.EnableAppearanceEvenRow = True
        Me.gvSyncHistory.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.SmartTag
        Me.gvSyncHistory.OptionsView.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        Me.gvSyncHistory.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvSyncHistory.OptionsView.ShowGroupPanel = False
        '
        'p_btns_btnSync
        '
        Me.p_btns_btnSync.BackColor = System.Drawing.Color.DarkGray
        resources.ApplyResources(Me.p_btns_btnSync, "p_btns_btnSync")
        Me.p_btns_btnSync.Name = "p_btns_btnSync"
        Me.p_btns_btnSync.UseVisualStyleBackColor = False
        '
        'tSync
        '
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.DarkGray
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Image = My.Resources.Resources.Stop1
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'btnSyncChanges
        '
        Me.btnSyncChanges.BackColor = System.Drawing.Color.DarkGray
        resources.ApplyResources(Me.btnSyncChanges, "btnSyncChanges")
        Me.btnSyncChanges.Name = "btnSyncChanges"
        Me.btnSyncChanges.UseVisualStyleBackColor = False
        '
        'frmSyncHistory
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.btnSyncChanges)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.p_btns_btnSync)
        Me.Controls.Add(Me.gcSyncHistory)
        Me.Name = "frmSyncHistory"
        Me.TopMost = True
        CType(Me.gcSyncHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvSyncHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gcSyncHistory As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvSyncHistory As DevExpress.XtraGrid.Views.Grid.GridView
    Public WithEvents p_btns_btnSync As System.Windows.Forms.Button
    Public WithEvents tSync As System.Windows.Forms.Timer
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents btnSyncChanges As System.Windows.Forms.Button
End Class
