' Lets the user pick an inventory location from a grid of buttons. On load it queries the
' company's locations, keeps only those with at least one time slot, and adds one button per
' location styled like btnInvLoc. A click stores the location uuid in pos_cls.selectedLocation and
' the name in attnTypeStr, then closes the form for the caller to read them.
Imports System.Data.SqlClient

Public Class frmOrderKioskLocation

    ''' <summary>
    ''' Generated buttons by index; populateAttnTypeBtn stops at 254, so only indices 0 to 253 are
    ''' filled.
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

        ' The left join yields a NULL slotcount for locations without slots; the subquery counts
        ' only slots whose offline is not '3'.
        cmd.CommandText = "Select il.locuuid, il.locname, ilts.slotcount From inventorylocation il left join (select count(timeslotuuid) as slotcount, locuuid from inventorylocation_timeslot where (offline is null or offline != '3') group by locuuid) ilts on ilts.locuuid = il.locuuid where companyid=@companyid and (offline <> '3' or offline is null) and datepart(year, datedelete) < 2010 " & cond & " order by locname"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", JalveRio.WELSALIX3x.companyid)
        rdr = cmd.ExecuteReader
        attnTypeidx = 0

        While rdr.Read
            If (attnTypeidx = &HFE) Then
                Exit While
            End If
            ' A NULL reads as empty text and Val gives 0, so such locations are skipped while e.g.
            ' a slotcount of 3 gets a button; the index advances only then, keeping indices
            ' contiguous.
            If Val(rdr("slotcount").ToString) > 0 Then
                newAttnTypeButton(rdr("locname").ToString, rdr("locuuid").ToString, attnTypeidx)
                attnTypeidx = (attnTypeidx + 1)
            End If
        End While
        rdr.Close()
        cmd.Connection.Close()
    End Sub

    Private Sub newAttnTypeButton(ByVal text As String, ByVal tag As String, ByVal attnTypeidx As Integer)
        Try
            ' Copies the look of the designer button btnInvLoc; any exception is shown and that
            ' button is left out.
            attnTypeButton(attnTypeidx) = New Button
            With attnTypeButton(attnTypeidx)
                .Width = btnInvLoc.Width
                .Height = btnInvLoc.Height
                .Text = text
                .Tag = tag
                .Font = btnInvLoc.Font
                .BackColor = btnInvLoc.BackColor
                .BringToFront()
                .FlatStyle = FlatStyle.Flat
                .FlatAppearance.BorderColor = btnInvLoc.FlatAppearance.BorderColor
                .FlatAppearance.MouseOverBackColor = btnInvLoc.BackColor
                .FlatAppearance.MouseDownBackColor = Color.FromName("Highlight")
            End With
            AddHandler attnTypeButton(attnTypeidx).Click, AddressOf btnAttnType_idx_Click
            p_attn_type.Controls.Add(attnTypeButton(attnTypeidx))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnAttnType_idx_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Tag and Text hold the locuuid and locname set in newAttnTypeButton.
        Dim attnTypeUUID As String = sender.tag
        Dim attnTypeText As String = sender.text

        pos_cls.selectedLocation = attnTypeUUID

        Me.attnTypeStr = attnTypeText

        Me.Close()
    End Sub

    Private Sub btnAttnType_idx_MouseHover(ByVal sender As Object, ByVal e As EventArgs)
        sender.backcolor = Color.FromName("Highlight")
    End Sub

    Private Sub btnAttnType_idx_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        sender.backcolor = btnInvLoc.BackColor
    End Sub

    Private Sub frmAttendanceTypeSelect_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Centres in the working area: width 1920 and form 800 give x = 560; an odd gap such as
        ' 1121 gives 560.5, which Convert.ToInt32 rounds to the even 560.
        Me.Location = New Point(System.Convert.ToInt32(Math.Floor(My.Computer.Screen.WorkingArea.Width - Me.Width) / 2), System.Convert.ToInt32(Math.Floor(My.Computer.Screen.WorkingArea.Height - Me.Height) / 2))
    End Sub
End Class
