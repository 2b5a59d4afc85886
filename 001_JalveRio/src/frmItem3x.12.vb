' Runs an item form's ingredients tab, which holds two grids: the company's ingredient list
' (gcIngre) and the ingredient rows linked to the current item (gcIngreDtl). Entering the tab
' loads both grids, then removes from the list every ingredient the item already uses. Include
' copies the selected list rows into the item's table. Exclude reloads the focused ingredient from
' the database into the list and deletes its row from the item's grid, which runs RowDeleting and
' the database delete. Save writes the whole item table back, scoped to company and item. Include,
' exclude and save all read the DataTables the populate methods put in DataSource, so the tab must
' be entered first.
Imports System.Data.SqlClient

Imports ixlavel
Imports ixlavel.tsql_mysql

Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Data


Partial Public Class frmItem3x
    Inherits System.Windows.Forms.Form

    'ingredients list
    Private Sub populateIngre()
        ' Fills the list grid with the company's ingredients whose offline flag is not '3', then
        ' sets up read-only display, with a unit lookup on the unit column and a memo editor on
        ' the remark column.
        Dim dt As New DataTable
        Dim sql As String = "SELECT ingreuuid, ingrename, [usage], unituuid, unitname, remark FROM ingre where (offline <> '3' or offline is null) and companyid=@companyid;"

        Dim sql_dl As String

        ' The query goes through t_my_select before reaching the adapter, and the parameter is
        ' added to the command that results.
        sql = t_my_select(sql)
        Dim adp As SqlDataAdapter = getAdp(sql)
        ' A Nothing companyid is sent as an empty string rather than left unset.
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dt)

        dt.TableName = "ingre"
        gcIngre.DataSource = dt
        gcIngre.RefreshDataSource()
        gvIngre.RefreshData()

        gcIngre.UseEmbeddedNavigator = False

        With gvIngre
            ' The list is not edited in place; rows enter and leave it only through includeIngre,
            ' excludeIngre and btnExcludeIngre_Click.
            .OptionsBehavior.Editable = False

            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True

            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Ingredients List"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False

        End With

        '------------
        'with lookup
        '------------

        sql_dl = "select unituuid, unitname from unit where (offline <> '3' or offline is null)"
        ' The unit lookup is loaded without a company filter, so every non-offline unit can be
        ' chosen.
        Dim adp_dl As SqlDataAdapter = getAdp(sql_dl)
        Dim dt_dl As New DataTable
        adp_dl.Fill(dt_dl)

        Dim rilue_unit As New RepositoryItemLookUpEdit
        rilue_unit.DataSource = dt_dl
        rilue_unit.DisplayMember = "unitname"
        rilue_unit.ValueMember = "unituuid"
        rilue_unit.NullText = ""

        ' PopulateColumns makes one drop-down column per field; the loop below hides all of them
        ' except unitname.
        rilue_unit.PopulateColumns()

        Dim lkCol As LookUpColumnInfo

        For Each lkCol In rilue_unit.Columns
            lkCol.Visible = False

            Select Case lkCol.FieldName
                Case "unitname"
                    lkCol.Visible = True
                    lkCol.Caption = "Unit"
            End Select

        Next

        Dim ri_memo As New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
        ri_memo.AutoHeight = True

        Dim column As GridColumn
        ' Every column is hidden and kept out of the customization form, and only the four fields
        ' named below are shown again.
        For Each column In gvIngre.Columns
            column.Visible = False
            column.OptionsColumn.ShowInCustomizationForm = False


            Select Case column.FieldName
                Case "ingrename"
                    column.Visible = True
                    column.Caption = "Ingredient Name"

                Case "usage"
                    column.Visible = True
                    column.Caption = "Usage"

                Case "unituuid"
                    column.Visible = True
                    column.Caption = "Unit"

                    ' The cell keeps unituuid as its value but displays the matching unitname from
                    ' the lookup table.
                    gcIngre.RepositoryItems.Add(rilue_unit)
                    column.ColumnEdit = rilue_unit

                Case "remark"
                    column.Visible = True
                    column.Caption = "Remark"

                    gcIngre.RepositoryItems.Add(ri_memo)
                    column.ColumnEdit = ri_memo

            End Select

        Next

    End Sub

    'ingredients detail
    Private Sub populateIngreDtl()
        ' Loads this item's non-offline ingredient rows for the company into an editable grid,
        ' with lookups for both the ingredient and the unit.
        Dim sql As String = "SELECT ingredtluuid, itemuuid, ingreuuid, [usage], unituuid, unitname, remark " _
            & "FROM ingredtl where itemuuid=@itemuuid " _
            & "and (offline <> '3' or offline is null) " _
            & "and companyid=@companyid;"

        Dim sql_dl As String

        Dim dt As New DataTable

        sql = t_my_select(sql)
        Dim adp As SqlDataAdapter = getAdp(sql)
        ' A Nothing itemuuid becomes an empty string, so the query then returns rows whose
        ' itemuuid is empty.
        adp.SelectCommand.Parameters.AddWithValue("@itemuuid", If(item.itemuuid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dt)

        dt.TableName = "ingredtl"
        gcIngreDtl.DataSource = dt
        gcIngreDtl.RefreshDataSource()
        gvIngreDtl.RefreshData()

        gcIngreDtl.UseEmbeddedNavigator = False

        With gvIngreDtl
            .OptionsBehavior.Editable = True

            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True

            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Ingredients Of This Item"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False

            ' Removing the handler before adding it keeps to one subscription however often the
            ' tab is entered, so each row deletion runs a single database delete.
            RemoveHandler gvIngreDtl.RowDeleting, AddressOf RowDeleting
            AddHandler gvIngreDtl.RowDeleting, AddressOf RowDeleting
        End With

        '------------
        'with lookup
        '------------
        sql_dl = "select unituuid, unitname from unit where (offline <> '3' or offline is null)"
        Dim adp_dl As SqlDataAdapter = getAdp(sql_dl)
        Dim dt_dl As New DataTable
        adp_dl.Fill(dt_dl)

        Dim rilue_unit As New RepositoryItemLookUpEdit
        rilue_unit.DataSource = dt_dl
        rilue_unit.DisplayMember = "unitname"
        rilue_unit.ValueMember = "unituuid"
        rilue_unit.NullText = ""

        rilue_unit.PopulateColumns()

        Dim lkCol As LookUpColumnInfo

        For Each lkCol In rilue_unit.Columns
            lkCol.Visible = False

            Select Case lkCol.FieldName
                Case "unitname"
                    lkCol.Visible = True
                    lkCol.Caption = "Unit"
            End Select
        Next

        'ingre
        sql_dl = "SELECT ingreuuid, ingrename from ingre where (offline <> '3' or offline is null)"
        ' The ingredient lookup has no company filter, so it can show names for any non-offline
        ' ingredient.
        Dim adp_ingre As SqlDataAdapter = getAdp(sql_dl)
        Dim dt_ingre As New DataTable
        adp_ingre.Fill(dt_ingre)

        Dim rilue_ingre As New RepositoryItemLookUpEdit
        rilue_ingre.DataSource = dt_ingre
        rilue_ingre.DisplayMember = "ingrename"
        rilue_ingre.ValueMember = "ingreuuid"
        rilue_ingre.NullText = ""

        rilue_ingre.PopulateColumns()

        Dim lkCol_ingre As LookUpColumnInfo

        For Each lkCol_ingre In rilue_ingre.Columns
            lkCol_ingre.Visible = False

            Select Case lkCol_ingre.FieldName
                Case "ingrename"
                    lkCol_ingre.Visible = True
                    lkCol_ingre.Caption = "Ingredient"
            End Select
        Next

        Dim ri_memo As New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
        ri_memo.AutoHeight = True

        Dim column As GridColumn
        For Each column In gvIngreDtl.Columns
            column.Visible = False
            column.OptionsColumn.ShowInCustomizationForm = False

            Select Case column.FieldName
                Case "ingreuuid"
                    column.Visible = True
                    column.Caption = "Ingredient Name"

                    gcIngre.RepositoryItems.Add(rilue_ingre)
                    column.ColumnEdit = rilue_ingre

                Case "usage"
                    column.Visible = True
                    column.Caption = "Usage"

                Case "unituuid"
                    column.Visible = True
                    column.Caption = "Unit"

                    gcIngre.RepositoryItems.Add(rilue_unit)
                    column.ColumnEdit = rilue_unit

                Case "remark"
                    column.Visible = True
                    column.Caption = "Remark"

                    gcIngre.RepositoryItems.Add(ri_memo)
                    column.ColumnEdit = ri_memo

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Runs before the grid removes a detail row and deletes that row from the database at once,
    ''' using the statement GenerateSQL.BuildDeleteSQL builds from the row and its ingredtluuid key.
    ''' </summary>
    Public Sub RowDeleting(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletingEventArgs)
        Dim drv As DataRowView = CType(e.Row, DataRowView)
        Dim strsql As String = GenerateSQL.BuildDeleteSQL(drv.Row, "ingredtluuid", -1)

        Dim cmd As SqlClient.SqlCommand = getCmd()
        ' An empty statement means there is nothing to delete, so the database is not touched.
        If strsql <> "" Then
            cmd.CommandText = strsql
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub


    ''' <summary>
    ''' excludeIngre needs both DataSources, so it has to run after both populate calls.
    ''' </summary>
    Private Sub tIngredients_Enter(sender As Object, e As EventArgs) Handles tIngredients.Enter
        populateIngre()
        populateIngreDtl()

        excludeIngre()

        ' Save and New Item stay disabled while this tab is active; tIngredients_Leave turns them
        ' back on.
        tsBtnSave.Enabled = False
        tsBtnNewItem.Enabled = False
    End Sub

    Private Sub btnIncludeIngre_Click(sender As Object, e As EventArgs) Handles btnIncludeIngre.Click
        includeIngre()
    End Sub

    ''' <summary>
    ''' Adds one item-ingredient row for each selected list row, copying ingreuuid, usage and
    ''' unituuid. The other columns are left at the table defaults until the row is saved.
    ''' </summary>
    Private Sub includeIngre()
        Dim selected_dt_tbl As DataTable

        selected_dt_tbl = gcIngre.DataSource

        Dim rowindex As Integer

        Dim dRow_ingre As DataRow

        Dim dt_tbl_dtl As DataTable
        Dim dRow_dtl As DataRow

        ' Every selected row is read before excludeIngre removes anything, so the row handles stay
        ' valid for the whole loop.
        For Each rowindex In gvIngre.GetSelectedRows()
            dRow_ingre = gvIngre.GetDataRow(rowindex)


            'insert to table detail with similar column
            dt_tbl_dtl = gcIngreDtl.DataSource
            dRow_dtl = dt_tbl_dtl.NewRow

            dRow_dtl.Item("ingreuuid") = dRow_ingre.Item("ingreuuid")
            dRow_dtl.Item("usage") = dRow_ingre.Item("usage")
            dRow_dtl.Item("unituuid") = dRow_ingre.Item("unituuid")

            dt_tbl_dtl.Rows.Add(dRow_dtl)

        Next

        ' Takes the ingredients just added out of the list, so they cannot be included twice.
        excludeIngre()
    End Sub

    ''' <summary>
    ''' For each live item row, scans the list and removes the first list row with the same
    ''' ingreuuid. Example: item row A and list [B, A, C]; at x=0 B does not match, at x=1 A matches
    ''' and is removed, which leaves [B, C].
    ''' </summary>
    Private Sub excludeIngre()
        Dim dt_tbl_dtl As DataTable = gcIngreDtl.DataSource

        Dim dRow_dtl As DataRow

        For Each dRow_dtl In dt_tbl_dtl.Rows
            ' Rows marked Deleted are skipped, because reading their fields raises an error.
            If dRow_dtl.RowState <> DataRowState.Deleted Then

                Dim selected_dt_tbl As DataTable
                selected_dt_tbl = gcIngre.DataSource

                Dim dRow_ingre As DataRow

                Dim x As Integer
                x = 0
                Do Until x > selected_dt_tbl.Rows.Count - 1
                    dRow_ingre = selected_dt_tbl.Rows(x)

                    ' A DBNull on either side ends the scan for this item row, so any list rows
                    ' after that point are not checked.
                    If IsDBNull(dRow_dtl.Item("ingreuuid")) Or IsDBNull(dRow_ingre.Item("ingreuuid")) Then
                        Exit Do
                    End If
                    If dRow_dtl.Item("ingreuuid") = dRow_ingre.Item("ingreuuid") Then
                        ' The loop exits straight after RemoveAt, so the index shift caused by the
                        ' removal never affects the scan.
                        selected_dt_tbl.Rows.RemoveAt(x)
                        Exit Do
                    End If

                    x = x + 1
                Loop

            End If
        Next

    End Sub

    ''' <summary>
    ''' Puts the focused item ingredient back in the list and then removes it from the item.
    ''' </summary>
    Private Sub btnExcludeIngre_Click(sender As Object, e As EventArgs) Handles btnExcludeIngre.Click
        Dim selected_row As DataRow = gvIngreDtl.GetFocusedDataRow()

        If selected_row Is Nothing Then
            Exit Sub
        End If

        Dim which_ingreuuid As String = CStr(selected_row.Item("ingreuuid"))

        Dim sql_dl As String
        ' Reads the ingredient by its uuid, with no company filter, and appends each matching row
        ' to the list table.
        sql_dl = "SELECT ingreuuid, ingrename, usage, unituuid, unitname, remark FROM ingre where ingreuuid=@ingreuuid and (offline!=3 or offline is null)"

        Dim cmdDL As SqlClient.SqlCommand = getCmd()
        Dim reader As SqlDataReader
        cmdDL.CommandText = sql_dl
        cmdDL.Parameters.AddWithValue("@ingreuuid", If(which_ingreuuid, ""))
        cmdDL.Connection.Open()
        reader = cmdDL.ExecuteReader()
        While reader.Read
            Dim gc_dt_tbl As DataTable
            gc_dt_tbl = gcIngre.DataSource

            Dim dr As DataRow = gc_dt_tbl.NewRow
            dr.Item("ingreuuid") = reader("ingreuuid")
            dr.Item("ingrename") = reader("ingrename")
            dr.Item("usage") = reader("usage")
            dr.Item("unituuid") = reader("unituuid")
            dr.Item("unitname") = reader("unitname")
            dr.Item("remark") = reader("remark")

            gc_dt_tbl.Rows.Add(dr)
        End While
        reader.Close()
        cmdDL.Connection.Close()

        ' DeleteRow raises RowDeleting, which deletes this ingredtl row from the database straight
        ' away, without waiting for Save.
        gvIngreDtl.DeleteRow(gvIngreDtl.FocusedRowHandle)

    End Sub


    Private Sub tIngredients_Leave(sender As Object, e As EventArgs) Handles tIngredients.Leave
        tsBtnSave.Enabled = True
        tsBtnNewItem.Enabled = True
    End Sub

    ''' <summary>
    ''' Writes the item's DataTable to ingredtl through GenerateSQL.syncDatatable_database, keyed on
    ''' ingredtluuid and scoped by a filter on companyid and the current itemuuid.
    ''' </summary>
    Private Sub syncIngredientsDtl()
        Dim cmd As SqlClient.SqlCommand = getCmd()

        Dim filter As New Dictionary(Of String, String)
        filter.Add("companyid", WELSALIX3x.companyid)
        filter.Add("itemuuid", item.itemuuid)

        GenerateSQL.syncDatatable_database(gcIngreDtl.DataSource, "ingredtl", cmd, filter, "ingredtluuid", True)
    End Sub

    Private Sub btnSaveIngre_Click(sender As Object, e As EventArgs) Handles btnSaveIngre.Click
        ' The saved message is shown only after the sync call returns.
        syncIngredientsDtl()

        MsgBox("Data saved.")
    End Sub

    ''' <summary>
    ''' When automatic accounting is checked, the sales, purchase and cost-of-goods GL lookups are
    ''' disabled; when it is unchecked, all three are enabled again.
    ''' </summary>
    Private Sub chkAutoAcc_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoAcc.CheckedChanged
        If chkAutoAcc.Checked Then
            leSalesGL.Enabled = False
            lePurchaseGL.Enabled = False
            leCogGL.Enabled = False
        Else
            leSalesGL.Enabled = True
            lePurchaseGL.Enabled = True
            leCogGL.Enabled = True
        End If

    End Sub

End Class
