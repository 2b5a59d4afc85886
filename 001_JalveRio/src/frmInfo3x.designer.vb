<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfo3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfo3x))
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnSupport = New System.Windows.Forms.Button()
        Me.gcInfo = New DevExpress.XtraGrid.GridControl()
        Me.gvInfo = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblBMOlink = New System.Windows.Forms.LinkLabel()
        CType(Me.gcInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnHelp
        '
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnSupport
        '
        resources.ApplyResources(Me.btnSupport, "btnSupport")
        Me.btnSupport.Name = "btnSupport"
        Me.btnSupport.UseVisualStyleBackColor = True
        '
        'gcInfo
        '
        resources.ApplyResources(Me.gcInfo, "gcInfo")
        Me.gcInfo.MainView = Me.gvInfo
        Me.gcInfo.Name = "gcInfo"
        Me.gcInfo.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvInfo})
        '
        'gvInfo
        '
        Me.gvInfo.GridControl = Me.gcInfo
        Me.gvInfo.Name = "gvInfo"
        Me.gvInfo.OptionsView.RowAutoHeight = True
        '
        'lblBMOlink
        '
        resources.ApplyResources(Me.lblBMOlink, "lblBMOlink")
        Me.lblBMOlink.Name = "lblBMOlink"
        Me.lblBMOlink.TabStop = True
        '
        'frmInfo3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblBMOlink)
        Me.Controls.Add(Me.gcInfo)
        Me.Controls.Add(Me.btnSupport)
        Me.Controls.Add(Me.btnHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfo3x"
        Me.TopMost = True
        CType(Me.gcInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnSupport As System.Windows.Forms.Button
    Friend WithEvents gcInfo As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvInfo As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lblBMOlink As System.Windows.Forms.LinkLabel
End Class
