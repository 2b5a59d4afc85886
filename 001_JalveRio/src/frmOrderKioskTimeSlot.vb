' Lets the user pick a time slot from a grid of buttons, one per company row of
' inventorylocation_timeslot, limited to the location in pos_cls.selectedLocation when
' varOrderKioskLocation is set. The filter is built once at load, so in that mode the location
' must be chosen before this form opens. A click stores the timeslotuuid in
' pos_cls.selectedTimeSlot and the description in attnTypeStr, then closes the form.
Imports System.Data.SqlClient

Public Class frmOrderKioskTimeSlot

    ''' <summary>
    ''' Generated buttons by index; filling stops at 254, so only indices 0 to 253 are used.
    ''' </summary>
    Dim attnTypeButton(255) As Button
    Public attnTypeStr As String = ""

    Private Sub frmServiceBy_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' Reset on every load so closing without a click leaves it empty.
        attnTypeStr = ""
        populateAttnTypeBtn()

    End Sub

    Private Sub populateAttnTypeBtn(Optional search As String = "")
        Dim cmd As SqlCommand
        Dim rdr As SqlDataReader
        Dim attnTypeidx As Integer
        p_attn_type.Controls.Clear()
        cmd = getCmd()
        cmd.Connection.Open()

        Dim cond As String = ""

        ' Cleared before @locuuid is added; clearing after it would drop that parameter.
        cmd.Parameters.Clear()
        If WELSALIXAdmin3x.varOrderKioskLocation Then
            cond = " and locuuid = @locuuid "
            ' Appending "" passes an empty string instead of Nothing when no location has been
            ' chosen.
            cmd.Parameters.AddWithValue("@locuuid", pos_cls.selectedLocation & "")
        End If
        cmd.CommandText = "Select timeslot_desc, timeslotuuid From inventorylocation_timeslot where companyid=@companyid and (offline <> '3' or offline is null) " & cond & " order by timeslot_desc"
        cmd.Parameters.AddWithValue("@companyid", JalveRio.WELSALIX3x.companyid)
        rdr = cmd.ExecuteReader
        attnTypeidx = 0

        While rdr.Read
            ' &HFE is 254; every row gets a button here, so at most the first 254 rows in
            ' timeslot_desc order appear.
            If (attnTypeidx = &HFE) Then
                Exit While
            End If

            newAttnTypeButton(rdr("timeslot_desc").ToString, rdr("timeslotuuid").ToString, attnTypeidx)
            attnTypeidx = (attnTypeidx + 1)
        End While
        rdr.Close()
        cmd.Connection.Close()
    End Sub

    Private Sub newAttnTypeButton(ByVal text As String, ByVal tag As String, ByVal attnTypeidx As Integer)
        Try
            ' Copies the look of the designer button btnTimeSlot; any exception is shown and that
            ' button is left out.
            attnTypeButton(attnTypeidx) = New Button
            With attnTypeButton(attnTypeidx)
                .Width = btnTimeSlot.Width
                .Height = btnTimeSlot.Height
                .Text = text
                .Tag = tag
                .Font = btnTimeSlot.Font
                .BackColor = btnTimeSlot.BackColor
                .BringToFront()
                .FlatStyle = FlatStyle.Flat
                .FlatAppearance.BorderColor = btnTimeSlot.FlatAppearance.BorderColor
                .FlatAppearance.MouseOverBackColor = btnTimeSlot.BackColor
                .FlatAppearance.MouseDownBackColor = Color.FromName("Highlight")
            End With
            AddHandler attnTypeButton(attnTypeidx).Click, AddressOf btnAttnType_idx_Click
            p_attn_type.Controls.Add(attnTypeButton(attnTypeidx))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnAttnType_idx_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Tag and Text hold the timeslotuuid and timeslot_desc set in newAttnTypeButton.
        Dim attnTypeUUID As String = sender.tag
        Dim attnTypeText As String = sender.text

        pos_cls.selectedTimeSlot = attnTypeUUID

        Me.attnTypeStr = attnTypeText

        Me.Close()
    End Sub

    Private Sub btnAttnType_idx_MouseHover(ByVal sender As Object, ByVal e As EventArgs)
        sender.backcolor = Color.FromName("Highlight")
    End Sub

    Private Sub btnAttnType_idx_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        sender.backcolor = btnTimeSlot.BackColor
    End Sub

    Private Sub frmAttendanceTypeSelect_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Centres in the working area: height 1080 and form 600 give y = 240; an odd gap such as
        ' 481 gives 240.5, rounded to the even 240.
        Me.Location = New Point(System.Convert.ToInt32(Math.Floor(My.Computer.Screen.WorkingArea.Width - Me.Width) / 2), System.Convert.ToInt32(Math.Floor(My.Computer.Screen.WorkingArea.Height - Me.Height) / 2))
    End Sub
End Class
