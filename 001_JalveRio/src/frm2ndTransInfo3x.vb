' Shows a second-screen window with the current customer's member status and balances. It saves
' its position when closed and restores it on load. A timer closes it after a set number of
' seconds, or as soon as the shared close2ndTransWindow flag is set.
Imports Microsoft.VisualBasic.FileIO
Imports jalverio.clsPOS_DB_ConnV3
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors
Imports System.Drawing.Printing

Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient

Imports ixlavel


Public Class frm2ndTransInfo3x

    Dim timeStart As Date 'need for auto close form timer

    ''' <summary>
    ''' Saving the position here lets the Load handler reopen the window at the same place.
    ''' </summary>
    Private Sub frm2ndTransInfo3x_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        My.Settings.second_screen_trans_x = Me.Left
        My.Settings.second_screen_trans_y = Me.Top
    End Sub

    Private Sub frmTransInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Me.Left = My.Settings.second_screen_trans_x
        Me.Top = My.Settings.second_screen_trans_y

        Dim pos_contacts As New ixlavel.Contacts(WELSALIX3x, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc)
        ' The member code comes from txtCust.Tag, so the tag must be set before the form first
        ' loads.
        Dim varMemberCode As String = txtCust.Tag
        If pos_contacts.isMember(varMemberCode) Then
            ' Substring(0, 10) throws if either activation date string is shorter than ten
            ' characters.
            lblmemberstatus.Text = "Member [" & pos_contacts.getMemberCategory(varMemberCode) & "]: " & pos_contacts.getMemberStatus(varMemberCode) & vbCrLf & " (Bal: " & pos_contacts.getMemberCreditBalance(varMemberCode) & ")(Rdm: " & pos_contacts.getMemberRedeemBalance(varMemberCode) & ")" & vbCrLf & "from : " & pos_contacts.getMemberActivateFrom(varMemberCode).Substring(0, 10) & "   to   " & pos_contacts.getMemberActivateTo(varMemberCode).Substring(0, 10)
            lblmemberstatus.Visible = True
        Else
            lblmemberstatus.Text = "Bal: " & pos_contacts.getMemberCreditBalance(varMemberCode) & " Rdm: " & pos_contacts.getMemberRedeemBalance(varMemberCode)
            lblmemberstatus.Visible = True
        End If

        ' Clearing the flag stops a close request left over from an earlier window from closing
        ' this one at once.
        pos_cls.close2ndTransWindow = False

        'initialiaze timerclose
        timeStart = Now()
        Me.timerClose.Enabled = True

    End Sub

    Private Sub timerClose_Tick(sender As Object, e As EventArgs) Handles timerClose.Tick

        Dim timeSpent As TimeSpan = Now() - timeStart
        ' Assigning to Integer rounds, so 30.6 seconds counts as 31.
        Dim secSpentInt As Integer = timeSpent.TotalSeconds

        'set a time duration for autoclose
        'if trans is extended, no close

        For Each frm As Form In Application.OpenForms()
            ' While frmTransInfo3x is open the close is skipped, but the elapsed time keeps
            ' counting. Once that form closes, the next tick may close this window straight away.
            If TypeOf frm Is frmTransInfo3x Then
                Exit Sub
            End If
        Next

        ' With a limit of 30, the window closes on the first tick that counts 31 or more seconds.
        If secSpentInt > WELSALIXAdmin3x.varDualScreenTransInfoClose Or pos_cls.close2ndTransWindow Then
            timerClose.Enabled = False
            pos_cls.close2ndTransWindow = False
            Me.Close()
        End If
    End Sub
End Class
