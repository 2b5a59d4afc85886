' Lets the user pick a receipt header from the current company's pos_header rows, each shown as a
' button in p_admin. Loading fills the panel with every header, and searching refills it with
' names containing the search text. Clicking a button stores the header's name and uuid in
' lblHeader's Text and Tag, which hold the current selection. Confirm either saves that uuid on
' the pos row given by posuuid or, when posuuid is empty, selects it in frmPOS25x's receipt header
' combo, then closes the form.
Imports System.Data.SqlClient


Public Class frmPosHeader
    Dim adminButton(255) As Button
    ''' <summary>
    ''' When empty, Confirm sets frmPOS25x's combo instead of updating the database.
    ''' </summary>
    Public posuuid As String = ""

    Private Sub frmServiceBy_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        populateAdminBtn()
        lblHeader.Text = "Receipt Header"
        ' An empty Tag means no header is chosen yet.
        lblHeader.Tag = ""
    End Sub

    Private Sub populateAdminBtn(Optional search As String = "")
        ' Old buttons are removed before refilling, and array slots are reused from index 0.
        p_admin.Controls.Clear()

        Dim adminidx As Integer

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim m_ReadTeam As SqlDataReader
        Dim temp_txt As String = ""
        If search <> "" Then
            ' The search text is sent as a parameter, with the wildcards joined around it in SQL.
            temp_txt = " and ph.pos_header_name like '%' + @search + '%' "
            cmd.Parameters.AddWithValue("@search", search)
        End If
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        ' Rows with offline = '3' are hidden, and rows with a null offline are kept.
        cmd.CommandText = "Select ph.pos_headeruuid, ph.pos_header_name From pos_header ph where ph.companyid=@companyid and (offline != '3' or offline is null) " & temp_txt & " order by ph.pos_header_name"
        m_ReadTeam = cmd.ExecuteReader()
        adminidx = 0
        While m_ReadTeam.Read
            ' Stops after 254 buttons (indexes 0 to 253).
            If adminidx = 254 Then
                Exit While
            Else
                newAdminButton(m_ReadTeam.Item("pos_header_name").ToString, m_ReadTeam.Item("pos_headeruuid").ToString, adminidx)
                adminidx += 1
            End If
        End While
        m_ReadTeam.Close()
        cmd.Connection.Close()
    End Sub

    Private Sub newAdminButton(text As String, tag As String, adminidx As Integer)
        Try
            adminButton(adminidx) = New Button()
            With adminButton(adminidx)
                .BackColor = Color.Transparent
                ' The designer's btnAdmin acts as a template for size and font.
                .Width = btnAdmin.Width
                .Height = btnAdmin.Height
                .Text = text
                .Tag = tag
                .Font = btnAdmin.Font
                .BringToFront()
            End With
            AddHandler adminButton(adminidx).Click, AddressOf btnAdmin_idx_Click
            p_admin.Controls.Add(adminButton(adminidx))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnAdmin_idx_Click(sender As Object, e As EventArgs)
        lblHeader.Text = sender.Text
        lblHeader.Tag = sender.Tag
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' Empty search text leaves the list as it is rather than showing all headers again.
        If txtSearch.Text <> "" Then
            populateAdminBtn(txtSearch.Text)
        End If
    End Sub

    Private Sub btnConfirm_Click(sender As Object, e As EventArgs) Handles btnConfirm.Click
        If posuuid <> "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim sql As String = ""
            sql = "update pos set pos_headeruuid = @headeruuid where posuuid = @posuuid;"
            ' With no header chosen, this writes an empty string as the uuid.
            cmd.Parameters.AddWithValue("@headeruuid", If(lblHeader.Tag, ""))
            cmd.Parameters.AddWithValue("@posuuid", posuuid)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        Else
            If lblHeader.Tag = "" Then
                MsgBox("Please select a header")
                Exit Sub
            End If
            Try
                ' If this assignment throws, the message is shown and the form stays open.
                frmPOS25x.cboReceiptHeader.SelectedValue = lblHeader.Tag
            Catch ex As Exception
                MsgBox("Please select a header")
                Exit Sub
            End Try
        End If
        Me.Close()
    End Sub

    Private Sub frmPosHeader_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Centres the form in the working area, e.g. (1920 - 500) / 2 = 710 for x.
        Me.Location = New Point(Math.Floor(My.Computer.Screen.WorkingArea.Width - Me.Width) / 2, Math.Floor(My.Computer.Screen.WorkingArea.Height - Me.Height) / 2)
    End Sub
End Class
