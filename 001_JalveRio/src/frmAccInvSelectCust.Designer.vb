<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccInvSelectCust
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAccInvSelectCust))
        Me.gcContact = New DevExpress.XtraGrid.GridControl()
        Me.gvContact = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.RepoItemMemoEdit = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.btnSaveContacts = New System.Windows.Forms.Button()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboInvGenerated = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtpInvFrom = New System.Windows.Forms.DateTimePicker()
        Me.dtpInvTo = New System.Windows.Forms.DateTimePicker()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        CType(Me.gcContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepoItemMemoEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'gcContact
        '
        Me.gcContact.Location = New System.Drawing.Point(12, 158)
        Me.gcContact.MainView = Me.gvContact
        Me.gcContact.Name = "gcContact"
        Me.gcContact.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepoItemMemoEdit})
        Me.gcContact.Size = New System.Drawing.Size(621, 316)
        Me.gcContact.TabIndex = 196
        Me.gcContact.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvContact})
        '
        'gvContact
        '
        Me.gvContact.GridControl = Me.gcContact
        Me.gvContact.Name = "gvContact"
        Me.gvContact.OptionsBehavior.Editable = False
        Me.gvContact.OptionsFind.AlwaysVisible = True
        Me.gvContact.OptionsPrint.PrintPreview = True
        Me.gvContact.OptionsSelection.CheckBoxSelectorColumnWidth = 60
        Me.gvContact.OptionsSelection.MultiSelect = True
        Me.gvContact.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvContact.OptionsView.ColumnAutoWidth = False
        Me.gvContact.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        Me.gvContact.OptionsView.RowAutoHeight = True
        '
        'RepoItemMemoEdit
        '
        Me.RepoItemMemoEdit.Name = "RepoItemMemoEdit"
        '
        'btnSaveContacts
        '
        Me.btnSaveContacts.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveContacts.Location = New System.Drawing.Point(522, 480)
        Me.btnSaveContacts.Name = "btnSaveContacts"
        Me.btnSaveContacts.Size = New System.Drawing.Size(111, 41)
        Me.btnSaveContacts.TabIndex = 197
        Me.btnSaveContacts.Text = "Save"
        Me.btnSaveContacts.UseVisualStyleBackColor = True
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'btnSearch
        '
        Me.btnSearch.Image = CType(resources.GetObject("btnSearch.Image"), System.Drawing.Image)
        Me.btnSearch.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSearch.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSearch.Location = New System.Drawing.Point(547, 36)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(85, 54)
        Me.btnSearch.TabIndex = 199
        Me.btnSearch.Text = "Search"
        Me.btnSearch.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Image = CType(resources.GetObject("btnReset.Image"), System.Drawing.Image)
        Me.btnReset.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnReset.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnReset.Location = New System.Drawing.Point(547, 96)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(85, 54)
        Me.btnReset.TabIndex = 200
        Me.btnReset.Text = "Reset"
        Me.btnReset.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.cboInvGenerated)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.dtpInvFrom)
        Me.TabPage1.Controls.Add(Me.dtpInvTo)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(521, 110)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Filter Customer By Invoice"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.Location = New System.Drawing.Point(16, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(121, 16)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Invoice Generated:"
        '
        'cboInvGenerated
        '
        Me.cboInvGenerated.FormattingEnabled = True
        Me.cboInvGenerated.Items.AddRange(New Object() {"All", "Today", "Yesterday", "This Week", "Last Week", "This Month", "Last Month", "This Year", "Last Year", "Custom"})
        Me.cboInvGenerated.Location = New System.Drawing.Point(143, 20)
        Me.cboInvGenerated.Name = "cboInvGenerated"
        Me.cboInvGenerated.Size = New System.Drawing.Size(355, 21)
        Me.cboInvGenerated.TabIndex = 17
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(63, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Date From:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(308, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(28, 16)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "To:"
        '
        'dtpInvFrom
        '
        Me.dtpInvFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtpInvFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpInvFrom.Location = New System.Drawing.Point(143, 52)
        Me.dtpInvFrom.Name = "dtpInvFrom"
        Me.dtpInvFrom.Size = New System.Drawing.Size(156, 20)
        Me.dtpInvFrom.TabIndex = 15
        '
        'dtpInvTo
        '
        Me.dtpInvTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtpInvTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpInvTo.Location = New System.Drawing.Point(342, 52)
        Me.dtpInvTo.Name = "dtpInvTo"
        Me.dtpInvTo.Size = New System.Drawing.Size(156, 20)
        Me.dtpInvTo.TabIndex = 16
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(12, 14)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(529, 136)
        Me.TabControl1.TabIndex = 198
        '
        'frmAccInvSelectCust
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(645, 533)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.gcContact)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnSaveContacts)
        Me.Name = "frmAccInvSelectCust"
        Me.Text = "Select Contacts"
        CType(Me.gcContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepoItemMemoEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gcContact As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvContact As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnSaveContacts As System.Windows.Forms.Button
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents RepoItemMemoEdit As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboInvGenerated As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtpInvFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpInvTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
End Class
