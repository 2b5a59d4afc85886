<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLEDSchedule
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLEDSchedule))
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.gcLEDSchedule = New DevExpress.XtraGrid.GridControl
        Me.gvLEDSchedule = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.btnSave = New System.Windows.Forms.Button
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet
        Me.dtpDateTo = New System.Windows.Forms.DateTimePicker
        Me.dtpDateFrom = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.chkEnabled = New System.Windows.Forms.CheckBox
        Me.cboMinuteFrom = New System.Windows.Forms.ComboBox
        Me.cboHourFrom = New System.Windows.Forms.ComboBox
        Me.cboHourTo = New System.Windows.Forms.ComboBox
        Me.cboMinuteTo = New System.Windows.Forms.ComboBox
        Me.gcLEDScheduleProgram = New DevExpress.XtraGrid.GridControl
        Me.gvLEDScheduleProgram = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnToLeft = New System.Windows.Forms.Button
        Me.btnToRight = New System.Windows.Forms.Button
        Me.gcLEDProgram = New DevExpress.XtraGrid.GridControl
        Me.gvLEDProgram = New DevExpress.XtraGrid.Views.Grid.GridView
        CType(Me.gcLEDSchedule, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvLEDSchedule, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcLEDScheduleProgram, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvLEDScheduleProgram, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcLEDProgram, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvLEDProgram, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(72, 12)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(216, 20)
        Me.txtTitle.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Title"
        '
        'gcLEDSchedule
        '
        Me.gcLEDSchedule.Location = New System.Drawing.Point(301, 12)
        Me.gcLEDSchedule.MainView = Me.gvLEDSchedule
        Me.gcLEDSchedule.Name = "gcLEDSchedule"
        Me.gcLEDSchedule.Size = New System.Drawing.Size(609, 185)
        Me.gcLEDSchedule.TabIndex = 195
        Me.gcLEDSchedule.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvLEDSchedule})
        '
        'gvLEDSchedule
        '
        Me.gvLEDSchedule.Appearance.Row.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.gvLEDSchedule.Appearance.Row.Options.UseFont = True
        Me.gvLEDSchedule.GridControl = Me.gcLEDSchedule
        Me.gvLEDSchedule.Name = "gvLEDSchedule"
        Me.gvLEDSchedule.OptionsBehavior.Editable = False
        Me.gvLEDSchedule.OptionsCustomization.AllowFilter = False
        Me.gvLEDSchedule.OptionsPrint.PrintPreview = True
        Me.gvLEDSchedule.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvLEDSchedule.OptionsSelection.MultiSelect = True
        Me.gvLEDSchedule.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvLEDSchedule.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvLEDSchedule.OptionsView.ColumnAutoWidth = False
        Me.gvLEDSchedule.OptionsView.ShowGroupPanel = False
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(13, 169)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(88, 28)
        Me.btnSave.TabIndex = 198
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'dtpDateTo
        '
        Me.dtpDateTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDateTo.Location = New System.Drawing.Point(72, 64)
        Me.dtpDateTo.Name = "dtpDateTo"
        Me.dtpDateTo.Size = New System.Drawing.Size(151, 20)
        Me.dtpDateTo.TabIndex = 199
        '
        'dtpDateFrom
        '
        Me.dtpDateFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDateFrom.Location = New System.Drawing.Point(72, 38)
        Me.dtpDateFrom.Name = "dtpDateFrom"
        Me.dtpDateFrom.Size = New System.Drawing.Size(151, 20)
        Me.dtpDateFrom.TabIndex = 200
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 201
        Me.Label1.Text = "Date From"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 202
        Me.Label3.Text = "Date To"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 122)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 206
        Me.Label4.Text = "Time To"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 13)
        Me.Label5.TabIndex = 205
        Me.Label5.Text = "Time From"
        '
        'chkEnabled
        '
        Me.chkEnabled.AutoSize = True
        Me.chkEnabled.Location = New System.Drawing.Point(72, 146)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(65, 17)
        Me.chkEnabled.TabIndex = 207
        Me.chkEnabled.Text = "Enabled"
        Me.chkEnabled.UseVisualStyleBackColor = True
        '
        'cboMinuteFrom
        '
        Me.cboMinuteFrom.FormattingEnabled = True
        Me.cboMinuteFrom.Items.AddRange(New Object() {"00", "15", "30", "45"})
        Me.cboMinuteFrom.Location = New System.Drawing.Point(120, 93)
        Me.cboMinuteFrom.Name = "cboMinuteFrom"
        Me.cboMinuteFrom.Size = New System.Drawing.Size(40, 21)
        Me.cboMinuteFrom.TabIndex = 210
        Me.cboMinuteFrom.Text = "00"
        '
        'cboHourFrom
        '
        Me.cboHourFrom.FormattingEnabled = True
        Me.cboHourFrom.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23"})
        Me.cboHourFrom.Location = New System.Drawing.Point(72, 93)
        Me.cboHourFrom.Name = "cboHourFrom"
        Me.cboHourFrom.Size = New System.Drawing.Size(40, 21)
        Me.cboHourFrom.TabIndex = 211
        Me.cboHourFrom.Text = "00"
        '
        'cboHourTo
        '
        Me.cboHourTo.FormattingEnabled = True
        Me.cboHourTo.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23"})
        Me.cboHourTo.Location = New System.Drawing.Point(72, 119)
        Me.cboHourTo.Name = "cboHourTo"
        Me.cboHourTo.Size = New System.Drawing.Size(40, 21)
        Me.cboHourTo.TabIndex = 213
        Me.cboHourTo.Text = "00"
        '
        'cboMinuteTo
        '
        Me.cboMinuteTo.FormattingEnabled = True
        Me.cboMinuteTo.Items.AddRange(New Object() {"00", "15", "30", "45"})
        Me.cboMinuteTo.Location = New System.Drawing.Point(120, 119)
        Me.cboMinuteTo.Name = "cboMinuteTo"
        Me.cboMinuteTo.Size = New System.Drawing.Size(40, 21)
        Me.cboMinuteTo.TabIndex = 212
        Me.cboMinuteTo.Text = "00"
        '
        'gcLEDScheduleProgram
        '
        Me.gcLEDScheduleProgram.Location = New System.Drawing.Point(498, 203)
        Me.gcLEDScheduleProgram.MainView = Me.gvLEDScheduleProgram
        Me.gcLEDScheduleProgram.Name = "gcLEDScheduleProgram"
        Me.gcLEDScheduleProgram.Size = New System.Drawing.Size(412, 185)
        Me.gcLEDScheduleProgram.TabIndex = 214
        Me.gcLEDScheduleProgram.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvLEDScheduleProgram})
        '
        'gvLEDScheduleProgram
        '
        Me.gvLEDScheduleProgram.Appearance.Row.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.gvLEDScheduleProgram.Appearance.Row.Options.UseFont = True
        Me.gvLEDScheduleProgram.GridControl = Me.gcLEDScheduleProgram
        Me.gvLEDScheduleProgram.Name = "gvLEDScheduleProgram"
        Me.gvLEDScheduleProgram.OptionsBehavior.Editable = False
        Me.gvLEDScheduleProgram.OptionsCustomization.AllowFilter = False
        Me.gvLEDScheduleProgram.OptionsPrint.PrintPreview = True
        Me.gvLEDScheduleProgram.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvLEDScheduleProgram.OptionsSelection.MultiSelect = True
        Me.gvLEDScheduleProgram.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvLEDScheduleProgram.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvLEDScheduleProgram.OptionsView.ColumnAutoWidth = False
        Me.gvLEDScheduleProgram.OptionsView.ShowGroupPanel = False
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(107, 169)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(88, 28)
        Me.btnUpdate.TabIndex = 215
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(201, 169)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(88, 28)
        Me.btnDelete.TabIndex = 216
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnToLeft
        '
        Me.btnToLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnToLeft.Image = My.Resources.Resources.backward
        Me.btnToLeft.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnToLeft.Location = New System.Drawing.Point(431, 301)
        Me.btnToLeft.Name = "btnToLeft"
        Me.btnToLeft.Size = New System.Drawing.Size(61, 45)
        Me.btnToLeft.TabIndex = 219
        Me.btnToLeft.UseVisualStyleBackColor = True
        '
        'btnToRight
        '
        Me.btnToRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnToRight.Image = My.Resources.Resources.forward
        Me.btnToRight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnToRight.Location = New System.Drawing.Point(431, 250)
        Me.btnToRight.Name = "btnToRight"
        Me.btnToRight.Size = New System.Drawing.Size(61, 45)
        Me.btnToRight.TabIndex = 218
        Me.btnToRight.UseVisualStyleBackColor = True
        '
        'gcLEDProgram
        '
        Me.gcLEDProgram.Location = New System.Drawing.Point(13, 203)
        Me.gcLEDProgram.MainView = Me.gvLEDProgram
        Me.gcLEDProgram.Name = "gcLEDProgram"
        Me.gcLEDProgram.Size = New System.Drawing.Size(412, 185)
        Me.gcLEDProgram.TabIndex = 220
        Me.gcLEDProgram.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvLEDProgram})
        '
        'gvLEDProgram
        '
        Me.gvLEDProgram.Appearance.Row.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.gvLEDProgram.Appearance.Row.Options.UseFont = True
        Me.gvLEDProgram.GridControl = Me.gcLEDProgram
        Me.gvLEDProgram.Name = "gvLEDProgram"
        Me.gvLEDProgram.OptionsBehavior.Editable = False
        Me.gvLEDProgram.OptionsCustomization.AllowFilter = False
        Me.gvLEDProgram.OptionsPrint.PrintPreview = True
        Me.gvLEDProgram.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvLEDProgram.OptionsSelection.MultiSelect = True
        Me.gvLEDProgram.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvLEDProgram.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvLEDProgram.OptionsView.ColumnAutoWidth = False
        Me.gvLEDProgram.OptionsView.ShowGroupPanel = False
        '
        'frmLEDSchedule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(922, 400)
        Me.Controls.Add(Me.gcLEDProgram)
        Me.Controls.Add(Me.btnToLeft)
        Me.Controls.Add(Me.btnToRight)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.gcLEDScheduleProgram)
        Me.Controls.Add(Me.cboHourTo)
        Me.Controls.Add(Me.cboMinuteTo)
        Me.Controls.Add(Me.cboHourFrom)
        Me.Controls.Add(Me.cboMinuteFrom)
        Me.Controls.Add(Me.chkEnabled)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dtpDateFrom)
        Me.Controls.Add(Me.dtpDateTo)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.gcLEDSchedule)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtTitle)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLEDSchedule"
        Me.Text = "LED"
        CType(Me.gcLEDSchedule, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvLEDSchedule, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcLEDScheduleProgram, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvLEDScheduleProgram, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcLEDProgram, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvLEDProgram, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents gcLEDSchedule As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvLEDSchedule As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents dtpDateTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpDateFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents cboMinuteFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cboHourFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cboHourTo As System.Windows.Forms.ComboBox
    Friend WithEvents cboMinuteTo As System.Windows.Forms.ComboBox
    Friend WithEvents gcLEDScheduleProgram As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvLEDScheduleProgram As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnToLeft As System.Windows.Forms.Button
    Friend WithEvents btnToRight As System.Windows.Forms.Button
    Friend WithEvents gcLEDProgram As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvLEDProgram As DevExpress.XtraGrid.Views.Grid.GridView
End Class
