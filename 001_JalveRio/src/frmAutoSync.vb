''' <summary>
''' Prompts the user to start an automatic sync now or postpone it. OK sets pos_cls.autoSyncStart
''' and closes the form. Later adds the chosen delay in minutes to the shared 12-hour schedule held
''' in WELSALIXAdmin3x as hour, minute and AM/PM.
''' </summary>
Public Class frmAutoSync
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        pos_cls.autoSyncStart = True
        Me.Close()
    End Sub

    Private Sub btnLater_Click(sender As Object, e As EventArgs) Handles btnLater.Click
        ' Takes the number before the first space in the delay text; for example, "15 Minutes"
        ' gives 15.
        Dim delaytimer As Integer = Val(cboDelayTime.Text.Split(" ")(0))

        WELSALIXAdmin3x.varAutoSyncMin += delaytimer
        ' Only a total above 60 rolls into the next hour; for example, 55 + 10 = 65 becomes minute
        ' 5 of the next hour.
        If WELSALIXAdmin3x.varAutoSyncMin > 60 Then
            WELSALIXAdmin3x.varAutoSyncMin = WELSALIXAdmin3x.varAutoSyncMin - 60
            WELSALIXAdmin3x.varAutoSyncHour += 1
            ' Hour 12 plus one wraps to 1 and flips AM and PM.
            If WELSALIXAdmin3x.varAutoSyncHour = 13 Then
                WELSALIXAdmin3x.varAutoSyncHour = 1
                If WELSALIXAdmin3x.varAutoSyncAMPM = "AM" Then
                    WELSALIXAdmin3x.varAutoSyncAMPM = "PM"
                Else
                    WELSALIXAdmin3x.varAutoSyncAMPM = "AM"
                End If
            End If
        End If

        ' schedule autosync start time by variable 
        Me.Close()
    End Sub

    Private Sub frmAutoSync_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Centres this dialog over the form returned by getPOSfrm.
        Me.Location = New System.Drawing.Point(getPOSfrm.Location.X + (getPOSfrm.Width / 2) - (Me.Width / 2), getPOSfrm.Location.Y + (getPOSfrm.Height / 2) - (Me.Height / 2))
        cboDelayTime.Text = "1 Minute"
    End Sub

    Private Sub frmAutoSync_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
    End Sub
End Class
