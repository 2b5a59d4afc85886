' Shows a caller-set message, centres itself on the screen's working area, then closes when its
' timer ticks.
Imports System.Windows.Forms

Public Class frmAttendanceClockMsg
    ''' <summary>
    ''' Assign before showing; Load copies it to the label once.
    ''' </summary>
    Public msg As String = ""
    Private Sub frmAttendanceClockMsg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblMsg.Text = msg
    End Sub

    Private Sub frmAttendanceClockMsg_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Location = New Point(Math.Floor(My.Computer.Screen.WorkingArea.Width - Width) / 2, Math.Floor(My.Computer.Screen.WorkingArea.Height - Height) / 2)
    End Sub

    ''' <summary>
    ''' The timer interval sets how long the message stays visible.
    ''' </summary>
    Private Sub tmTime_Tick(sender As Object, e As EventArgs) Handles tmTime.Tick
        Close()
    End Sub


End Class
