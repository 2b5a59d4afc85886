<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemSetOnTheFly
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItemSetOnTheFly))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblSetName = New System.Windows.Forms.Label()
        Me.btnDone = New System.Windows.Forms.Button()
        Me.btnDeleteSet = New System.Windows.Forms.Button()
        Me.gcSet = New DevExpress.XtraGrid.GridControl()
        Me.gvSet = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.gcSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lblSetName
        '
        resources.ApplyResources(Me.lblSetName, "lblSetName")
        Me.lblSetName.Name = "lblSetName"
        '
        'btnDone
        '
        resources.ApplyResources(Me.btnDone, "btnDone")
        Me.btnDone.Name = "btnDone"
        Me.btnDone.UseVisualStyleBackColor = True
        '
        'btnDeleteSet
        '
        resources.ApplyResources(Me.btnDeleteSet, "btnDeleteSet")
        Me.btnDeleteSet.Name = "btnDeleteSet"
        Me.btnDeleteSet.UseVisualStyleBackColor = True
        '
        'gcSet
        '
        resources.ApplyResources(Me.gcSet, "gcSet")
        Me.gcSet.MainView = Me.gvSet
        Me.gcSet.Name = "gcSet"
        Me.gcSet.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvSet})
        '
        'gvSet
        '
        Me.gvSet.GridControl = Me.gcSet
        Me.gvSet.IndicatorWidth = 35
        Me.gvSet.Name = "gvSet"
        Me.gvSet.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvSet.OptionsView.ShowFooter = True
        Me.gvSet.OptionsView.ShowGroupPanel = False
        '
        'frmItemSetOnTheFly
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gcSet)
        Me.Controls.Add(Me.btnDeleteSet)
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.lblSetName)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmItemSetOnTheFly"
        Me.TopMost = True
        CType(Me.gcSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblSetName As System.Windows.Forms.Label
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents btnDeleteSet As System.Windows.Forms.Button
    Friend WithEvents gcSet As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvSet As DevExpress.XtraGrid.Views.Grid.GridView
End Class
