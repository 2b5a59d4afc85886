<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIHRM3x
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.EmployeeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmployeeListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmployeeTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WorkPatternToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttendanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttendanceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttendanceTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttendanceStationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttendanceClockSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LeaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LeaveApplyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LeaveDataEntryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LeaveApprovalSetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LeaveTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LeaveCalendarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LeaveHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmployeeToolStripMenuItem, Me.AttendanceToolStripMenuItem, Me.LeaveToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.MdiWindowListItem = Nothing
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1024, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'EmployeeToolStripMenuItem
        '
        Me.EmployeeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmployeeListToolStripMenuItem, Me.EmployeeTypeToolStripMenuItem, Me.WorkPatternToolStripMenuItem})
        Me.EmployeeToolStripMenuItem.Name = "EmployeeToolStripMenuItem"
        Me.EmployeeToolStripMenuItem.Text = "Employee"
        '
        'EmployeeListToolStripMenuItem
        '
        Me.EmployeeListToolStripMenuItem.Name = "EmployeeListToolStripMenuItem"
        Me.EmployeeListToolStripMenuItem.Text = "Employee List"
        '
        'EmployeeTypeToolStripMenuItem
        '
        Me.EmployeeTypeToolStripMenuItem.Name = "EmployeeTypeToolStripMenuItem"
        Me.EmployeeTypeToolStripMenuItem.Text = "Employee Type"
        '
        'WorkPatternToolStripMenuItem
        '
        Me.WorkPatternToolStripMenuItem.Name = "WorkPatternToolStripMenuItem"
        Me.WorkPatternToolStripMenuItem.Text = "Work Pattern"
        '
        'AttendanceToolStripMenuItem
        '
        Me.AttendanceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AttendanceListToolStripMenuItem, Me.AttendanceTypeToolStripMenuItem, Me.AttendanceStationToolStripMenuItem, Me.AttendanceClockSettingToolStripMenuItem})
        Me.AttendanceToolStripMenuItem.Name = "AttendanceToolStripMenuItem"
        Me.AttendanceToolStripMenuItem.Text = "Attendance"
        '
        'AttendanceListToolStripMenuItem
        '
        Me.AttendanceListToolStripMenuItem.Name = "AttendanceListToolStripMenuItem"
        Me.AttendanceListToolStripMenuItem.Text = "Attendance List"
        '
        'AttendanceTypeToolStripMenuItem
        '
        Me.AttendanceTypeToolStripMenuItem.Name = "AttendanceTypeToolStripMenuItem"
        Me.AttendanceTypeToolStripMenuItem.Text = "Attendance Type"
        '
        'AttendanceStationToolStripMenuItem
        '
        Me.AttendanceStationToolStripMenuItem.Name = "AttendanceStationToolStripMenuItem"
        Me.AttendanceStationToolStripMenuItem.Text = "Attendance Station"
        '
        'AttendanceClockSettingToolStripMenuItem
        '
        Me.AttendanceClockSettingToolStripMenuItem.Name = "AttendanceClockSettingToolStripMenuItem"
        Me.AttendanceClockSettingToolStripMenuItem.Text = "Attendance Clock Setting"
        '
        'LeaveToolStripMenuItem
        '
        Me.LeaveToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LeaveApplyToolStripMenuItem, Me.LeaveDataEntryToolStripMenuItem, Me.LeaveApprovalSetToolStripMenuItem, Me.LeaveTypeToolStripMenuItem, Me.LeaveCalendarToolStripMenuItem, Me.LeaveHistoryToolStripMenuItem})
        Me.LeaveToolStripMenuItem.Name = "LeaveToolStripMenuItem"
        Me.LeaveToolStripMenuItem.Text = "Leave"
        '
        'LeaveApplyToolStripMenuItem
        '
        Me.LeaveApplyToolStripMenuItem.Name = "LeaveApplyToolStripMenuItem"
        Me.LeaveApplyToolStripMenuItem.Text = "Apply Leave"
        '
        'LeaveDataEntryToolStripMenuItem
        '
        Me.LeaveDataEntryToolStripMenuItem.Name = "LeaveDataEntryToolStripMenuItem"
        Me.LeaveDataEntryToolStripMenuItem.Text = "Leave Data Entry"
        '
        'LeaveApprovalSetToolStripMenuItem
        '
        Me.LeaveApprovalSetToolStripMenuItem.Name = "LeaveApprovalSetToolStripMenuItem"
        Me.LeaveApprovalSetToolStripMenuItem.Text = "Leave Approval"
        '
        'LeaveTypeToolStripMenuItem
        '
        Me.LeaveTypeToolStripMenuItem.Name = "LeaveTypeToolStripMenuItem"
        Me.LeaveTypeToolStripMenuItem.Text = "Leave Type"
        '
        'LeaveCalendarToolStripMenuItem
        '
        Me.LeaveCalendarToolStripMenuItem.Name = "LeaveCalendarToolStripMenuItem"
        Me.LeaveCalendarToolStripMenuItem.Text = "Leave Calendar"
        '
        'LeaveHistoryToolStripMenuItem
        '
        Me.LeaveHistoryToolStripMenuItem.Name = "LeaveHistoryToolStripMenuItem"
        Me.LeaveHistoryToolStripMenuItem.Text = "Leave Application History"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'MDIHRM3x
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 700)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MDIHRM3x"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "HRM"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents EmployeeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmployeeListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmployeeTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WorkPatternToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttendanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttendanceListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttendanceTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttendanceStationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttendanceClockSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LeaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LeaveApplyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LeaveDataEntryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LeaveApprovalSetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LeaveTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LeaveCalendarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LeaveHistoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
