<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLeaveCalendar3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLeaveCalendar3x))
        Dim CalendarHighlightRange2 As System.Windows.Forms.Calendar.CalendarHighlightRange = New System.Windows.Forms.Calendar.CalendarHighlightRange()
        Dim CalendarHighlightRange3 As System.Windows.Forms.Calendar.CalendarHighlightRange = New System.Windows.Forms.Calendar.CalendarHighlightRange()
        Dim CalendarHighlightRange4 As System.Windows.Forms.Calendar.CalendarHighlightRange = New System.Windows.Forms.Calendar.CalendarHighlightRange()
        Dim CalendarHighlightRange5 As System.Windows.Forms.Calendar.CalendarHighlightRange = New System.Windows.Forms.Calendar.CalendarHighlightRange()
        Dim CalendarHighlightRange1 As System.Windows.Forms.Calendar.CalendarHighlightRange = New System.Windows.Forms.Calendar.CalendarHighlightRange()
        Me.calendar1 = New System.Windows.Forms.Calendar.Calendar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.dgwEventSearchResult = New System.Windows.Forms.DataGridView()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.dgwLeaveReport = New System.Windows.Forms.DataGridView()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.MonthView1 = New System.Windows.Forms.Calendar.MonthView()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cboHalf = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtEmergency = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtRelief = New System.Windows.Forms.TextBox()
        Me.dtpDateResume = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dtpDateEnd = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboDayType = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtReason = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.cboLeaveType = New System.Windows.Forms.ComboBox()
        Me.dtpDateApply = New System.Windows.Forms.DateTimePicker()
        Me.dtpDateStart = New System.Windows.Forms.DateTimePicker()
        Me.cboEmployee = New System.Windows.Forms.ComboBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.dgwEventSearchResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.dgwLeaveReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'calendar1
        '
        Me.calendar1.AllowItemEdit = False
        Me.calendar1.AllowItemResize = False
        resources.ApplyResources(Me.calendar1, "calendar1")
        CalendarHighlightRange2.DayOfWeek = System.DayOfWeek.Monday
        CalendarHighlightRange2.EndTime = System.TimeSpan.Parse("17:00:00")
        CalendarHighlightRange2.StartTime = System.TimeSpan.Parse("08:00:00")
        CalendarHighlightRange3.DayOfWeek = System.DayOfWeek.Tuesday
        CalendarHighlightRange3.EndTime = System.TimeSpan.Parse("17:00:00")
        CalendarHighlightRange3.StartTime = System.TimeSpan.Parse("08:00:00")
        CalendarHighlightRange4.DayOfWeek = System.DayOfWeek.Wednesday
        CalendarHighlightRange4.EndTime = System.TimeSpan.Parse("17:00:00")
        CalendarHighlightRange4.StartTime = System.TimeSpan.Parse("08:00:00")
        CalendarHighlightRange5.DayOfWeek = System.DayOfWeek.Thursday
        CalendarHighlightRange5.EndTime = System.TimeSpan.Parse("17:00:00")
        CalendarHighlightRange5.StartTime = System.TimeSpan.Parse("08:00:00")
        CalendarHighlightRange1.DayOfWeek = System.DayOfWeek.Friday
        CalendarHighlightRange1.EndTime = System.TimeSpan.Parse("17:00:00")
        CalendarHighlightRange1.StartTime = System.TimeSpan.Parse("08:00:00")
        Me.calendar1.HighlightRanges = New System.Windows.Forms.Calendar.CalendarHighlightRange() {CalendarHighlightRange2, CalendarHighlightRange3, CalendarHighlightRange4, CalendarHighlightRange5, CalendarHighlightRange1}
        Me.calendar1.Name = "calendar1"
        Me.calendar1.TimeScale = System.Windows.Forms.Calendar.CalendarTimeScale.SixtyMinutes
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtSearch
        '
        resources.ApplyResources(Me.txtSearch, "txtSearch")
        Me.txtSearch.Name = "txtSearch"
        '
        'dgwEventSearchResult
        '
        Me.dgwEventSearchResult.AllowUserToAddRows = False
        Me.dgwEventSearchResult.AllowUserToDeleteRows = False
        Me.dgwEventSearchResult.AllowUserToResizeColumns = False
        Me.dgwEventSearchResult.AllowUserToResizeRows = False
        Me.dgwEventSearchResult.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.dgwEventSearchResult, "dgwEventSearchResult")
        Me.dgwEventSearchResult.Name = "dgwEventSearchResult"
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.dgwLeaveReport)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'dgwLeaveReport
        '
        Me.dgwLeaveReport.AllowUserToAddRows = False
        Me.dgwLeaveReport.AllowUserToDeleteRows = False
        Me.dgwLeaveReport.AllowUserToResizeColumns = False
        Me.dgwLeaveReport.AllowUserToResizeRows = False
        Me.dgwLeaveReport.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.dgwLeaveReport, "dgwLeaveReport")
        Me.dgwLeaveReport.Name = "dgwLeaveReport"
        '
        'btnRefresh
        '
        resources.ApplyResources(Me.btnRefresh, "btnRefresh")
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.dgwEventSearchResult)
        Me.TabPage2.Controls.Add(Me.btnSearch)
        Me.TabPage2.Controls.Add(Me.txtSearch)
        Me.TabPage2.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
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
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cboHalf)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.txtEmergency)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.txtRelief)
        Me.TabPage1.Controls.Add(Me.dtpDateResume)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.dtpDateEnd)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.cboDayType)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.txtReason)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.btnReset)
        Me.TabPage1.Controls.Add(Me.cboLeaveType)
        Me.TabPage1.Controls.Add(Me.dtpDateApply)
        Me.TabPage1.Controls.Add(Me.dtpDateStart)
        Me.TabPage1.Controls.Add(Me.cboEmployee)
        Me.TabPage1.Controls.Add(Me.btnSave)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cboHalf
        '
        Me.cboHalf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboHalf, "cboHalf")
        Me.cboHalf.FormattingEnabled = True
        Me.cboHalf.Items.AddRange(New Object() {resources.GetString("cboHalf.Items"), resources.GetString("cboHalf.Items1")})
        Me.cboHalf.Name = "cboHalf"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtEmergency
        '
        resources.ApplyResources(Me.txtEmergency, "txtEmergency")
        Me.txtEmergency.Name = "txtEmergency"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'txtRelief
        '
        resources.ApplyResources(Me.txtRelief, "txtRelief")
        Me.txtRelief.Name = "txtRelief"
        '
        'dtpDateResume
        '
        resources.ApplyResources(Me.dtpDateResume, "dtpDateResume")
        Me.dtpDateResume.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateResume.Name = "dtpDateResume"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'dtpDateEnd
        '
        resources.ApplyResources(Me.dtpDateEnd, "dtpDateEnd")
        Me.dtpDateEnd.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateEnd.Name = "dtpDateEnd"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cboDayType
        '
        Me.cboDayType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDayType.DropDownWidth = 250
        resources.ApplyResources(Me.cboDayType, "cboDayType")
        Me.cboDayType.FormattingEnabled = True
        Me.cboDayType.Name = "cboDayType"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'txtReason
        '
        resources.ApplyResources(Me.txtReason, "txtReason")
        Me.txtReason.Name = "txtReason"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'cboLeaveType
        '
        Me.cboLeaveType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLeaveType.DropDownWidth = 250
        resources.ApplyResources(Me.cboLeaveType, "cboLeaveType")
        Me.cboLeaveType.FormattingEnabled = True
        Me.cboLeaveType.Name = "cboLeaveType"
        '
        'dtpDateApply
        '
        resources.ApplyResources(Me.dtpDateApply, "dtpDateApply")
        Me.dtpDateApply.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateApply.Name = "dtpDateApply"
        '
        'dtpDateStart
        '
        resources.ApplyResources(Me.dtpDateStart, "dtpDateStart")
        Me.dtpDateStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateStart.Name = "dtpDateStart"
        '
        'cboEmployee
        '
        Me.cboEmployee.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmployee.DropDownWidth = 250
        resources.ApplyResources(Me.cboEmployee, "cboEmployee")
        Me.cboEmployee.FormattingEnabled = True
        Me.cboEmployee.Name = "cboEmployee"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'frmLeaveCalendar3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.calendar1)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.MonthView1)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "frmLeaveCalendar3x"
        CType(Me.dgwEventSearchResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.dgwLeaveReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents calendar1 As Global.System.Windows.Forms.Calendar.Calendar
    Friend WithEvents Label1 As Global.System.Windows.Forms.Label
    Friend WithEvents txtSearch As Global.System.Windows.Forms.TextBox
    Friend WithEvents dgwEventSearchResult As Global.System.Windows.Forms.DataGridView
    Friend WithEvents btnSearch As Global.System.Windows.Forms.Button
    Friend WithEvents TabPage3 As Global.System.Windows.Forms.TabPage
    Friend WithEvents btnRefresh As Global.System.Windows.Forms.Button
    Friend WithEvents TabPage2 As Global.System.Windows.Forms.TabPage
    Friend WithEvents MonthView1 As Global.System.Windows.Forms.Calendar.MonthView
    Friend WithEvents TabControl1 As Global.System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As Global.System.Windows.Forms.TabPage
    Friend WithEvents Label8 As Global.System.Windows.Forms.Label
    Friend WithEvents txtRelief As Global.System.Windows.Forms.TextBox
    Friend WithEvents dtpDateResume As Global.System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As Global.System.Windows.Forms.Label
    Friend WithEvents dtpDateEnd As Global.System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As Global.System.Windows.Forms.Label
    Friend WithEvents cboDayType As Global.System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As Global.System.Windows.Forms.Label
    Friend WithEvents txtReason As Global.System.Windows.Forms.TextBox
    Friend WithEvents Label13 As Global.System.Windows.Forms.Label
    Friend WithEvents btnReset As Global.System.Windows.Forms.Button
    Friend WithEvents cboLeaveType As Global.System.Windows.Forms.ComboBox
    Friend WithEvents dtpDateApply As Global.System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpDateStart As Global.System.Windows.Forms.DateTimePicker
    Friend WithEvents cboEmployee As Global.System.Windows.Forms.ComboBox
    Friend WithEvents btnSave As Global.System.Windows.Forms.Button
    Friend WithEvents Label7 As Global.System.Windows.Forms.Label
    Friend WithEvents Label4 As Global.System.Windows.Forms.Label
    Friend WithEvents Label3 As Global.System.Windows.Forms.Label
    Friend WithEvents Label2 As Global.System.Windows.Forms.Label
    Friend WithEvents Label9 As Global.System.Windows.Forms.Label
    Friend WithEvents txtEmergency As Global.System.Windows.Forms.TextBox
    Friend WithEvents dgwLeaveReport As Global.System.Windows.Forms.DataGridView
    Friend WithEvents cboHalf As Global.System.Windows.Forms.ComboBox
End Class
