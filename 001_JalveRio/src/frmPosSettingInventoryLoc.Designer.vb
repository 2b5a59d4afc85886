<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPosSettingInventoryLoc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPosSettingInventoryLoc))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tsGeneral = New System.Windows.Forms.TabPage()
        Me.btnDuplicate = New System.Windows.Forms.Button()
        Me.txtSelectedLoc = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnDelTime = New System.Windows.Forms.Button()
        Me.btnAddTime = New System.Windows.Forms.Button()
        Me.btnCancelTime = New System.Windows.Forms.Button()
        Me.btnDelInv = New System.Windows.Forms.Button()
        Me.btnAddInv = New System.Windows.Forms.Button()
        Me.btnCancelInv = New System.Windows.Forms.Button()
        Me.cboCountry = New System.Windows.Forms.ComboBox()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.dtpTimeFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.dtpTimeTo = New System.Windows.Forms.DateTimePicker()
        Me.dgwTimeSlot = New System.Windows.Forms.DataGridView()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPostcode = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtState = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.txtAdd2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtAdd1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgwInventoryLoc = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tsGeneral.SuspendLayout()
        CType(Me.dgwTimeSlot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwInventoryLoc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TabControl1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tsGeneral)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tsGeneral
        '
        Me.tsGeneral.Controls.Add(Me.Label11)
        Me.tsGeneral.Controls.Add(Me.Label9)
        Me.tsGeneral.Controls.Add(Me.btnDuplicate)
        Me.tsGeneral.Controls.Add(Me.txtSelectedLoc)
        Me.tsGeneral.Controls.Add(Me.Label8)
        Me.tsGeneral.Controls.Add(Me.btnDelTime)
        Me.tsGeneral.Controls.Add(Me.btnAddTime)
        Me.tsGeneral.Controls.Add(Me.btnCancelTime)
        Me.tsGeneral.Controls.Add(Me.btnDelInv)
        Me.tsGeneral.Controls.Add(Me.btnAddInv)
        Me.tsGeneral.Controls.Add(Me.btnCancelInv)
        Me.tsGeneral.Controls.Add(Me.cboCountry)
        Me.tsGeneral.Controls.Add(Me.txtDesc)
        Me.tsGeneral.Controls.Add(Me.Label7)
        Me.tsGeneral.Controls.Add(Me.Label13)
        Me.tsGeneral.Controls.Add(Me.dtpTimeFrom)
        Me.tsGeneral.Controls.Add(Me.Label10)
        Me.tsGeneral.Controls.Add(Me.dtpTimeTo)
        Me.tsGeneral.Controls.Add(Me.dgwTimeSlot)
        Me.tsGeneral.Controls.Add(Me.Label6)
        Me.tsGeneral.Controls.Add(Me.txtPostcode)
        Me.tsGeneral.Controls.Add(Me.Label5)
        Me.tsGeneral.Controls.Add(Me.txtState)
        Me.tsGeneral.Controls.Add(Me.Label4)
        Me.tsGeneral.Controls.Add(Me.txtCity)
        Me.tsGeneral.Controls.Add(Me.txtAdd2)
        Me.tsGeneral.Controls.Add(Me.Label3)
        Me.tsGeneral.Controls.Add(Me.txtAdd1)
        Me.tsGeneral.Controls.Add(Me.Label2)
        Me.tsGeneral.Controls.Add(Me.txtName)
        Me.tsGeneral.Controls.Add(Me.Label1)
        Me.tsGeneral.Controls.Add(Me.dgwInventoryLoc)
        resources.ApplyResources(Me.tsGeneral, "tsGeneral")
        Me.tsGeneral.Name = "tsGeneral"
        Me.tsGeneral.UseVisualStyleBackColor = True
        '
        'btnDuplicate
        '
        resources.ApplyResources(Me.btnDuplicate, "btnDuplicate")
        Me.btnDuplicate.Name = "btnDuplicate"
        Me.btnDuplicate.UseVisualStyleBackColor = True
        '
        'txtSelectedLoc
        '
        resources.ApplyResources(Me.txtSelectedLoc, "txtSelectedLoc")
        Me.txtSelectedLoc.Name = "txtSelectedLoc"
        Me.txtSelectedLoc.ReadOnly = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'btnDelTime
        '
        resources.ApplyResources(Me.btnDelTime, "btnDelTime")
        Me.btnDelTime.Name = "btnDelTime"
        Me.btnDelTime.UseVisualStyleBackColor = True
        '
        'btnAddTime
        '
        resources.ApplyResources(Me.btnAddTime, "btnAddTime")
        Me.btnAddTime.Name = "btnAddTime"
        Me.btnAddTime.UseVisualStyleBackColor = True
        '
        'btnCancelTime
        '
        resources.ApplyResources(Me.btnCancelTime, "btnCancelTime")
        Me.btnCancelTime.Name = "btnCancelTime"
        Me.btnCancelTime.UseVisualStyleBackColor = True
        '
        'btnDelInv
        '
        resources.ApplyResources(Me.btnDelInv, "btnDelInv")
        Me.btnDelInv.Name = "btnDelInv"
        Me.btnDelInv.UseVisualStyleBackColor = True
        '
        'btnAddInv
        '
        resources.ApplyResources(Me.btnAddInv, "btnAddInv")
        Me.btnAddInv.Name = "btnAddInv"
        Me.btnAddInv.UseVisualStyleBackColor = True
        '
        'btnCancelInv
        '
        resources.ApplyResources(Me.btnCancelInv, "btnCancelInv")
        Me.btnCancelInv.Name = "btnCancelInv"
        Me.btnCancelInv.UseVisualStyleBackColor = True
        '
        'cboCountry
        '
        Me.cboCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCountry.FormattingEnabled = True
        resources.ApplyResources(Me.cboCountry, "cboCountry")
        Me.cboCountry.Name = "cboCountry"
        '
        'txtDesc
        '
        resources.ApplyResources(Me.txtDesc, "txtDesc")
        Me.txtDesc.Name = "txtDesc"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'dtpTimeFrom
        '
        resources.ApplyResources(Me.dtpTimeFrom, "dtpTimeFrom")
        Me.dtpTimeFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTimeFrom.Name = "dtpTimeFrom"
        Me.dtpTimeFrom.ShowUpDown = True
        Me.dtpTimeFrom.Value = New Date(2014, 5, 20, 0, 0, 0, 0)
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'dtpTimeTo
        '
        resources.ApplyResources(Me.dtpTimeTo, "dtpTimeTo")
        Me.dtpTimeTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTimeTo.Name = "dtpTimeTo"
        Me.dtpTimeTo.ShowUpDown = True
        Me.dtpTimeTo.Value = New Date(2014, 5, 20, 0, 0, 0, 0)
        '
        'dgwTimeSlot
        '
        Me.dgwTimeSlot.AllowUserToAddRows = False
        Me.dgwTimeSlot.AllowUserToDeleteRows = False
        Me.dgwTimeSlot.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwTimeSlot, "dgwTimeSlot")
        Me.dgwTimeSlot.Name = "dgwTimeSlot"
        Me.dgwTimeSlot.RowHeadersVisible = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtPostcode
        '
        resources.ApplyResources(Me.txtPostcode, "txtPostcode")
        Me.txtPostcode.Name = "txtPostcode"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtState
        '
        resources.ApplyResources(Me.txtState, "txtState")
        Me.txtState.Name = "txtState"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtCity
        '
        resources.ApplyResources(Me.txtCity, "txtCity")
        Me.txtCity.Name = "txtCity"
        '
        'txtAdd2
        '
        resources.ApplyResources(Me.txtAdd2, "txtAdd2")
        Me.txtAdd2.Name = "txtAdd2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtAdd1
        '
        resources.ApplyResources(Me.txtAdd1, "txtAdd1")
        Me.txtAdd1.Name = "txtAdd1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtName
        '
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'dgwInventoryLoc
        '
        Me.dgwInventoryLoc.AllowUserToAddRows = False
        Me.dgwInventoryLoc.AllowUserToDeleteRows = False
        Me.dgwInventoryLoc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwInventoryLoc, "dgwInventoryLoc")
        Me.dgwInventoryLoc.Name = "dgwInventoryLoc"
        Me.dgwInventoryLoc.ReadOnly = True
        Me.dgwInventoryLoc.RowHeadersVisible = False
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'frmPosSettingInventoryLoc
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmPosSettingInventoryLoc"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tsGeneral.ResumeLayout(False)
        Me.tsGeneral.PerformLayout()
        CType(Me.dgwTimeSlot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwInventoryLoc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsGeneral As System.Windows.Forms.TabPage
    Friend WithEvents dgwInventoryLoc As System.Windows.Forms.DataGridView
    Friend WithEvents dgwTimeSlot As System.Windows.Forms.DataGridView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPostcode As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents txtAdd2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtAdd1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents dtpTimeFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents dtpTimeTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboCountry As System.Windows.Forms.ComboBox
    Friend WithEvents btnDelTime As System.Windows.Forms.Button
    Friend WithEvents btnAddTime As System.Windows.Forms.Button
    Friend WithEvents btnCancelTime As System.Windows.Forms.Button
    Friend WithEvents btnDelInv As System.Windows.Forms.Button
    Friend WithEvents btnAddInv As System.Windows.Forms.Button
    Friend WithEvents btnCancelInv As System.Windows.Forms.Button
    Friend WithEvents txtSelectedLoc As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnDuplicate As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
