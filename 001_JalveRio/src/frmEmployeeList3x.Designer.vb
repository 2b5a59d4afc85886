<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmployeeList3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmployeeList3x))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.tabInv = New System.Windows.Forms.TabControl()
        Me.tSearch = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboEmploymentStat = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboFingerPrint = New System.Windows.Forms.ComboBox()
        Me.txtIcPassport = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.txtNickName = New System.Windows.Forms.TextBox()
        Me.cboUserType = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.gcEmp = New DevExpress.XtraGrid.GridControl()
        Me.gvEmp = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DepartmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmployeeTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FingerPrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndividualEmployeeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmployeeListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZKTecoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FPEnrollToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FPVerificationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeviceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnAdd = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnEdit = New System.Windows.Forms.ToolStripButton()
        Me.tsGroupPermission = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnPermission = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnFPCapture = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnFpClear = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnFpDelete = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnFPVerify = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnFPEnroll = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tabInv.SuspendLayout()
        Me.tSearch.SuspendLayout()
        CType(Me.gcEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip2)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSearch)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnReset)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tabInv)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gcEmp)
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'tabInv
        '
        Me.tabInv.Controls.Add(Me.tSearch)
        resources.ApplyResources(Me.tabInv, "tabInv")
        Me.tabInv.Name = "tabInv"
        Me.tabInv.SelectedIndex = 0
        '
        'tSearch
        '
        Me.tSearch.Controls.Add(Me.Label2)
        Me.tSearch.Controls.Add(Me.cboEmploymentStat)
        Me.tSearch.Controls.Add(Me.Label3)
        Me.tSearch.Controls.Add(Me.cboFingerPrint)
        Me.tSearch.Controls.Add(Me.txtIcPassport)
        Me.tSearch.Controls.Add(Me.Label45)
        Me.tSearch.Controls.Add(Me.txtNickName)
        Me.tSearch.Controls.Add(Me.cboUserType)
        Me.tSearch.Controls.Add(Me.Label30)
        Me.tSearch.Controls.Add(Me.Label8)
        resources.ApplyResources(Me.tSearch, "tSearch")
        Me.tSearch.Name = "tSearch"
        Me.tSearch.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cboEmploymentStat
        '
        Me.cboEmploymentStat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboEmploymentStat, "cboEmploymentStat")
        Me.cboEmploymentStat.FormattingEnabled = True
        Me.cboEmploymentStat.Items.AddRange(New Object() {resources.GetString("cboEmploymentStat.Items"), resources.GetString("cboEmploymentStat.Items1"), resources.GetString("cboEmploymentStat.Items2"), resources.GetString("cboEmploymentStat.Items3")})
        Me.cboEmploymentStat.Name = "cboEmploymentStat"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cboFingerPrint
        '
        Me.cboFingerPrint.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboFingerPrint, "cboFingerPrint")
        Me.cboFingerPrint.FormattingEnabled = True
        Me.cboFingerPrint.Items.AddRange(New Object() {resources.GetString("cboFingerPrint.Items"), resources.GetString("cboFingerPrint.Items1"), resources.GetString("cboFingerPrint.Items2")})
        Me.cboFingerPrint.Name = "cboFingerPrint"
        '
        'txtIcPassport
        '
        resources.ApplyResources(Me.txtIcPassport, "txtIcPassport")
        Me.txtIcPassport.Name = "txtIcPassport"
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
        '
        'txtNickName
        '
        resources.ApplyResources(Me.txtNickName, "txtNickName")
        Me.txtNickName.Name = "txtNickName"
        '
        'cboUserType
        '
        Me.cboUserType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboUserType, "cboUserType")
        Me.cboUserType.FormattingEnabled = True
        Me.cboUserType.Items.AddRange(New Object() {resources.GetString("cboUserType.Items"), resources.GetString("cboUserType.Items1"), resources.GetString("cboUserType.Items2"), resources.GetString("cboUserType.Items3")})
        Me.cboUserType.Name = "cboUserType"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'gcEmp
        '
        resources.ApplyResources(Me.gcEmp, "gcEmp")
        Me.gcEmp.MainView = Me.gvEmp
        Me.gcEmp.Name = "gcEmp"
        Me.gcEmp.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvEmp})
        '
        'gvEmp
        '
        Me.gvEmp.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvEmp.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvEmp.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvEmp.GridControl = Me.gcEmp
        Me.gvEmp.IndicatorWidth = 50
        Me.gvEmp.Name = "gvEmp"
        Me.gvEmp.OptionsBehavior.Editable = False
        Me.gvEmp.OptionsFind.AlwaysVisible = True
        Me.gvEmp.OptionsPrint.PrintPreview = True
        Me.gvEmp.OptionsSelection.CheckBoxSelectorColumnWidth = 60
        Me.gvEmp.OptionsSelection.MultiSelect = True
        Me.gvEmp.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvEmp.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvEmp.OptionsView.EnableAppearanceEvenRow = True
        Me.gvEmp.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        Me.gvEmp.OptionsView.ShowAutoFilterRow = True
        Me.gvEmp.OptionsView.ShowFooter = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AllowMerge = False
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsToolStripMenuItem, Me.FingerPrintToolStripMenuItem, Me.ReportsToolStripMenuItem, Me.ZKTecoToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DepartmentToolStripMenuItem, Me.EmployeeTypeToolStripMenuItem})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        resources.ApplyResources(Me.SettingsToolStripMenuItem, "SettingsToolStripMenuItem")
        '
        'DepartmentToolStripMenuItem
        '
        Me.DepartmentToolStripMenuItem.Name = "DepartmentToolStripMenuItem"
        resources.ApplyResources(Me.DepartmentToolStripMenuItem, "DepartmentToolStripMenuItem")
        '
        'EmployeeTypeToolStripMenuItem
        '
        Me.EmployeeTypeToolStripMenuItem.Name = "EmployeeTypeToolStripMenuItem"
        resources.ApplyResources(Me.EmployeeTypeToolStripMenuItem, "EmployeeTypeToolStripMenuItem")
        '
        'FingerPrintToolStripMenuItem
        '
        Me.FingerPrintToolStripMenuItem.Name = "FingerPrintToolStripMenuItem"
        resources.ApplyResources(Me.FingerPrintToolStripMenuItem, "FingerPrintToolStripMenuItem")
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IndividualEmployeeToolStripMenuItem1, Me.EmployeeListToolStripMenuItem1})
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        resources.ApplyResources(Me.ReportsToolStripMenuItem, "ReportsToolStripMenuItem")
        '
        'IndividualEmployeeToolStripMenuItem1
        '
        Me.IndividualEmployeeToolStripMenuItem1.Name = "IndividualEmployeeToolStripMenuItem1"
        resources.ApplyResources(Me.IndividualEmployeeToolStripMenuItem1, "IndividualEmployeeToolStripMenuItem1")
        '
        'EmployeeListToolStripMenuItem1
        '
        Me.EmployeeListToolStripMenuItem1.Name = "EmployeeListToolStripMenuItem1"
        resources.ApplyResources(Me.EmployeeListToolStripMenuItem1, "EmployeeListToolStripMenuItem1")
        '
        'ZKTecoToolStripMenuItem
        '
        Me.ZKTecoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FPEnrollToolStripMenuItem, Me.FPVerificationToolStripMenuItem, Me.SendToolStripMenuItem, Me.ExportToExcelToolStripMenuItem, Me.DeviceListToolStripMenuItem})
        Me.ZKTecoToolStripMenuItem.Name = "ZKTecoToolStripMenuItem"
        resources.ApplyResources(Me.ZKTecoToolStripMenuItem, "ZKTecoToolStripMenuItem")
        '
        'FPEnrollToolStripMenuItem
        '
        Me.FPEnrollToolStripMenuItem.Name = "FPEnrollToolStripMenuItem"
        resources.ApplyResources(Me.FPEnrollToolStripMenuItem, "FPEnrollToolStripMenuItem")
        '
        'FPVerificationToolStripMenuItem
        '
        Me.FPVerificationToolStripMenuItem.Name = "FPVerificationToolStripMenuItem"
        resources.ApplyResources(Me.FPVerificationToolStripMenuItem, "FPVerificationToolStripMenuItem")
        '
        'SendToolStripMenuItem
        '
        Me.SendToolStripMenuItem.Name = "SendToolStripMenuItem"
        resources.ApplyResources(Me.SendToolStripMenuItem, "SendToolStripMenuItem")
        '
        'ExportToExcelToolStripMenuItem
        '
        Me.ExportToExcelToolStripMenuItem.Name = "ExportToExcelToolStripMenuItem"
        resources.ApplyResources(Me.ExportToExcelToolStripMenuItem, "ExportToExcelToolStripMenuItem")
        '
        'DeviceListToolStripMenuItem
        '
        Me.DeviceListToolStripMenuItem.Name = "DeviceListToolStripMenuItem"
        resources.ApplyResources(Me.DeviceListToolStripMenuItem, "DeviceListToolStripMenuItem")
        '
        'ToolStrip2
        '
        resources.ApplyResources(Me.ToolStrip2, "ToolStrip2")
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnAdd, Me.tsbtnEdit, Me.tsGroupPermission, Me.tsbtnPermission, Me.tsBtnFPCapture, Me.tsBtnFpClear, Me.tsBtnFpDelete, Me.tsBtnFPVerify, Me.tsBtnFPEnroll})
        Me.ToolStrip2.Name = "ToolStrip2"
        '
        'tsBtnAdd
        '
        resources.ApplyResources(Me.tsBtnAdd, "tsBtnAdd")
        Me.tsBtnAdd.Name = "tsBtnAdd"
        '
        'tsbtnEdit
        '
        resources.ApplyResources(Me.tsbtnEdit, "tsbtnEdit")
        Me.tsbtnEdit.Name = "tsbtnEdit"
        '
        'tsGroupPermission
        '
        resources.ApplyResources(Me.tsGroupPermission, "tsGroupPermission")
        Me.tsGroupPermission.Name = "tsGroupPermission"
        '
        'tsbtnPermission
        '
        resources.ApplyResources(Me.tsbtnPermission, "tsbtnPermission")
        Me.tsbtnPermission.Name = "tsbtnPermission"
        '
        'tsBtnFPCapture
        '
        resources.ApplyResources(Me.tsBtnFPCapture, "tsBtnFPCapture")
        Me.tsBtnFPCapture.Name = "tsBtnFPCapture"
        '
        'tsBtnFpClear
        '
        resources.ApplyResources(Me.tsBtnFpClear, "tsBtnFpClear")
        Me.tsBtnFpClear.Name = "tsBtnFpClear"
        '
        'tsBtnFpDelete
        '
        resources.ApplyResources(Me.tsBtnFpDelete, "tsBtnFpDelete")
        Me.tsBtnFpDelete.Name = "tsBtnFpDelete"
        '
        'tsBtnFPVerify
        '
        resources.ApplyResources(Me.tsBtnFPVerify, "tsBtnFPVerify")
        Me.tsBtnFPVerify.Name = "tsBtnFPVerify"
        '
        'tsBtnFPEnroll
        '
        resources.ApplyResources(Me.tsBtnFPEnroll, "tsBtnFPEnroll")
        Me.tsBtnFPEnroll.Name = "tsBtnFPEnroll"
        '
        'frmEmployeeList3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmEmployeeList3x"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tabInv.ResumeLayout(False)
        Me.tSearch.ResumeLayout(False)
        Me.tSearch.PerformLayout()
        CType(Me.gcEmp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvEmp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnPermission As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsGroupPermission As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents tabInv As System.Windows.Forms.TabControl
    Friend WithEvents tSearch As System.Windows.Forms.TabPage
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents txtNickName As System.Windows.Forms.TextBox
    Friend WithEvents cboUserType As System.Windows.Forms.ComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtIcPassport As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboFingerPrint As System.Windows.Forms.ComboBox
    Friend WithEvents tsBtnFPCapture As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnFpClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnFpDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnFPVerify As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnFPEnroll As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FingerPrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndividualEmployeeToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmployeeListToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DepartmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmployeeTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboEmploymentStat As System.Windows.Forms.ComboBox
    Friend WithEvents ZKTecoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FPEnrollToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FPVerificationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeviceListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gcEmp As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvEmp As DevExpress.XtraGrid.Views.Grid.GridView
End Class
