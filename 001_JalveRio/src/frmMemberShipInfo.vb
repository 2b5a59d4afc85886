' Shows a member's details on a job-sheet design loaded into picJs, filling named controls with
' today's date, the customer selection, credit balance and membership dates from contact_dll.
' customeruuid must be set before the form loads, because membershipInfo reads it and then clears
' it. The form sizes itself to the design's picture, or to the saved size. Timer3 moves it to the
' saved position, and Timer1 can close it automatically. Its position and size are saved when it
' closes.
Imports System.Windows.Forms

Public Class frmMemberShipInfo
    Public imagefilename As String
    Public customeruuid As String
    Public selectedjobsheetdata As String
    ''' <summary>
    ''' Counts the moves made by Timer3, which stops after three.
    ''' </summary>
    Dim timer3Limit As Integer = 0
    ''' <summary>
    ''' Counts Timer1 ticks toward the auto-close limit.
    ''' </summary>
    Dim autoCloseTimer As Integer = 0

    Private Sub frmMemberShipInfo_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Load uses the saved width and height, and Timer3 uses the saved X and Y.
        WELSALIXInterface.memberShipInfoX = Me.Left
        WELSALIXInterface.memberShipInfoY = Me.Top
        WELSALIXInterface.memberShipInfoWidth = Me.Width
        WELSALIXInterface.memberShipInfoHeight = Me.Height
        WELSALIXInterface.saveSetting_Adhoc()
    End Sub

    Private Sub frmJobSheetForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        membershipInfo()

        Dim imgjscontent As String
        imgjscontent = SettingLoc & "jobsheet\" & WELSALIXAdmin3x.varMainCustomerFPDesign & ".picture"
        If System.IO.File.Exists(imgjscontent) Then
            imagefilename = WELSALIXAdmin3x.varMainCustomerFPDesign & ".picture"
            picJs.BackgroundImageLayout = ImageLayout.None
            Dim imgjs As System.Drawing.Image
            imgjs = Image.FromFile(imgjscontent)
            picJs.Height = imgjs.Height
            ' The form is the picture plus a fixed margin, so an 800x500 picture gives an 818x540
            ' form.
            Me.Height = imgjs.Height + 40
            picJs.Width = imgjs.Width
            Me.Width = imgjs.Width + 18
            picJs.BackgroundImage = imgjs

        Else
            ' A saved size under 10 counts as unset and falls back to 600.
            If WELSALIXInterface.memberShipInfoHeight < 10 Then
                Me.Height = 600
            Else
                Me.Height = WELSALIXInterface.memberShipInfoHeight
            End If
            If WELSALIXInterface.memberShipInfoWidth < 10 Then
                Me.Width = 600
            Else
                Me.Width = WELSALIXInterface.memberShipInfoWidth
            End If

        End If

        Timer3.Enabled = True
        Timer3.Start()

        ' Auto-close runs only when the limit is positive.
        If WELSALIXAdmin3x.varMainCustomerFPInfoTimer > 0 Then
            Timer1.Enabled = True
            Timer1.Start()
        End If

    End Sub

    Public Sub membershipInfo()
        ' Clearing first stops repeated calls from stacking a second copy of the design's
        ' controls.
        picJs.Controls.Clear()
        Dim jsClass As New clsJobSheet

        jsClass.loadJobSheet(WELSALIXAdmin3x.varMainCustomerFPDesign, picJs)

        Dim csr() As Control
        Dim mbs_end() As Control
        Dim mbs_start() As Control
        Dim credt() As Control
        Dim js_dtp() As Control

        ' Find with False searches only picJs's direct children, and each control that is not
        ' there is skipped.
        js_dtp = picJs.Controls.Find("js_dtp", False)

        If js_dtp.Count > 0 Then
            Dim dtp As DateTimePicker
            dtp = js_dtp(0)
            dtp.Value = Now()

        End If

        csr = picJs.Controls.Find("js_cust", False)
        If csr.Count > 0 Then
            Dim cbc As ComboBox

            cbc = csr(0)
            cbc.SelectedValue = customeruuid

        End If

        credt = picJs.Controls.Find("js_prepaidCredit", False)
        If credt.Count > 0 Then
            Dim csr1 As TextBox
            csr1 = credt(0)
            csr1.Text = contact_dll.getMemberCreditBalance(customeruuid)
        End If

        mbs_start = picJs.Controls.Find("js_membershipStart", False)
        If mbs_start.Count > 0 Then
            Dim csr1 As TextBox
            csr1 = mbs_start(0)
            csr1.Text = contact_dll.getMemberActivateFrom(customeruuid)
        End If

        mbs_end = picJs.Controls.Find("js_membershipEnd", False)
        If mbs_end.Count > 0 Then
            Dim csr1 As TextBox
            csr1 = mbs_end(0)
            csr1.Text = contact_dll.getMemberActivateTo(customeruuid)
        End If

        ' Clearing the id means a later call shows no member unless it is set again.
        customeruuid = ""
    End Sub

    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        ' Only X is compared, so a form at the right X but wrong Y is not moved.
        If Me.Location.X <> WELSALIXInterface.memberShipInfoX And timer3Limit < 3 Then
            Me.Location = New Point(WELSALIXInterface.memberShipInfoX, WELSALIXInterface.memberShipInfoY)
            timer3Limit += 1
        Else
            Timer3.Stop()
        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' With a limit of 5, ticks 1 to 5 count up and the sixth tick closes the form.
        If autoCloseTimer < WELSALIXAdmin3x.varMainCustomerFPInfoTimer Then
            autoCloseTimer += 1
        Else
            autoCloseTimer = 0
            Timer1.Stop()
            Me.Close()
        End If
    End Sub

End Class
