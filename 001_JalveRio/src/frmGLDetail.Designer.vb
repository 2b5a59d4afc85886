<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGLDetail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGLDetail))
        Me.gcGL = New DevExpress.XtraGrid.GridControl()
        Me.gvGL = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.gcGL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvGL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcGL
        '
        Me.gcGL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcGL.Location = New System.Drawing.Point(0, 0)
        Me.gcGL.MainView = Me.gvGL
        Me.gcGL.Name = "gcGL"
        Me.gcGL.Size = New System.Drawing.Size(884, 461)
        Me.gcGL.TabIndex = 0
        Me.gcGL.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvGL})
        '
        'gvGL
        '
        Me.gvGL.GridControl = Me.gcGL
        Me.gvGL.IndicatorWidth = 50
        Me.gvGL.Name = "gvGL"
        Me.gvGL.OptionsView.ShowAutoFilterRow = True
        '
        'frmGLDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 461)
        Me.Controls.Add(Me.gcGL)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmGLDetail"
        Me.Text = "GL Detail"
        Me.TopMost = True
        CType(Me.gcGL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvGL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gcGL As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvGL As DevExpress.XtraGrid.Views.Grid.GridView
End Class
