' Warns of an automatic logout with a ten-second countdown shown as hh:mm:ss. When the count
' reaches zero, or Logout is pressed, the form closes and sets the shared
' WELSALIXAdmin3x.logoutTimer to -4. Cancel restarts the shared logout timer instead.
Imports System.Data.SqlClient

Public Class frmAutoLogout3x
    Dim AutoTime As Integer = 9

    Private Sub frmAutoLogout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        AutoTime = 9
        ' Shows 00:00:10 before the first tick, which then shows 00:00:09.
        lblTimer.Text = GetTime(AutoTime + 1)
        tmAutoLogout.Enabled = True
    End Sub

    ''' <summary>
    ''' Splits seconds into parts; for example, 3725 gives 5 seconds, 62 mod 60 = 2 minutes and 1
    ''' hour, so "01:02:05".
    ''' </summary>
    Public Function GetTime(ByVal Time As Integer) As String
        Dim hour, min, sec As Integer
        sec = Time Mod 60
        min = ((Time - sec) / 60) Mod 60
        hour = ((Time - (sec + (min * 60))) / 3600) Mod 60
        GetTime = Format(hour, "00") & ":" & Format(min, "00") & ":" & Format(sec, "00")
    End Function

    Private Sub tmAutoLogout_Tick(sender As Object, e As EventArgs) Handles tmAutoLogout.Tick
        lblTimer.Text = GetTime(AutoTime)
        If AutoTime > 0 Then
            AutoTime = AutoTime - 1
        ElseIf AutoTime = 0 Then
            Me.Close()
            WELSALIXAdmin3x.logoutTimer = -4
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        WELSALIXAdmin3x.resetLogoutTimer(WELSALIXAdmin3x.varLogoutTimer)
        tmAutoLogout.Enabled = False
        Me.Close()
    End Sub

    Private Sub btnLogout_Click(sender As Object, e As EventArgs) Handles btnLogout.Click
        Me.Close()
        WELSALIXAdmin3x.logoutTimer = -4
    End Sub
End Class
