<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMatchedReceipts3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMatchedReceipts3x))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.gcMatchedReceipts = New DevExpress.XtraGrid.GridControl()
        Me.gvMatchedReceipts = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.chkShowMatchUnpaidOnly = New System.Windows.Forms.CheckBox()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.gcMatchedReceipts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvMatchedReceipts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.gcMatchedReceipts)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.chkShowMatchUnpaidOnly)
        '
        'gcMatchedReceipts
        '
        resources.ApplyResources(Me.gcMatchedReceipts, "gcMatchedReceipts")
        Me.gcMatchedReceipts.MainView = Me.gvMatchedReceipts
        Me.gcMatchedReceipts.Name = "gcMatchedReceipts"
        Me.gcMatchedReceipts.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvMatchedReceipts})
        '
        'gvMatchedReceipts
        '
        Me.gvMatchedReceipts.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvMatchedReceipts.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvMatchedReceipts.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvMatchedReceipts.Appearance.Row.Font = CType(resources.GetObject("gvMatchedReceipts.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvMatchedReceipts.Appearance.Row.Options.UseFont = True
        Me.gvMatchedReceipts.GridControl = Me.gcMatchedReceipts
        Me.gvMatchedReceipts.IndicatorWidth = 35
        Me.gvMatchedReceipts.Name = "gvMatchedReceipts"
        Me.gvMatchedReceipts.OptionsBehavior.Editable = False
        Me.gvMatchedReceipts.OptionsBehavior.ReadOnly = True
        Me.gvMatchedReceipts.OptionsCustomization.AllowFilter = False
        Me.gvMatchedReceipts.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gvMatchedReceipts.OptionsFilter.AllowFilterEditor = False
        Me.gvMatchedReceipts.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.gvMatchedReceipts.OptionsFilter.AllowMRUFilterList = False
        Me.gvMatchedReceipts.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.gvMatchedReceipts.OptionsFind.AllowFindPanel = False
        Me.gvMatchedReceipts.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gvMatchedReceipts.OptionsView.ColumnAutoWidth = False
        Me.gvMatchedReceipts.OptionsView.EnableAppearanceEvenRow = True
        Me.gvMatchedReceipts.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvMatchedReceipts.OptionsView.ShowGroupPanel = False
        Me.gvMatchedReceipts.OptionsView.ShowIndicator = False
        Me.gvMatchedReceipts.RowHeight = 40
        '
        'chkShowMatchUnpaidOnly
        '
        resources.ApplyResources(Me.chkShowMatchUnpaidOnly, "chkShowMatchUnpaidOnly")
        Me.chkShowMatchUnpaidOnly.Name = "chkShowMatchUnpaidOnly"
        Me.chkShowMatchUnpaidOnly.UseVisualStyleBackColor = True
        '
        'frmMatchedReceipts3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMatchedReceipts3x"
        Me.TopMost = True
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.gcMatchedReceipts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvMatchedReceipts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents chkShowMatchUnpaidOnly As System.Windows.Forms.CheckBox
    Friend WithEvents gcMatchedReceipts As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvMatchedReceipts As DevExpress.XtraGrid.Views.Grid.GridView
End Class
