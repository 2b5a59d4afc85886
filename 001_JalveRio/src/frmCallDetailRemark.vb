' Lets the user keep the list of custom call remarks stored in crm_call_hist_remark. On load, a
' named DataTable is registered in the shared dataset, and populateCustomRemark refills it and
' rebinds the grid. The caption of btnNew works as the form's mode: "New" unlocks the text box and
' switches to "Save", which inserts a row; selecting a grid row switches to "Update", which
' rewrites that row through selectedRemarkuuid. Deleting only sets offline to '3', and the load
' query skips such rows.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Public Class frmCallDetailRemark
    ''' <summary>
    ''' Set from the first selected grid row, read by the Update branch and reset to empty by clear.
    ''' </summary>
    Dim selectedRemarkuuid As String = ""
    ''' <summary>
    ''' This instance is the one placed in the dataset under "customremark" and bound to the grid,
    ''' so refills through it show up in the grid.
    ''' </summary>
    Dim customRemarkDT As New DataTable
    ''' <summary>
    ''' Puts the form back into the idle "New" mode without touching the grid selection.
    ''' </summary>
    Private Sub clear()
        txtCustomRemark.Text = ""
        txtCustomRemark.ReadOnly = True
        selectedRemarkuuid = ""
        btnNew.Text = "New"
    End Sub
    Private Sub frmContactGroup_Load(sender As Object, e As EventArgs) Handles Me.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        customRemarkDT = New DataTable("customremark")

        ' DataTableCollection.Add throws on a duplicate table name, so a table left over from an
        ' earlier opening of the form blocks the add here.
        If Not Welsalix3xDataSet.Tables.Contains("customremark") Then
            Welsalix3xDataSet.Tables.Add(customRemarkDT)
        End If

        populateCustomRemark()

        btnNew.Text = "New"
    End Sub


    Private Sub populateCustomRemark()
        ' Detaching the source and clearing columns lets the grid rebuild its columns from the
        ' query fields, which layoutCustomRemark looks up by name.
        gcCustomRemark.DataSource = Nothing
        gvCustomRemark.Columns.Clear()
        ' Replaces any table of this name with this form's instance, so the lookup by name below
        ' returns the table that Fill writes into.
        If Welsalix3xDataSet.Tables.Contains("customremark") Then
            Welsalix3xDataSet.Tables.Remove("customremark")
            Welsalix3xDataSet.Tables.Add(customRemarkDT)
        End If

        Dim SQL As String = ""

        SQL = "select call_remark_uuid, custom_remark from crm_call_hist_remark where (offline is null or offline != '3');"

        Dim groupadp = getAdp(SQL)

        ' Fill appends rows when the table has no primary key, so the table is cleared first to
        ' avoid duplicates on each reload.
        customRemarkDT.Clear()
        groupadp.Fill(customRemarkDT)

        gcCustomRemark.DataSource = Welsalix3xDataSet.Tables("customremark").DefaultView
        gcCustomRemark.RefreshDataSource()
        gvCustomRemark.RefreshData()

        gvCustomRemark.OptionsView.ShowAutoFilterRow = True


        layoutCustomRemark()
    End Sub


    Private Sub layoutCustomRemark()
        ' These column names must match the fields selected in populateCustomRemark, or the
        ' lookups fail.
        gvCustomRemark.Columns("call_remark_uuid").Visible = False
        gvCustomRemark.Columns("call_remark_uuid").OptionsColumn.ShowInCustomizationForm = False
        gvCustomRemark.Columns("custom_remark").Width = 100
        gvCustomRemark.Columns("custom_remark").Caption = "Custom Remark"
        gvCustomRemark.Columns("custom_remark").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvCustomRemark.Columns("custom_remark").Summary.Clear()
        ' The Count summary makes the footer cell draw, and gvContactGroup_CustomDrawFooterCell
        ' then replaces its text.
        gvCustomRemark.Columns("custom_remark").Summary.Add(DevExpress.Data.SummaryItemType.Count, "no", "{0:n}")
    End Sub


    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        Dim SQL As String = ""
        ' Only this branch checks for blank text; the Update branch saves whatever is in the box.
        If btnNew.Text = "Save" Then
            If Trim(txtCustomRemark.Text) <> "" Then
                Dim tmp_guid As Guid
                tmp_guid = Guid.NewGuid()
                Dim call_remark_uuid As String
                call_remark_uuid = tmp_guid.ToString
                SQL = "insert into crm_call_hist_remark(companyid, call_remark_uuid, custom_remark, offline) values(@companyid, @call_remark_uuid, @custom_remark, '1');"

                cmd.CommandText = SQL
                ' The If operator passes an empty string when companyid is Nothing.
                cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                cmd.Parameters.AddWithValue("@call_remark_uuid", call_remark_uuid)
                cmd.Parameters.AddWithValue("@custom_remark", txtCustomRemark.Text)

                cmd.ExecuteNonQuery()
                MsgBox("New custom remark saved")
                btnNew.Text = "New"
                txtCustomRemark.ReadOnly = True
                txtCustomRemark.Text = ""
                populateCustomRemark()
            Else
                MsgBox("Please enter custom remark")
            End If
        ElseIf btnNew.Text = "Update" Then
            ' The row is matched on the uuid captured by the selection handler.
            SQL = "update crm_call_hist_remark set custom_remark = @custom_remark, offline = '2' where call_remark_uuid = @call_remark_uuid;"
            cmd.CommandText = SQL
            cmd.Parameters.AddWithValue("@custom_remark", txtCustomRemark.Text)
            cmd.Parameters.AddWithValue("@call_remark_uuid", selectedRemarkuuid)
            cmd.ExecuteNonQuery()
            MsgBox("Custom remark updated")
            btnNew.Text = "New"
            txtCustomRemark.ReadOnly = True
            txtCustomRemark.Text = ""
            populateCustomRemark()
        ElseIf btnNew.Text = "New" Then
            txtCustomRemark.ReadOnly = False
            txtCustomRemark.Text = ""
            btnNew.Text = "Save"
        End If
        cmd.Connection.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        clear()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If gvCustomRemark.SelectedRowsCount > 0 Then
            Dim frmMsg As New frmTopMsgBox
            frmMsg.Label1.Text = "Confirm deleting custom remark(s) selected?"
            frmMsg.Label1.Visible = True
            frmMsg.Button1.Visible = True
            frmMsg.Button1.Text = "No"
            frmMsg.Button2.Visible = True
            frmMsg.Button2.Text = "Yes"
            frmMsg.Button2.Select()
            frmMsg.ShowDialog()

            ' The value 2 comes from Button2, which is captioned "Yes" above.
            If frmMsg.clicked = 2 Then
                Dim cmd As SqlClient.SqlCommand
                cmd = getCmd()
                cmd.Connection.Open()
                For i As Integer = 0 To gvCustomRemark.SelectedRowsCount - 1
                    Dim call_remark_uuid As String
                    call_remark_uuid = gvCustomRemark.GetDataRow(gvCustomRemark.GetSelectedRows(i))("call_remark_uuid")
                    ' Rows are marked rather than removed, and the reload then hides them because
                    ' its filter excludes offline '3'.
                    cmd.CommandText = "update crm_call_hist_remark set offline = '3' where call_remark_uuid= @call_remark_uuid;"
                    ' The same command is reused for each selected row, so the previous
                    ' @call_remark_uuid must be dropped before it is added again.
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@call_remark_uuid", call_remark_uuid)
                    cmd.ExecuteNonQuery()
                Next
                clear()
                populateCustomRemark()
                cmd.Connection.Close()
            End If
        End If
    End Sub

    Private Sub gvContactGroup_CustomDrawFooterCell(sender As Object, e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles gvCustomRemark.CustomDrawFooterCell
        If e.Column.FieldName = "custom_remark" Then
            Dim count As Integer = gvCustomRemark.SelectedRowsCount
            ' Shows the selection against the rows in the view after filtering, e.g. 2 selected
            ' out of 10 shown gives "2 of 10".
            e.Info.DisplayText = count.ToString + " of " & gvCustomRemark.RowCount
        End If
    End Sub

    Private Sub gvContactGroup_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles gvCustomRemark.SelectionChanged
        If gvCustomRemark.SelectedRowsCount > 0 Then
            ' Only the first selected row is loaded into the editor, even when several are
            ' selected.
            selectedRemarkuuid = gvCustomRemark.GetDataRow(gvCustomRemark.GetSelectedRows(0))("call_remark_uuid").ToString
            txtCustomRemark.Text = gvCustomRemark.GetDataRow(gvCustomRemark.GetSelectedRows(0))("custom_remark").ToString
            btnNew.Text = "Update"
            txtCustomRemark.ReadOnly = False
        End If
        ' Forces the footer to redraw so its count follows the new selection.
        gvCustomRemark.UpdateSummary()
    End Sub


End Class
