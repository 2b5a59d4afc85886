Imports System.Data.SqlClient

''' <summary>
''' The LED sign programs (led_program): text with its action, speed, colour, stay and font, kept
''' as the hex tokens of clsLED's tables. Running programs are sent by the runner; Send to LED
''' writes the chosen program to the sign now.
''' </summary>
Public Class frmLED

    Private selectedLeduuid As String = ""
    Private led As New clsLED

    Private Sub frmLED_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        bindCombo(cboAction, led.ledAction)
        bindCombo(cboSpeed, led.ledSpeed)
        bindCombo(cboColour, led.ledColour)
        bindCombo(cboStay, led.ledStay)
        bindCombo(cboSize, led.ledFontSize)
        populateProgram()
        clearFields()
    End Sub

    Private Sub bindCombo(ByVal cbo As ComboBox, ByVal dt As DataTable)
        cbo.DataSource = dt
        cbo.DisplayMember = "desc"
        cbo.ValueMember = "hex"
    End Sub

    Private Sub populateProgram()
        Try
            Dim dt As New DataTable
            getAdp("select leduuid, led_title, led_com, led_id, led_text, led_action, led_speed, led_colour, led_stay, led_size, led_program_running from led_program where (offline is null or offline != '3') order by led_com, led_id").Fill(dt)
            dgvProgram.DataSource = dt
            For Each col As DataGridViewColumn In dgvProgram.Columns
                col.Visible = (col.Name = "led_title" Or col.Name = "led_com" Or col.Name = "led_id" Or col.Name = "led_text" Or col.Name = "led_program_running")
            Next
            dgvProgram.Columns("led_title").HeaderText = "Title"
            dgvProgram.Columns("led_com").HeaderText = "Port"
            dgvProgram.Columns("led_id").HeaderText = "ID"
            dgvProgram.Columns("led_text").HeaderText = "Text"
            dgvProgram.Columns("led_text").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dgvProgram.Columns("led_program_running").HeaderText = "Running"
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub clearFields()
        selectedLeduuid = ""
        txtTitle.Text = ""
        txtCom.Text = WELSALIXAdmin3x.varCommPort
        nuId.Value = 1
        txtText.Text = ""
        chkRunning.Checked = True
    End Sub

    Private Sub dgvProgram_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvProgram.CellClick
        If e.RowIndex < 0 Then Exit Sub
        Dim rw As DataGridViewRow = dgvProgram.Rows(e.RowIndex)
        selectedLeduuid = rw.Cells("leduuid").Value.ToString
        txtTitle.Text = rw.Cells("led_title").Value.ToString
        txtCom.Text = rw.Cells("led_com").Value.ToString
        nuId.Value = Math.Max(1, Val(rw.Cells("led_id").Value.ToString))
        txtText.Text = rw.Cells("led_text").Value.ToString
        cboAction.SelectedValue = rw.Cells("led_action").Value.ToString
        cboSpeed.SelectedValue = rw.Cells("led_speed").Value.ToString
        cboColour.SelectedValue = rw.Cells("led_colour").Value.ToString
        cboStay.SelectedValue = rw.Cells("led_stay").Value.ToString
        cboSize.SelectedValue = rw.Cells("led_size").Value.ToString
        chkRunning.Checked = (rw.Cells("led_program_running").Value.ToString = "1")
    End Sub

    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        clearFields()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Try
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            If selectedLeduuid = "" Then
                selectedLeduuid = Guid.NewGuid.ToString
                cmd.CommandText = "insert into led_program (leduuid, led_title, led_com, led_id, led_text, led_action, led_speed, led_colour, led_stay, led_size, led_program_running, offline) values (@leduuid, @led_title, @led_com, @led_id, @led_text, @led_action, @led_speed, @led_colour, @led_stay, @led_size, @led_program_running, 1)"
            Else
                cmd.CommandText = "update led_program set led_title = @led_title, led_com = @led_com, led_id = @led_id, led_text = @led_text, led_action = @led_action, led_speed = @led_speed, led_colour = @led_colour, led_stay = @led_stay, led_size = @led_size, led_program_running = @led_program_running, offline = 2 where leduuid = @leduuid"
            End If
            cmd.Parameters.AddWithValue("@leduuid", selectedLeduuid)
            cmd.Parameters.AddWithValue("@led_title", txtTitle.Text)
            cmd.Parameters.AddWithValue("@led_com", txtCom.Text)
            cmd.Parameters.AddWithValue("@led_id", CInt(nuId.Value))
            cmd.Parameters.AddWithValue("@led_text", txtText.Text)
            cmd.Parameters.AddWithValue("@led_action", If(cboAction.SelectedValue, "").ToString)
            cmd.Parameters.AddWithValue("@led_speed", If(cboSpeed.SelectedValue, "").ToString)
            cmd.Parameters.AddWithValue("@led_colour", If(cboColour.SelectedValue, "").ToString)
            cmd.Parameters.AddWithValue("@led_stay", If(cboStay.SelectedValue, "").ToString)
            cmd.Parameters.AddWithValue("@led_size", If(cboSize.SelectedValue, "").ToString)
            cmd.Parameters.AddWithValue("@led_program_running", If(chkRunning.Checked, "1", "0"))
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            populateProgram()
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        If selectedLeduuid = "" Then Exit Sub
        Try
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update led_program set offline = 3 where leduuid = @leduuid"
            cmd.Parameters.AddWithValue("@leduuid", selectedLeduuid)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            clearFields()
            populateProgram()
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnSend_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSend.Click
        Dim ledComm As Boolean = False
        Try
            If led.openPort(txtCom.Text, ledComm) Then
                Dim frame() As Byte = led.convertForLEDDisplay(CInt(nuId.Value).ToString, If(cboColour.SelectedValue, "").ToString, If(cboSize.SelectedValue, "").ToString, If(cboStay.SelectedValue, "").ToString, If(cboAction.SelectedValue, "").ToString, If(cboSpeed.SelectedValue, "").ToString, txtText.Text)
                frmPOS25x.serialPortDisplay.Write(frame, 0, frame.GetLength(0))
                frmPOS25x.serialPortDisplay.Close()
            End If
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
