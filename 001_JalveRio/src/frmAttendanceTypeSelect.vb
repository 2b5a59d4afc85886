' Builds a grid of buttons, one for each attendance_type row of the current company that is
' neither offline state '3' nor hidden, ordered by attn_order and narrowed by the department and
' work-pattern attendance groups of the admin in adminuuid. That means adminuuid must be set
' before the form loads. Clicking a button stores its uuid in attendance3x_cls.attn_type_uuid and
' its caption in attnTypeStr, then closes the form. If a row is flagged as the default and the
' configured default timer is above zero, tmAutoSelect counts down on that row's button and clicks
' it. If no rows are found, a short message is shown and the form closes.
Imports System.Data.SqlClient
Public Class frmAttendanceTypeSelect
    Dim attnTypeButton(255) As Button
    Public attnTypeStr As String = ""
    Private defaultAttnTypeuuid As String = ""
    Private defaultAttnType As String = ""
    ''' <summary>
    ''' Counts down the remaining ticks before the default button is clicked; it starts at the
    ''' configured default timer value.
    ''' </summary>
    Private autoSelectTimer As Integer = WELSALIXAdmin3x.varAttnTypeDefaultTimer
#Region " VARIABLES "

    Public adminuuid As String = ""

#End Region

#Region " FORM "

    Private Sub frmServiceBy_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' Cleared so a caller reading attnTypeStr after the form closes sees an empty string
        ' unless a button was clicked.
        attnTypeStr = ""
        populateAttnTypeBtn()
    End Sub

    Private Sub populateAttnTypeBtn(Optional search As String = "")
        Me.p_attn_type.Controls.Clear()
        Dim i As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim condition As String = ""

        Dim departmentuuid As String = employee3x_cls.getDepartmentUUID(adminuuid)
        If departmentuuid <> "" Then
            ' Types with no department apply to every department, so they stay visible alongside
            ' the admin's own department.
            condition = condition & " and (departmentuuid = @departmentuuid or (departmentuuid = '' or departmentuuid is null)) "
            cmd.Parameters.AddWithValue("@departmentuuid", departmentuuid)
        End If

        Dim attn_group As String = employee3x_cls.getWorkPatternAttnGroup(adminuuid)
        If attn_group <> "" Then
            Dim groupParams As New System.Collections.Generic.List(Of String)
            ' The group list is a comma-separated string, split and bound one parameter per value;
            ' for example "'A', B" binds @attn_group0 = A and @attn_group1 = B.
            For Each groupItem As String In attn_group.Split(","c)
                Dim groupValue As String = groupItem.Trim()
                ' Strips SQL-style quotes and collapses doubled quotes, so 'O''Neil' becomes
                ' O'Neil.
                If groupValue.Length >= 2 AndAlso groupValue.StartsWith("'") AndAlso groupValue.EndsWith("'") Then
                    groupValue = groupValue.Substring(1, groupValue.Length - 2).Replace("''", "'")
                End If
                Dim paramName As String = "@attn_group" & groupParams.Count.ToString
                cmd.Parameters.AddWithValue(paramName, groupValue)
                groupParams.Add(paramName)
            Next
            condition = condition & " and (attn_group in (" & String.Join(", ", groupParams) & ") or (attn_group = '' or attn_group is null)) "
        End If

        cmd.CommandText = "Select attn_type_uuid, attn_type, coalesce(attn_color, '') as attn_color, coalesce(attn_default, 0) as attn_default " &
            "From attendance_type where companyid=@companyid and (offline <> '3' or offline is null) and (attn_hide is null or attn_hide = '0') " & condition & " order by attn_order"
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim rd As SqlDataReader = cmd.ExecuteReader
        i = 0
        While rd.Read
            ' Stops after 254 rows, at indices 0 to 253, which stays inside the 256-slot button
            ' array.
            If i = 254 Then Exit While
            newAttnTypeButton(rd("attn_type").ToString, rd("attn_type_uuid").ToString, i, rd("attn_color").ToString)
            ' If several rows are flagged as the default, the last one read wins.
            If rd("attn_default").ToString = "1" Then
                defaultAttnTypeuuid = rd("attn_type_uuid").ToString
                defaultAttnType = rd("attn_type").ToString
            End If
            i = i + 1
        End While
        rd.Close()
        cmd.Connection.Close()

        If i = 0 Then
            Dim frm As New frmTopMsgBox
            frm.Label1.Visible = True
            frm.Timer_autooff.Interval = 1500
            frm.Timer_autooff.Enabled = True
            frm.Label1.Text = "No attendance type found."
            frm.ShowDialog()
            Me.Close()
        End If

        ' Only starts the countdown when a default row exists; without one, the tick handler would
        ' find no button named after the uuid.
        If defaultAttnTypeuuid <> "" And WELSALIXAdmin3x.varAttnTypeDefaultTimer > 0 Then
            tmAutoSelect.Enabled = True
            tmAutoSelect.Start()
        End If
    End Sub

    Private Sub newAttnTypeButton(text As String, tag As String, attnTypeidx As Integer, backColor As String)
        Try
            attnTypeButton(attnTypeidx) = New Button
            With attnTypeButton(attnTypeidx)
                ' The button's Name is the type uuid so tmAutoSelect_Tick can locate it with
                ' Controls.Find; Tag holds the same uuid for the click handler.
                .Name = tag
                .Width = WELSALIXAdmin3x.varAttendanceBtnWidth
                .Height = WELSALIXAdmin3x.varAttendanceBtnHeight
                .Text = text
                .Tag = tag
                .Font = New System.Drawing.Font("Microsoft Sans Serif", WELSALIXAdmin3x.varAttendanceBtnFontSize, Drawing.FontStyle.Regular)
                If backColor = "" Then
                    .BackColor = btnAttendanceType.BackColor
                Else
                    .BackColor = Drawing.Color.FromName(backColor)
                End If
                .BringToFront()
                .FlatStyle = Windows.Forms.FlatStyle.Flat
                .FlatAppearance.BorderColor = btnAttendanceType.FlatAppearance.BorderColor
                If backColor = "" Then
                    .FlatAppearance.MouseOverBackColor = btnAttendanceType.BackColor
                Else
                    .FlatAppearance.MouseOverBackColor = Drawing.Color.FromName(backColor)
                End If
                .FlatAppearance.MouseDownBackColor = Drawing.Color.FromName("Highlight")
                ' All generated buttons share this handler, which tells them apart by Tag.
                AddHandler attnTypeButton(attnTypeidx).Click, AddressOf btnAttnType_idx_Click
            End With
            p_attn_type.Controls.Add(attnTypeButton(attnTypeidx))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnAttnType_idx_Click(sender As Object, e As EventArgs)
        Dim attnTypeUuid As String = sender.tag
        Dim attnTypeText As String = sender.text
        ' The countdown rewrites the default button's text with a "(n)" suffix, so the stored name
        ' is used instead of the button text.
        If attnTypeUuid = defaultAttnTypeuuid Then
            attnTypeText = defaultAttnType
        End If
        attendance3x_cls.attn_type_uuid = attnTypeUuid
        attnTypeStr = attnTypeText
        Me.Close()
    End Sub

    Private Sub btnAttnType_idx_MouseHover(sender As Object, e As EventArgs)
        sender.backcolor = Drawing.Color.FromName("Highlight")
    End Sub

    Private Sub btnAttnType_idx_MouseLeave(sender As Object, e As EventArgs)
        sender.backcolor = btnAttendanceType.BackColor
    End Sub

    Private Sub frmAttendanceTypeSelect_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Centres the form in the screen working area; for example, (1920 - 800) / 2 places an
        ' 800-pixel-wide form at x = 560.
        Me.Location = New System.Drawing.Point(Math.Floor(My.Computer.Screen.WorkingArea.Width - Me.Width) / 2, Math.Floor(My.Computer.Screen.WorkingArea.Height - Me.Height) / 2)
    End Sub

    Private Sub tmAutoSelect_Tick(sender As Object, e As EventArgs) Handles tmAutoSelect.Tick
        ' With a timer of 3, the ticks show (3), (2) and (1), and the fourth tick resets the count
        ' and clicks the default button.
        If autoSelectTimer = 0 Then
            autoSelectTimer = WELSALIXAdmin3x.varAttnTypeDefaultTimer
            CType(Me.Controls.Find(defaultAttnTypeuuid, True)(0), Button).Text = defaultAttnType & vbNewLine & "(" & autoSelectTimer.ToString & ")"
            tmAutoSelect.Stop()
            CType(Me.Controls.Find(defaultAttnTypeuuid, True)(0), Button).PerformClick()
        Else
            CType(Me.Controls.Find(defaultAttnTypeuuid, True)(0), Button).Text = defaultAttnType & vbNewLine & "(" & autoSelectTimer.ToString & ")"
            autoSelectTimer = autoSelectTimer - 1
        End If
    End Sub
#End Region

End Class
