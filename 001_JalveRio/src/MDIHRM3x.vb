''' <summary>
''' The HRM window the kiosk opens after an HRM login: its menus open the employee, attendance
''' and leave forms inside it. A form already open is brought to the front instead of opened again.
''' </summary>
Public Class MDIHRM3x

    Private Sub MDIHRM3x_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Text = "HRM - " & WELSALIX3x.currentUsername
    End Sub

    Private Sub openChild(ByVal frm As Form)
        For Each child As Form In Me.MdiChildren
            If child.GetType Is frm.GetType Then
                child.Activate()
                frm.Dispose()
                Exit Sub
            End If
        Next
        frm.MdiParent = Me
        frm.Show()
    End Sub

    Private Sub EmployeeListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EmployeeListToolStripMenuItem.Click
        openChild(New frmEmployeeList3x)
    End Sub

    Private Sub EmployeeTypeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EmployeeTypeToolStripMenuItem.Click
        openChild(New frmEmployeeType3x)
    End Sub

    Private Sub WorkPatternToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles WorkPatternToolStripMenuItem.Click
        openChild(New frmEmpWorkPattern)
    End Sub

    Private Sub AttendanceListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AttendanceListToolStripMenuItem.Click
        openChild(New frmAttendanceList3x)
    End Sub

    Private Sub AttendanceTypeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AttendanceTypeToolStripMenuItem.Click
        openChild(New frmAttendanceType)
    End Sub

    Private Sub AttendanceStationToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AttendanceStationToolStripMenuItem.Click
        openChild(New frmAttendanceStation3x)
    End Sub

    Private Sub AttendanceClockSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AttendanceClockSettingToolStripMenuItem.Click
        openChild(New frmAttendanceClockSetting)
    End Sub

    Private Sub LeaveApplyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LeaveApplyToolStripMenuItem.Click
        openChild(New frmLeaveApply)
    End Sub

    Private Sub LeaveDataEntryToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LeaveDataEntryToolStripMenuItem.Click
        openChild(New frmLeaveDataEntry)
    End Sub

    Private Sub LeaveApprovalSetToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LeaveApprovalSetToolStripMenuItem.Click
        openChild(New frmLeaveApprovalSet)
    End Sub

    Private Sub LeaveTypeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LeaveTypeToolStripMenuItem.Click
        openChild(New frmLeaveType)
    End Sub

    Private Sub LeaveCalendarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LeaveCalendarToolStripMenuItem.Click
        openChild(New frmLeaveCalendar3x)
    End Sub

    Private Sub LeaveHistoryToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LeaveHistoryToolStripMenuItem.Click
        openChild(New frmLeaveApplicationHistory)
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

End Class
