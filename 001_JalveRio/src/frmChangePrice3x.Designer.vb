<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangePrice3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChangePrice3x))
        Me.gbochange = New System.Windows.Forms.GroupBox()
        Me.btnGetWeight = New System.Windows.Forms.Button()
        Me.btnPlusMinus = New System.Windows.Forms.Button()
        Me.btnWeight = New System.Windows.Forms.Button()
        Me.txtValueInserted = New System.Windows.Forms.TextBox()
        Me.cboUnit = New System.Windows.Forms.ComboBox()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnCustomDisc = New System.Windows.Forms.Button()
        Me.btnNo0 = New System.Windows.Forms.Button()
        Me.btnNoDot = New System.Windows.Forms.Button()
        Me.btnNo9 = New System.Windows.Forms.Button()
        Me.btnNo8 = New System.Windows.Forms.Button()
        Me.btnNo7 = New System.Windows.Forms.Button()
        Me.btnNo6 = New System.Windows.Forms.Button()
        Me.btnNo5 = New System.Windows.Forms.Button()
        Me.btnNo4 = New System.Windows.Forms.Button()
        Me.btnNo3 = New System.Windows.Forms.Button()
        Me.btnNo2 = New System.Windows.Forms.Button()
        Me.btnNo1 = New System.Windows.Forms.Button()
        Me.btnBS = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblPopulatingQtyToPrice = New System.Windows.Forms.Label()
        Me.gcQtyToPrice = New DevExpress.XtraGrid.GridControl()
        Me.gvQtyToPrice = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.serialWeight = New System.IO.Ports.SerialPort(Me.components)
        Me.Welsalix3xDataSet = New Global.JalveRio.welsalix3xDataSet()
        Me.tPopulateQtyToPrice = New System.Windows.Forms.Timer(Me.components)
        Me.gbochange.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.gcQtyToPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvQtyToPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbochange
        '
        Me.gbochange.Controls.Add(Me.btnGetWeight)
        Me.gbochange.Controls.Add(Me.btnPlusMinus)
        Me.gbochange.Controls.Add(Me.btnWeight)
        Me.gbochange.Controls.Add(Me.txtValueInserted)
        Me.gbochange.Controls.Add(Me.cboUnit)
        Me.gbochange.Controls.Add(Me.btnClear)
        Me.gbochange.Controls.Add(Me.btnCustomDisc)
        Me.gbochange.Controls.Add(Me.btnNo0)
        Me.gbochange.Controls.Add(Me.btnNoDot)
        Me.gbochange.Controls.Add(Me.btnNo9)
        Me.gbochange.Controls.Add(Me.btnNo8)
        Me.gbochange.Controls.Add(Me.btnNo7)
        Me.gbochange.Controls.Add(Me.btnNo6)
        Me.gbochange.Controls.Add(Me.btnNo5)
        Me.gbochange.Controls.Add(Me.btnNo4)
        Me.gbochange.Controls.Add(Me.btnNo3)
        Me.gbochange.Controls.Add(Me.btnNo2)
        Me.gbochange.Controls.Add(Me.btnNo1)
        Me.gbochange.Controls.Add(Me.btnBS)
        resources.ApplyResources(Me.gbochange, "gbochange")
        Me.gbochange.Name = "gbochange"
        Me.gbochange.TabStop = False
        '
        'btnGetWeight
        '
        resources.ApplyResources(Me.btnGetWeight, "btnGetWeight")
        Me.btnGetWeight.Image = Global.JalveRio.My.Resources.Resources.weight
        Me.btnGetWeight.Name = "btnGetWeight"
        Me.btnGetWeight.UseVisualStyleBackColor = True
        '
        'btnPlusMinus
        '
        resources.ApplyResources(Me.btnPlusMinus, "btnPlusMinus")
        Me.btnPlusMinus.Name = "btnPlusMinus"
        Me.btnPlusMinus.UseVisualStyleBackColor = True
        '
        'btnWeight
        '
        resources.ApplyResources(Me.btnWeight, "btnWeight")
        Me.btnWeight.Image = Global.JalveRio.My.Resources.Resources.weight
        Me.btnWeight.Name = "btnWeight"
        Me.btnWeight.UseVisualStyleBackColor = True
        '
        'txtValueInserted
        '
        resources.ApplyResources(Me.txtValueInserted, "txtValueInserted")
        Me.txtValueInserted.Name = "txtValueInserted"
        '
        'cboUnit
        '
        resources.ApplyResources(Me.cboUnit, "cboUnit")
        Me.cboUnit.FormattingEnabled = True
        Me.cboUnit.Name = "cboUnit"
        '
        'btnClear
        '
        Me.btnClear.Image = Global.JalveRio.My.Resources.Resources.Stop2
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnCustomDisc
        '
        Me.btnCustomDisc.Image = Global.JalveRio.My.Resources.Resources.check_4
        resources.ApplyResources(Me.btnCustomDisc, "btnCustomDisc")
        Me.btnCustomDisc.Name = "btnCustomDisc"
        Me.btnCustomDisc.UseVisualStyleBackColor = True
        '
        'btnNo0
        '
        resources.ApplyResources(Me.btnNo0, "btnNo0")
        Me.btnNo0.Name = "btnNo0"
        Me.btnNo0.UseVisualStyleBackColor = True
        '
        'btnNoDot
        '
        resources.ApplyResources(Me.btnNoDot, "btnNoDot")
        Me.btnNoDot.Name = "btnNoDot"
        Me.btnNoDot.UseVisualStyleBackColor = True
        '
        'btnNo9
        '
        resources.ApplyResources(Me.btnNo9, "btnNo9")
        Me.btnNo9.Name = "btnNo9"
        Me.btnNo9.UseVisualStyleBackColor = True
        '
        'btnNo8
        '
        resources.ApplyResources(Me.btnNo8, "btnNo8")
        Me.btnNo8.Name = "btnNo8"
        Me.btnNo8.UseVisualStyleBackColor = True
        '
        'btnNo7
        '
        resources.ApplyResources(Me.btnNo7, "btnNo7")
        Me.btnNo7.Name = "btnNo7"
        Me.btnNo7.UseVisualStyleBackColor = True
        '
        'btnNo6
        '
        resources.ApplyResources(Me.btnNo6, "btnNo6")
        Me.btnNo6.Name = "btnNo6"
        Me.btnNo6.UseVisualStyleBackColor = True
        '
        'btnNo5
        '
        resources.ApplyResources(Me.btnNo5, "btnNo5")
        Me.btnNo5.Name = "btnNo5"
        Me.btnNo5.UseVisualStyleBackColor = True
        '
        'btnNo4
        '
        resources.ApplyResources(Me.btnNo4, "btnNo4")
        Me.btnNo4.Name = "btnNo4"
        Me.btnNo4.UseVisualStyleBackColor = True
        '
        'btnNo3
        '
        resources.ApplyResources(Me.btnNo3, "btnNo3")
        Me.btnNo3.Name = "btnNo3"
        Me.btnNo3.UseVisualStyleBackColor = True
        '
        'btnNo2
        '
        resources.ApplyResources(Me.btnNo2, "btnNo2")
        Me.btnNo2.Name = "btnNo2"
        Me.btnNo2.UseVisualStyleBackColor = True
        '
        'btnNo1
        '
        resources.ApplyResources(Me.btnNo1, "btnNo1")
        Me.btnNo1.Name = "btnNo1"
        Me.btnNo1.UseVisualStyleBackColor = True
        '
        'btnBS
        '
        Me.btnBS.Image = Global.JalveRio.My.Resources.Resources.clear_321
        resources.ApplyResources(Me.btnBS, "btnBS")
        Me.btnBS.Name = "btnBS"
        Me.btnBS.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblPopulatingQtyToPrice)
        Me.GroupBox1.Controls.Add(Me.gcQtyToPrice)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'lblPopulatingQtyToPrice
        '
        resources.ApplyResources(Me.lblPopulatingQtyToPrice, "lblPopulatingQtyToPrice")
        Me.lblPopulatingQtyToPrice.BackColor = System.Drawing.Color.Black
        Me.lblPopulatingQtyToPrice.ForeColor = System.Drawing.Color.White
        Me.lblPopulatingQtyToPrice.Name = "lblPopulatingQtyToPrice"
        '
        'gcQtyToPrice
        '
        resources.ApplyResources(Me.gcQtyToPrice, "gcQtyToPrice")
        Me.gcQtyToPrice.MainView = Me.gvQtyToPrice
        Me.gcQtyToPrice.Name = "gcQtyToPrice"
        Me.gcQtyToPrice.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvQtyToPrice})
        '
        'gvQtyToPrice
        '
        Me.gvQtyToPrice.Appearance.Row.Font = CType(resources.GetObject("gvQtyToPrice.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvQtyToPrice.Appearance.Row.Options.UseFont = True
        Me.gvQtyToPrice.GridControl = Me.gcQtyToPrice
        Me.gvQtyToPrice.Name = "gvQtyToPrice"
        Me.gvQtyToPrice.OptionsBehavior.Editable = False
        Me.gvQtyToPrice.OptionsFind.AlwaysVisible = True
        Me.gvQtyToPrice.OptionsPrint.PrintPreview = True
        Me.gvQtyToPrice.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvQtyToPrice.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvQtyToPrice.OptionsView.ColumnAutoWidth = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'tPopulateQtyToPrice
        '
        Me.tPopulateQtyToPrice.Interval = 500
        '
        'frmChangePrice3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gbochange)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangePrice3x"
        Me.TopMost = True
        Me.gbochange.ResumeLayout(False)
        Me.gbochange.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.gcQtyToPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvQtyToPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gbochange As System.Windows.Forms.GroupBox
    Friend WithEvents btnCustomDisc As System.Windows.Forms.Button
    Friend WithEvents btnNo0 As System.Windows.Forms.Button
    Friend WithEvents btnNoDot As System.Windows.Forms.Button
    Friend WithEvents btnNo9 As System.Windows.Forms.Button
    Friend WithEvents btnNo8 As System.Windows.Forms.Button
    Friend WithEvents btnNo7 As System.Windows.Forms.Button
    Friend WithEvents btnNo6 As System.Windows.Forms.Button
    Friend WithEvents btnNo5 As System.Windows.Forms.Button
    Friend WithEvents btnNo4 As System.Windows.Forms.Button
    Friend WithEvents btnNo3 As System.Windows.Forms.Button
    Friend WithEvents btnNo2 As System.Windows.Forms.Button
    Friend WithEvents btnNo1 As System.Windows.Forms.Button
    Friend WithEvents btnBS As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnWeight As System.Windows.Forms.Button
    Friend WithEvents cboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents txtValueInserted As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnPlusMinus As System.Windows.Forms.Button
    Friend WithEvents btnGetWeight As System.Windows.Forms.Button
    Friend WithEvents serialWeight As System.IO.Ports.SerialPort
    Friend WithEvents Welsalix3xDataSet As Global.JalveRio.welsalix3xDataSet
    Friend WithEvents gcQtyToPrice As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvQtyToPrice As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lblPopulatingQtyToPrice As System.Windows.Forms.Label
    Public WithEvents tPopulateQtyToPrice As System.Windows.Forms.Timer
End Class
