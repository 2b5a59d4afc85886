<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTaxCodeList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTaxCodeList))
        Me.gcTax = New DevExpress.XtraGrid.GridControl()
        Me.gvTax = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.btnSave = New System.Windows.Forms.Button()
        CType(Me.gcTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'gcTax
        '
        resources.ApplyResources(Me.gcTax, "gcTax")
        Me.gcTax.EmbeddedNavigator.Buttons.Append.ImageIndex = 0
        Me.gcTax.EmbeddedNavigator.Buttons.CancelEdit.ImageIndex = 1
        Me.gcTax.EmbeddedNavigator.Buttons.Edit.ImageIndex = 10
        Me.gcTax.EmbeddedNavigator.Buttons.EndEdit.ImageIndex = 2
        Me.gcTax.EmbeddedNavigator.Buttons.First.ImageIndex = 4
        Me.gcTax.EmbeddedNavigator.Buttons.Last.ImageIndex = 5
        Me.gcTax.EmbeddedNavigator.Buttons.Next.ImageIndex = 6
        Me.gcTax.EmbeddedNavigator.Buttons.NextPage.ImageIndex = 7
        Me.gcTax.EmbeddedNavigator.Buttons.Prev.ImageIndex = 8
        Me.gcTax.EmbeddedNavigator.Buttons.PrevPage.ImageIndex = 9
        Me.gcTax.EmbeddedNavigator.Buttons.Remove.ImageIndex = 11
        Me.gcTax.MainView = Me.gvTax
        Me.gcTax.Name = "gcTax"
        Me.gcTax.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvTax})
        '
        'gvTax
        '
        Me.gvTax.GridControl = Me.gcTax
        Me.gvTax.IndicatorWidth = 50
        Me.gvTax.Name = "gvTax"
        Me.gvTax.OptionsView.ShowGroupPanel = False
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSave)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gcTax)
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'frmTaxCodeList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frmTaxCodeList"
        Me.TopMost = True
        CType(Me.gcTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvTax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gcTax As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvTax As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnSave As System.Windows.Forms.Button
End Class
