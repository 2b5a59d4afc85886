<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLeaveApply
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLeaveApply))
        Me.txtEmergency = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtRelief = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtAttch = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtReason = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.MonthView1 = New System.Windows.Forms.Calendar.MonthView()
        Me.dgwOverview = New System.Windows.Forms.DataGridView()
        Me.btnSubmit = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboAdmin = New System.Windows.Forms.ComboBox()
        Me.cboLeave = New System.Windows.Forms.ComboBox()
        Me.cboApplyFor = New System.Windows.Forms.ComboBox()
        Me.dtpDateApply = New System.Windows.Forms.DateTimePicker()
        Me.dtpFromDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpToDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpResumeDate = New System.Windows.Forms.DateTimePicker()
        Me.btnAttch = New System.Windows.Forms.Button()
        Me.cboHalf = New System.Windows.Forms.ComboBox()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.cboLeaveStatus = New System.Windows.Forms.ComboBox()
        Me.lblLeaveStatus = New System.Windows.Forms.Label()
        Me.btnSubmitPrint = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnOpenAttach = New System.Windows.Forms.Button()
        CType(Me.dgwOverview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtEmergency
        '
        resources.ApplyResources(Me.txtEmergency, "txtEmergency")
        Me.txtEmergency.Name = "txtEmergency"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'txtRelief
        '
        resources.ApplyResources(Me.txtRelief, "txtRelief")
        Me.txtRelief.Name = "txtRelief"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'txtAttch
        '
        resources.ApplyResources(Me.txtAttch, "txtAttch")
        Me.txtAttch.Name = "txtAttch"
        Me.txtAttch.ReadOnly = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtReason
        '
        resources.ApplyResources(Me.txtReason, "txtReason")
        Me.txtReason.Name = "txtReason"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label71
        '
        resources.ApplyResources(Me.Label71, "Label71")
        Me.Label71.Name = "Label71"
        '
        'MonthView1
        '
        Me.MonthView1.ArrowsColor = System.Drawing.SystemColors.Window
        Me.MonthView1.ArrowsSelectedColor = System.Drawing.Color.Gold
        Me.MonthView1.DayBackgroundColor = System.Drawing.Color.Empty
        Me.MonthView1.DayGrayedText = System.Drawing.SystemColors.GrayText
        Me.MonthView1.DaySelectedBackgroundColor = System.Drawing.SystemColors.Highlight
        Me.MonthView1.DaySelectedColor = System.Drawing.SystemColors.WindowText
        Me.MonthView1.DaySelectedTextColor = System.Drawing.SystemColors.HighlightText
        Me.MonthView1.ItemPadding = New System.Windows.Forms.Padding(2)
        resources.ApplyResources(Me.MonthView1, "MonthView1")
        Me.MonthView1.MonthTitleColor = System.Drawing.SystemColors.ActiveCaption
        Me.MonthView1.MonthTitleColorInactive = System.Drawing.SystemColors.InactiveCaption
        Me.MonthView1.MonthTitleTextColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.MonthView1.MonthTitleTextColorInactive = System.Drawing.SystemColors.InactiveCaptionText
        Me.MonthView1.Name = "MonthView1"
        Me.MonthView1.TodayBorderColor = System.Drawing.Color.Maroon
        '
        'dgwOverview
        '
        Me.dgwOverview.AllowUserToAddRows = False
        Me.dgwOverview.AllowUserToDeleteRows = False
        Me.dgwOverview.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwOverview, "dgwOverview")
        Me.dgwOverview.Name = "dgwOverview"
        Me.dgwOverview.ReadOnly = True
        Me.dgwOverview.RowHeadersVisible = False
        '
        'btnSubmit
        '
        resources.ApplyResources(Me.btnSubmit, "btnSubmit")
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboAdmin
        '
        Me.cboAdmin.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboAdmin.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAdmin.FormattingEnabled = True
        resources.ApplyResources(Me.cboAdmin, "cboAdmin")
        Me.cboAdmin.Name = "cboAdmin"
        '
        'cboLeave
        '
        Me.cboLeave.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboLeave.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboLeave.FormattingEnabled = True
        resources.ApplyResources(Me.cboLeave, "cboLeave")
        Me.cboLeave.Name = "cboLeave"
        '
        'cboApplyFor
        '
        Me.cboApplyFor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboApplyFor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboApplyFor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboApplyFor.FormattingEnabled = True
        Me.cboApplyFor.Items.AddRange(New Object() {resources.GetString("cboApplyFor.Items"), resources.GetString("cboApplyFor.Items1")})
        resources.ApplyResources(Me.cboApplyFor, "cboApplyFor")
        Me.cboApplyFor.Name = "cboApplyFor"
        '
        'dtpDateApply
        '
        resources.ApplyResources(Me.dtpDateApply, "dtpDateApply")
        Me.dtpDateApply.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateApply.Name = "dtpDateApply"
        '
        'dtpFromDate
        '
        resources.ApplyResources(Me.dtpFromDate, "dtpFromDate")
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFromDate.Name = "dtpFromDate"
        '
        'dtpToDate
        '
        resources.ApplyResources(Me.dtpToDate, "dtpToDate")
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDate.Name = "dtpToDate"
        '
        'dtpResumeDate
        '
        resources.ApplyResources(Me.dtpResumeDate, "dtpResumeDate")
        Me.dtpResumeDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpResumeDate.Name = "dtpResumeDate"
        '
        'btnAttch
        '
        resources.ApplyResources(Me.btnAttch, "btnAttch")
        Me.btnAttch.Name = "btnAttch"
        Me.btnAttch.UseVisualStyleBackColor = True
        '
        'cboHalf
        '
        Me.cboHalf.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboHalf.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboHalf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHalf.FormattingEnabled = True
        Me.cboHalf.Items.AddRange(New Object() {resources.GetString("cboHalf.Items"), resources.GetString("cboHalf.Items1")})
        resources.ApplyResources(Me.cboHalf, "cboHalf")
        Me.cboHalf.Name = "cboHalf"
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "OpenFileDialog1"
        '
        'cboLeaveStatus
        '
        Me.cboLeaveStatus.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboLeaveStatus.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboLeaveStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLeaveStatus.FormattingEnabled = True
        Me.cboLeaveStatus.Items.AddRange(New Object() {resources.GetString("cboLeaveStatus.Items"), resources.GetString("cboLeaveStatus.Items1"), resources.GetString("cboLeaveStatus.Items2"), resources.GetString("cboLeaveStatus.Items3")})
        resources.ApplyResources(Me.cboLeaveStatus, "cboLeaveStatus")
        Me.cboLeaveStatus.Name = "cboLeaveStatus"
        '
        'lblLeaveStatus
        '
        resources.ApplyResources(Me.lblLeaveStatus, "lblLeaveStatus")
        Me.lblLeaveStatus.Name = "lblLeaveStatus"
        '
        'btnSubmitPrint
        '
        resources.ApplyResources(Me.btnSubmitPrint, "btnSubmitPrint")
        Me.btnSubmitPrint.Name = "btnSubmitPrint"
        Me.btnSubmitPrint.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnOpenAttach
        '
        resources.ApplyResources(Me.btnOpenAttach, "btnOpenAttach")
        Me.btnOpenAttach.Name = "btnOpenAttach"
        Me.btnOpenAttach.UseVisualStyleBackColor = True
        '
        'frmLeaveApply
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnSubmitPrint)
        Me.Controls.Add(Me.cboLeaveStatus)
        Me.Controls.Add(Me.lblLeaveStatus)
        Me.Controls.Add(Me.btnOpenAttach)
        Me.Controls.Add(Me.cboHalf)
        Me.Controls.Add(Me.btnAttch)
        Me.Controls.Add(Me.dtpResumeDate)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.dtpDateApply)
        Me.Controls.Add(Me.cboApplyFor)
        Me.Controls.Add(Me.cboLeave)
        Me.Controls.Add(Me.cboAdmin)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.dgwOverview)
        Me.Controls.Add(Me.MonthView1)
        Me.Controls.Add(Me.txtEmergency)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtRelief)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtAttch)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtReason)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label71)
        Me.Name = "frmLeaveApply"
        Me.TopMost = True
        CType(Me.dgwOverview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtEmergency As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtRelief As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtAttch As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtReason As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents MonthView1 As System.Windows.Forms.Calendar.MonthView
    Friend WithEvents dgwOverview As System.Windows.Forms.DataGridView
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboAdmin As System.Windows.Forms.ComboBox
    Friend WithEvents cboLeave As System.Windows.Forms.ComboBox
    Friend WithEvents cboApplyFor As System.Windows.Forms.ComboBox
    Friend WithEvents dtpDateApply As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpResumeDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnAttch As System.Windows.Forms.Button
    Friend WithEvents cboHalf As System.Windows.Forms.ComboBox
    Friend WithEvents btnOpenAttach As System.Windows.Forms.Button
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cboLeaveStatus As System.Windows.Forms.ComboBox
    Friend WithEvents lblLeaveStatus As System.Windows.Forms.Label
    Friend WithEvents btnSubmitPrint As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
