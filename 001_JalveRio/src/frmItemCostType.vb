' Maintains a company's list of item cost types through a grid and two text boxes, reading and
' writing the item_cost_type table. The caption of btnNew serves as the form's mode: "New" unlocks
' the fields, "Save" inserts a row, and "Update" (set by clicking a grid row) rewrites the
' selected row. The selected row's uuid is held in selectedTypeuuid and shared by the update and
' delete paths. Rows are never physically removed: deletion sets offline to '3', and the grid
' loader hides such rows.
Imports System.Data.SqlClient
Public Class frmItemCostType
    ''' <summary>
    ''' Holds the key of the grid row last clicked. An empty string means nothing is selected:
    ''' btnDelete then exits early, and clear() puts it back to empty.
    ''' </summary>
    Dim selectedTypeuuid As String = ""
    Private Sub frmItemType_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost

        populateItemCostType()
        btnNew.Text = "New"
    End Sub

    ''' <summary>
    ''' Drops and re-adds every column and row on each call, so it can run after any write without
    ''' leaving stale rows. The "no" column is just the display position (1, 2, 3…) and is not
    ''' stored. It finishes with clear(), which returns the form to "New" mode.
    ''' </summary>
    Private Sub populateItemCostType()
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Only rows for the current company whose offline flag is not '3' (soft-deleted by
        ' btnDelete) are shown, and rows with a null flag are kept.
        cmd.CommandText = "Select costtypedesc, costtypeuuid,cost_value From item_cost_type where companyid=@companyid and (offline != '3' or offline is null) order by costtypedesc"
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim rdr As SqlDataReader = cmd.ExecuteReader
        dgwItemCostType.Columns.Clear()
        dgwItemCostType.Rows.Clear()
        dgwItemCostType.Columns.Add("no", "No")
        dgwItemCostType.Columns("no").Width = 50
        dgwItemCostType.Columns("no").ReadOnly = True

        dgwItemCostType.Columns.Add("costtypedesc", "Type")
        dgwItemCostType.Columns("costtypedesc").Width = 140
        dgwItemCostType.Columns("costtypedesc").ReadOnly = True

        ' This column is hidden but carries the key that the CellClick handler reads back into
        ' selectedTypeuuid.
        dgwItemCostType.Columns.Add("costtypeuuid", "costtypeuuid")
        dgwItemCostType.Columns("costtypeuuid").Visible = False

        dgwItemCostType.Columns.Add("cost_value", "Cost")
        dgwItemCostType.Columns("cost_value").Width = 60
        dgwItemCostType.Columns("cost_value").ReadOnly = True

        Dim num As Integer = 0
        Dim val As String = ""
        While rdr.Read
            num = num + 1

            Dim typeDesc As String = rdr("costtypedesc").ToString
            Dim typeUUid As String = rdr("costtypeuuid").ToString
            Dim cost_value As String = rdr("cost_value").ToString
            Dim row As String() = New String() {num.ToString, typeDesc, typeUUid, cost_value}
            dgwItemCostType.Rows.Add(row)

        End While
        rdr.Close()
        cmd.Connection.Close()
        clear()

    End Sub

    ''' <summary>
    ''' Branches on the button caption rather than on a separate state field. Both the Save and
    ''' Update branches end by setting the caption to "New" and reloading the grid.
    ''' </summary>
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""

        If btnNew.Text = "Save" Then
            'saving new 
            Dim newUuid As String
            newUuid = Guid.NewGuid().ToString
            ' New rows are written with offline '1'. The update branch writes '2' and delete
            ' writes '3'.
            sql = "insert into item_cost_type(companyid, costtypeuuid, costtypedesc, datecreated, created_by, cost_value, offline) values(@companyid, @costtypeuuid, @costtypedesc, @datecreated, @created_by, @cost_value, '1');"
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd.Parameters.AddWithValue("@costtypeuuid", newUuid)
            cmd.Parameters.AddWithValue("@costtypedesc", txtTypeName.Text)
            ' The creation time is stored as formatted text, for example "2024-01-05 14:30:00"
            ' style.
            cmd.Parameters.AddWithValue("@datecreated", Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@created_by", WELSALIX3x.currentAdminID)
            ' Val reads only the leading numeric part, so "12.5abc" becomes 12.5, and "" or "abc"
            ' becomes 0. A number string is therefore always stored.
            cmd.Parameters.AddWithValue("@cost_value", CStr(Val(txtCost.Text)))
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            MsgBox("New item cost type saved")

            btnNew.Text = "New"
            txtTypeName.ReadOnly = True
            txtTypeName.Text = ""
            txtCost.Text = ""
            txtCost.ReadOnly = True
            populateItemCostType()

        ElseIf btnNew.Text = "Update" Then
            'update selected
            sql = "update item_cost_type set costtypedesc = @costtypedesc, cost_value = @cost_value , offline = '2' where costtypeuuid = @costtypeuuid;"
            cmd.Parameters.AddWithValue("@costtypedesc", txtTypeName.Text)
            cmd.Parameters.AddWithValue("@cost_value", CStr(Val(txtCost.Text)))
            ' The key comes from the last grid click. The WHERE clause filters on the uuid alone,
            ' with no company condition.
            cmd.Parameters.AddWithValue("@costtypeuuid", selectedTypeuuid)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            MsgBox("Item cost type updated")
            btnNew.Text = "New"
            txtTypeName.ReadOnly = True
            txtTypeName.Text = ""
            txtCost.ReadOnly = False
            txtCost.Text = ""
            populateItemCostType()

        ElseIf btnNew.Text = "New" Then
            txtTypeName.ReadOnly = False
            txtTypeName.Text = ""
            txtCost.ReadOnly = False
            txtCost.Text = ""
            btnNew.Text = "Save"


        End If

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Clicks on the header row arrive with RowIndex -1 and are ignored.
    ''' </summary>
    Private Sub dgwItem_Type_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwItemCostType.CellClick
        If e.RowIndex < 0 Then
            Exit Sub
        End If
        selectedTypeuuid = dgwItemCostType.Item("costtypeuuid", e.RowIndex).Value.ToString
        txtTypeName.Text = dgwItemCostType.Item("costtypedesc", e.RowIndex).Value.ToString
        txtCost.Text = dgwItemCostType.Item("cost_value", e.RowIndex).Value.ToString
        btnNew.Text = "Update"
        txtTypeName.ReadOnly = False
        txtCost.ReadOnly = False
        btnDelete.Enabled = True

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        clear()
    End Sub

    Private Sub clear()
        txtTypeName.Text = ""
        txtTypeName.ReadOnly = True
        selectedTypeuuid = ""
        btnNew.Text = "New"
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If selectedTypeuuid = "" Then
            Exit Sub
        End If

        Dim msg As MsgBoxResult = MsgBox("Please confirm if you want to delete the selected cost type.", MsgBoxStyle.YesNo)
        If msg = vbYes Then


            Dim cmd As SqlCommand = getCmd()

            cmd.Connection.Open()

            Dim sql As String = ""

            ' Counts active item_cost rows that still reference this type. The same command object
            ' is reused, so this @costtypeuuid parameter also feeds the soft-delete update below.
            sql = "select count(costtypeuuid) from item_cost where costtypeuuid = @costtypeuuid and (offline <> '3' or offline is null);"
            cmd.Parameters.AddWithValue("@costtypeuuid", selectedTypeuuid)
            cmd.CommandText = sql
            Dim count As Integer = 0
            Try
                count = cmd.ExecuteScalar
            Catch ex As Exception
            End Try

            ' Only a type with no active references is soft-deleted. Setting offline to '3' makes
            ' populateItemCostType leave it out of the grid.
            If count = 0 Then
                sql = "update item_cost_type set offline = '3' where costtypeuuid = @costtypeuuid;"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                cmd.Connection.Close()

                populateItemCostType()
                MsgBox("Item cost type deleted successfully")
                clear()
            Else
                MsgBox("Item cost type transacted cannot be deleted.")
            End If

            cmd.Connection.Close()
        End If

    End Sub
End Class
