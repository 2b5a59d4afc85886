Imports System.Data.SqlClient

''' <summary>
''' The affiliate commission models (affiliate_model): a name, a description, whether the
''' commission is a percent of the sale or an amount, and the commission of each upline level
''' (affiliate_model_detail, one row a level in order). Items are given a model with frmAffiliateTool.
''' </summary>
Public Class frmAffiliate3x

    Private selectedModeluuid As String = ""

    Private Sub frmAffiliate3x_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        cboCommissionType.Items.Clear()
        cboCommissionType.Items.AddRange(New Object() {"Percent", "Amount"})
        If dgvLevel.Columns.Count = 0 Then dgvLevel.Columns.Add("commission", "Commission")
        dgvLevel.Columns("commission").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        populateModel()
        clearFields()
    End Sub

    Private Sub populateModel()
        Try
            Dim adp As SqlDataAdapter = getAdp("select model_uuid, model_name, description, commission_type from affiliate_model where companyid = @companyid and (offline is null or offline != '3') order by model_name")
            adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            Dim dt As New DataTable
            adp.Fill(dt)
            dgvModel.DataSource = dt
            dgvModel.Columns("model_uuid").Visible = False
            dgvModel.Columns("model_name").HeaderText = "Model"
            dgvModel.Columns("description").HeaderText = "Description"
            dgvModel.Columns("description").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dgvModel.Columns("commission_type").HeaderText = "Commission"
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub clearFields()
        selectedModeluuid = ""
        txtModelName.Text = ""
        txtDescription.Text = ""
        cboCommissionType.SelectedIndex = 0
        dgvLevel.Rows.Clear()
    End Sub

    Private Sub dgvModel_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvModel.CellClick
        If e.RowIndex < 0 Then Exit Sub
        Dim rw As DataGridViewRow = dgvModel.Rows(e.RowIndex)
        selectedModeluuid = rw.Cells("model_uuid").Value.ToString
        txtModelName.Text = rw.Cells("model_name").Value.ToString
        txtDescription.Text = rw.Cells("description").Value.ToString
        cboCommissionType.SelectedItem = rw.Cells("commission_type").Value.ToString
        dgvLevel.Rows.Clear()
        Try
            Dim adp As SqlDataAdapter = getAdp("select commission from affiliate_model_detail where model_uuid = @model_uuid")
            adp.SelectCommand.Parameters.AddWithValue("@model_uuid", selectedModeluuid)
            Dim dt As New DataTable
            adp.Fill(dt)
            For Each r As DataRow In dt.Rows
                dgvLevel.Rows.Add(r("commission").ToString)
            Next
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        clearFields()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        If txtModelName.Text.Trim = "" Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("Please enter the model name", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        dgvLevel.EndEdit()
        Try
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            If selectedModeluuid = "" Then
                selectedModeluuid = Guid.NewGuid.ToString
                cmd.CommandText = "insert into affiliate_model (model_uuid, companyid, model_name, description, commission_type, created_by, created_on, offline) values (@model_uuid, @companyid, @model_name, @description, @commission_type, @by, @on, 1)"
            Else
                cmd.CommandText = "update affiliate_model set model_name = @model_name, description = @description, commission_type = @commission_type, updated_by = @by, updated_on = @on, offline = 2 where model_uuid = @model_uuid"
            End If
            cmd.Parameters.AddWithValue("@model_uuid", selectedModeluuid)
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd.Parameters.AddWithValue("@model_name", txtModelName.Text.Trim)
            cmd.Parameters.AddWithValue("@description", txtDescription.Text)
            cmd.Parameters.AddWithValue("@commission_type", cboCommissionType.Text)
            cmd.Parameters.AddWithValue("@by", WELSALIX3x.currentAdminID & "")
            cmd.Parameters.AddWithValue("@on", Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.ExecuteNonQuery()

            ' The levels are written again in their order.
            cmd.Parameters.Clear()
            cmd.CommandText = "delete from affiliate_model_detail where model_uuid = @model_uuid"
            cmd.Parameters.AddWithValue("@model_uuid", selectedModeluuid)
            cmd.ExecuteNonQuery()
            cmd.CommandText = "insert into affiliate_model_detail (model_uuid, commission) values (@model_uuid, @commission)"
            For Each rw As DataGridViewRow In dgvLevel.Rows
                If rw.IsNewRow OrElse (rw.Cells("commission").Value & "").Trim = "" Then Continue For
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@model_uuid", selectedModeluuid)
                cmd.Parameters.AddWithValue("@commission", Val(rw.Cells("commission").Value & ""))
                cmd.ExecuteNonQuery()
            Next
            cmd.Connection.Close()
            populateModel()
            Dim msg As New frmTopMsgBox
            msg.showMsg("Data saved", 1300)
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        If selectedModeluuid = "" Then Exit Sub
        Dim confirm As New frmTopMsgBox
        confirm.showMsg("Delete this affiliate model?", True, "No", True, "Yes", True, "", False, 1000, False, True)
        If confirm.clicked <> 2 Then Exit Sub
        Try
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update affiliate_model set offline = 3 where model_uuid = @model_uuid"
            cmd.Parameters.AddWithValue("@model_uuid", selectedModeluuid)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            clearFields()
            populateModel()
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
