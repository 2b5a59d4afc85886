Imports System.Data.SqlClient

''' <summary>
''' Gives many items an affiliate model at once: the ticked items get the chosen model (empty
''' clears it) in inventoryitem.affiliate_model.
''' </summary>
Public Class frmAffiliateTool

    Private Sub frmAffiliateTool_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Try
            Dim adp As SqlDataAdapter = getAdp("select model_uuid, model_name from affiliate_model where companyid = @companyid and (offline is null or offline != '3') order by model_name")
            adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            Dim dtModel As New DataTable
            adp.Fill(dtModel)
            Dim blank As DataRow = dtModel.NewRow
            blank("model_uuid") = ""
            blank("model_name") = ""
            dtModel.Rows.InsertAt(blank, 0)
            cboModel.DataSource = dtModel
            cboModel.ValueMember = "model_uuid"
            cboModel.DisplayMember = "model_name"
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
        populateItem()
    End Sub

    Private Sub populateItem()
        Try
            dgvItem.Columns.Clear()
            dgvItem.Rows.Clear()
            Dim chk As New DataGridViewCheckBoxColumn
            chk.Name = "sel"
            chk.HeaderText = ""
            chk.Width = 30
            dgvItem.Columns.Add(chk)
            dgvItem.Columns.Add("itemuuid", "itemuuid")
            dgvItem.Columns.Add("itemcode", "Item Code")
            dgvItem.Columns.Add("itemdesc", "Description")
            dgvItem.Columns.Add("model_name", "Affiliate Model")
            dgvItem.Columns("itemuuid").Visible = False
            dgvItem.Columns("itemdesc").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            For i As Integer = 1 To dgvItem.Columns.Count - 1
                dgvItem.Columns(i).ReadOnly = True
            Next
            Dim adp As SqlDataAdapter = getAdp("select i.itemuuid, i.itemcode, i.itemdesc, COALESCE(m.model_name, '') as model_name from inventoryitem i left join affiliate_model m on m.model_uuid = i.affiliate_model " &
                "where (i.datedelete is null or DATEPART(year, i.datedelete) < 2010) and (i.itemcode like @search or i.itemdesc like @search) order by i.itemcode")
            adp.SelectCommand.Parameters.AddWithValue("@search", "%" & txtSearch.Text.Trim & "%")
            Dim dt As New DataTable
            adp.Fill(dt)
            For Each r As DataRow In dt.Rows
                dgvItem.Rows.Add(False, r("itemuuid").ToString, r("itemcode").ToString, r("itemdesc").ToString, r("model_name").ToString)
            Next
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
        populateItem()
    End Sub

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnApply.Click
        dgvItem.EndEdit()
        Dim count As Integer = 0
        Try
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update inventoryitem set affiliate_model = @model, dateupdate = @now, offline = 2 where itemuuid = @itemuuid"
            For Each rw As DataGridViewRow In dgvItem.Rows
                If Not CBool(rw.Cells("sel").Value) Then Continue For
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@model", If(cboModel.SelectedValue, "").ToString)
                cmd.Parameters.AddWithValue("@now", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                cmd.Parameters.AddWithValue("@itemuuid", rw.Cells("itemuuid").Value.ToString)
                cmd.ExecuteNonQuery()
                count += 1
            Next
            cmd.Connection.Close()
            Dim msg As New frmTopMsgBox
            msg.showMsg(count & " item(s) updated", 1300)
            populateItem()
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
