' A form for keeping the current company's remark templates, each a title and a remark text, with
' add, update and delete. Load registers a table named "remarktemplate" in the shared dataset.
' populateRemarkTemplate refills that table from the database and binds the grid to it. Clicking a
' grid row stores that row's uuid and copies its text into the two boxes. The buttons run SQL
' against the stored uuid and then repopulate the grid. The shared selectedRemarkTemplateuuid
' links the click, the buttons and the refocusing after a refresh.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository

Public Class frmRemarkTemplates

    ''' <summary>
    ''' An empty string means no template is selected; in that case Update and Delete do nothing and
    ''' no row is refocused.
    ''' </summary>
    Private selectedRemarkTemplateuuid As String = ""
    ''' <summary>
    ''' Load replaces this with a table named "remarktemplate"; the grid shows this table through
    ''' the shared dataset.
    ''' </summary>
    Private remarkTemplateDT As New DataTable

    Private Sub populateRemarkTemplate()
        Dim strQuery = ""
        Dim sqlDA As SqlClient.SqlDataAdapter

        ' Unbinding and clearing the columns lets the grid regenerate them from the refilled
        ' table, and layoutRemarkTemplate then finds them by name.
        gcRemarkTemplate.DataSource = Nothing
        gvRemarkTemplate.Columns.Clear()

        ' Swaps the table that holds this name in the shared dataset for this form's table, so the
        ' grid binding below shows the rows filled here.
        If Welsalix3xDataSet.Tables.Contains("remarktemplate") Then
            Welsalix3xDataSet.Tables.Remove("remarktemplate")
            Welsalix3xDataSet.Tables.Add(remarkTemplateDT)
        End If

        ' The empty "no" column is a placeholder that CustomDrawCell fills with row numbers. Rows
        ' with offline = '3' are excluded, while rows with a NULL offline are kept.
        strQuery = "select '' As no, remark_template_uuid, remark_template_name, remark_template_desc from remark_template where companyid = @companyid and (offline <> '3' or offline is null);"
        sqlDA = getAdp(strQuery)
        sqlDA.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        ' Clearing before Fill makes a refresh replace the rows rather than append to them.
        remarkTemplateDT.Clear()

        sqlDA.Fill(remarkTemplateDT)


        gcRemarkTemplate.DataSource = Welsalix3xDataSet.Tables("remarktemplate").DefaultView
        gcRemarkTemplate.RefreshDataSource()

        gvRemarkTemplate.RefreshData()
        gvRemarkTemplate.OptionsView.ShowAutoFilterRow = True

        layoutRemarkTemplate()

        ' Scans the visible rows for the stored uuid and focuses the first match. After an insert,
        ' this puts focus on the new row if the insert succeeded.
        If selectedRemarkTemplateuuid <> "" Then
            For i As Integer = 0 To gvRemarkTemplate.RowCount - 1 Step 1
                If Trim(gvRemarkTemplate.GetDataRow(i).Item("remark_template_uuid").ToString) = selectedRemarkTemplateuuid Then
                    gvRemarkTemplate.FocusedRowHandle = i
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Must run after binding, because it looks up columns by field name. The uuid stays in the
    ''' data for selection but is hidden, even from the column chooser; the auto filter matches any
    ''' part of the text.
    ''' </summary>
    Private Sub layoutRemarkTemplate()
        gvRemarkTemplate.Columns("remark_template_uuid").Visible = False
        gvRemarkTemplate.Columns("remark_template_uuid").OptionsColumn.ShowInCustomizationForm = False

        gvRemarkTemplate.Columns("no").Width = 40
        gvRemarkTemplate.Columns("no").Caption = "No."
        gvRemarkTemplate.Columns("no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvRemarkTemplate.Columns("remark_template_name").Width = 100
        gvRemarkTemplate.Columns("remark_template_name").Caption = "Title"
        gvRemarkTemplate.Columns("remark_template_name").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvRemarkTemplate.Columns("remark_template_desc").Width = 100
        gvRemarkTemplate.Columns("remark_template_desc").Caption = "Remark"
        gvRemarkTemplate.Columns("remark_template_desc").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains


    End Sub

    ''' <summary>
    ''' Each insert gets a fresh GUID and offline '1'. A failure only shows a message. The new GUID
    ''' is still stored, so the refresh simply finds no row to focus.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim strQuery As String
        Dim comm As SqlClient.SqlCommand = getCmd()
        comm.Connection.Open()

        strQuery = ""

        Dim newUUID As New Guid
        Dim newGuidStr As String
        newUUID = Guid.NewGuid
        newGuidStr = newUUID.ToString()

        strQuery = "insert into remark_template(companyid, remark_template_uuid, remark_template_name, remark_template_desc, offline) values(@companyid, @uuid, @name, @desc, '1');"

        comm.CommandText = strQuery
        comm.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        comm.Parameters.AddWithValue("@uuid", newGuidStr)
        comm.Parameters.AddWithValue("@name", txtTitle.Text)
        comm.Parameters.AddWithValue("@desc", txtRemark.Text)

        Try
            comm.ExecuteNonQuery()
            MsgBox("Remark template inserted.")
        Catch ex As Exception
            MsgBox("Remark template insert failed.")
        End Try

        comm.Connection.Close()
        selectedRemarkTemplateuuid = newGuidStr
        populateRemarkTemplate()
    End Sub

    ''' <summary>
    ''' Matches on the uuid alone and writes whatever is currently in both text boxes.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If selectedRemarkTemplateuuid <> "" Then
            Dim strQuery As String
            Dim comm As SqlClient.SqlCommand = getCmd()
            comm.Connection.Open()

            strQuery = ""

            strQuery = "update remark_template set remark_template_name = @name, remark_template_desc = @desc where remark_template_uuid = @uuid;"

            comm.CommandText = strQuery
            comm.Parameters.AddWithValue("@name", txtTitle.Text)
            comm.Parameters.AddWithValue("@desc", txtRemark.Text)
            comm.Parameters.AddWithValue("@uuid", selectedRemarkTemplateuuid)

            Try
                comm.ExecuteNonQuery()
                MsgBox("Remark template updated.")
            Catch ex As Exception
                MsgBox("Remark template update failed.")
            End Try

            comm.Connection.Close()
            populateRemarkTemplate()
        End If
    End Sub

    ''' <summary>
    ''' Repopulates before clearing the selection, so if the delete failed, the row is refocused.
    ''' Afterwards the text boxes are emptied and no template is selected.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If selectedRemarkTemplateuuid <> "" Then
            Dim strQuery As String
            Dim comm As SqlClient.SqlCommand = getCmd()
            comm.Connection.Open()

            strQuery = ""

            strQuery = "delete from remark_template where remark_template_uuid = @uuid;"

            comm.CommandText = strQuery
            comm.Parameters.AddWithValue("@uuid", selectedRemarkTemplateuuid)

            Try
                comm.ExecuteNonQuery()
                MsgBox("Remark template deleted.")
            Catch ex As Exception
                MsgBox("Remark template delete failed.")
            End Try

            comm.Connection.Close()
            populateRemarkTemplate()
            selectedRemarkTemplateuuid = ""
            txtRemark.Text = ""
            txtTitle.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Adds the named table only if the dataset has none by that name; otherwise
    ''' populateRemarkTemplate swaps it in.
    ''' </summary>
    Private Sub frmRemarkTemplates_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        remarkTemplateDT = New DataTable("remarktemplate")

        If Not Welsalix3xDataSet.Tables.Contains("remarktemplate") Then
            Welsalix3xDataSet.Tables.Add(remarkTemplateDT)
        End If

        populateRemarkTemplate()
    End Sub

    ''' <summary>
    ''' Uses the first selected row and copies its uuid, title and remark into the state that Update
    ''' and Delete read.
    ''' </summary>
    Private Sub gvRemarkTemplate_Click(sender As Object, e As EventArgs) Handles gvRemarkTemplate.Click
        If gvRemarkTemplate.SelectedRowsCount > 0 Then
            selectedRemarkTemplateuuid = gvRemarkTemplate.GetDataRow(gvRemarkTemplate.GetSelectedRows(0)).Item("remark_template_uuid").ToString
            txtTitle.Text = gvRemarkTemplate.GetDataRow(gvRemarkTemplate.GetSelectedRows(0)).Item("remark_template_name").ToString
            txtRemark.Text = gvRemarkTemplate.GetDataRow(gvRemarkTemplate.GetSelectedRows(0)).Item("remark_template_desc").ToString
        End If
    End Sub

    ''' <summary>
    ''' Shows a 1-based number in "no": row handle 0 displays "1". Negative handles, such as the
    ''' auto filter row, are left alone.
    ''' </summary>
    Private Sub gvServiceStatus_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvRemarkTemplate.CustomDrawCell
        If (e.RowHandle >= 0 AndAlso e.Column.FieldName = "no") Then
            e.DisplayText = (e.RowHandle + 1).ToString
        End If
    End Sub
End Class
