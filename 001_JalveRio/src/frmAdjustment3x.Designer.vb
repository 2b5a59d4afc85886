<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdjustment3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdjustment3x))
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.btnAddSerial = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSerial = New System.Windows.Forms.TextBox()
        Me.dgwItemSerial = New System.Windows.Forms.DataGridView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NuAdj = New System.Windows.Forms.NumericUpDown()
        Me.btnAdjustment = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtOnHand = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboVendor = New System.Windows.Forms.ComboBox()
        Me.glueItemName_suggest = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.gvItemName_suggest = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.dgwItemSerial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NuAdj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.glueItemName_suggest.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemName_suggest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtDesc
        '
        resources.ApplyResources(Me.txtDesc, "txtDesc")
        Me.txtDesc.Name = "txtDesc"
        '
        'btnAddSerial
        '
        resources.ApplyResources(Me.btnAddSerial, "btnAddSerial")
        Me.btnAddSerial.Name = "btnAddSerial"
        Me.btnAddSerial.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtSerial
        '
        resources.ApplyResources(Me.txtSerial, "txtSerial")
        Me.txtSerial.Name = "txtSerial"
        '
        'dgwItemSerial
        '
        Me.dgwItemSerial.AllowUserToAddRows = False
        Me.dgwItemSerial.AllowUserToDeleteRows = False
        Me.dgwItemSerial.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwItemSerial, "dgwItemSerial")
        Me.dgwItemSerial.Name = "dgwItemSerial"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'NuAdj
        '
        Me.NuAdj.DecimalPlaces = 3
        resources.ApplyResources(Me.NuAdj, "NuAdj")
        Me.NuAdj.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NuAdj.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NuAdj.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.NuAdj.Name = "NuAdj"
        '
        'btnAdjustment
        '
        resources.ApplyResources(Me.btnAdjustment, "btnAdjustment")
        Me.btnAdjustment.Name = "btnAdjustment"
        Me.btnAdjustment.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtOnHand
        '
        resources.ApplyResources(Me.txtOnHand, "txtOnHand")
        Me.txtOnHand.Name = "txtOnHand"
        Me.txtOnHand.ReadOnly = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cboVendor
        '
        Me.cboVendor.DisplayMember = "clsvendor"
        Me.cboVendor.FormattingEnabled = True
        resources.ApplyResources(Me.cboVendor, "cboVendor")
        Me.cboVendor.Name = "cboVendor"
        '
        'glueItemName_suggest
        '
        resources.ApplyResources(Me.glueItemName_suggest, "glueItemName_suggest")
        Me.glueItemName_suggest.Name = "glueItemName_suggest"
        Me.glueItemName_suggest.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("glueItemName_suggest.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.glueItemName_suggest.Properties.NullText = resources.GetString("glueItemName_suggest.Properties.NullText")
        Me.glueItemName_suggest.Properties.PopupFormMinSize = New System.Drawing.Size(700, 0)
        Me.glueItemName_suggest.Properties.View = Me.gvItemName_suggest
        '
        'gvItemName_suggest
        '
        Me.gvItemName_suggest.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvItemName_suggest.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvItemName_suggest.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvItemName_suggest.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvItemName_suggest.Name = "gvItemName_suggest"
        Me.gvItemName_suggest.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvItemName_suggest.OptionsView.EnableAppearanceEvenRow = True
        Me.gvItemName_suggest.OptionsView.ShowGroupPanel = False
        '
        'frmAdjustment3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.glueItemName_suggest)
        Me.Controls.Add(Me.cboVendor)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.btnAddSerial)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtSerial)
        Me.Controls.Add(Me.dgwItemSerial)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NuAdj)
        Me.Controls.Add(Me.btnAdjustment)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtOnHand)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmAdjustment3x"
        Me.TopMost = True
        CType(Me.dgwItemSerial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NuAdj, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.glueItemName_suggest.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemName_suggest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents btnAddSerial As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSerial As System.Windows.Forms.TextBox
    Friend WithEvents dgwItemSerial As System.Windows.Forms.DataGridView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents NuAdj As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnAdjustment As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtOnHand As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboVendor As System.Windows.Forms.ComboBox
    Friend WithEvents glueItemName_suggest As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents gvItemName_suggest As DevExpress.XtraGrid.Views.Grid.GridView
End Class
