''' <summary>
''' Keeps the current company's list of service task clients, stored in contacthistory_client, and
''' lets the user add, rename and soft-delete entries. The grid is bound to a DataTable registered
''' in Bmo3xDataSet under the name "servicehist". populateServiceTaskClient refills that table after
''' every change and refocuses the row whose uuid is held in selectedServiceTaskClientuuid. Clicking
''' a row copies its uuid and name into that field and the text box, which the update and delete
''' handlers then act on.
''' </summary>
Public Class frmServiceHistClient
    Private populatingServiceTaskClient As Boolean = False
    ''' <summary>
    ''' An empty string means no row is chosen, and while it stays empty the update and delete
    ''' handlers do nothing.
    ''' </summary>
    Private selectedServiceTaskClientuuid As String = ""
    Private serviceHistClientDT As New DataTable

    Private Sub frmServiceStatus_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' A new table replaces the field's initial one, but it is only registered if the data set
        ' has no "servicehist" table yet. Otherwise populateServiceTaskClient swaps the registered
        ' table for this one.
        serviceHistClientDT = New DataTable("servicehist")
        If Not Bmo3xDataSet.Tables.Contains("servicehist") Then
            Bmo3xDataSet.Tables.Add(serviceHistClientDT)
        End If

        clear()
        populateServiceTaskClient()
    End Sub
    Private Sub populateServiceTaskClient()
        populatingServiceTaskClient = True

        gcServiceHistClient.DataSource = Nothing
        gvServiceHistClient.Columns.Clear()

        ' Removing and re-adding makes the registered "servicehist" table this form's own
        ' instance, so the DefaultView bound below shows the rows filled here.
        If Bmo3xDataSet.Tables.Contains("servicehist") Then
            Bmo3xDataSet.Tables.Remove("servicehist")
            Bmo3xDataSet.Tables.Add(serviceHistClientDT)
        End If

        Dim sSQL As String = ""

        ' The empty "no" column has no data of its own and exists only to hold the row number
        ' drawn in CustomDrawCell. Rows whose offline is '3' are soft-deleted, and NULL is tested
        ' separately because != never matches NULL.
        sSQL = "select '' as no, contacthistory_clientuuid, contacthistory_client_name from contacthistory_client where companyid = @companyid and (offline != '3' or offline is null);"

        Dim da As SqlClient.SqlDataAdapter = getAdp(sSQL)
        da.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        ' Fill appends rows, so the table is emptied first to avoid duplicates on every refresh.
        serviceHistClientDT.Clear()
        da.Fill(serviceHistClientDT)

        gcServiceHistClient.DataSource = Bmo3xDataSet.Tables("servicehist").DefaultView
        gcServiceHistClient.RefreshDataSource()
        gvServiceHistClient.RefreshData()
        gvServiceHistClient.OptionsView.ShowAutoFilterRow = True
        layoutServiceTaskClient()
        ' Refocuses the last chosen client by scanning rows in view order and comparing trimmed
        ' uuids. If nothing matches, focus stays wherever the grid put it.
        If selectedServiceTaskClientuuid <> "" Then
            For i = 0 To gvServiceHistClient.RowCount - 1
                If Trim(gvServiceHistClient.GetDataRow(i).Item("contacthistory_clientuuid").ToString) = selectedServiceTaskClientuuid Then
                    gvServiceHistClient.FocusedRowHandle = i
                    Exit For
                End If
            Next
        End If

        populatingServiceTaskClient = False
    End Sub
    Private Sub layoutServiceTaskClient()
        ' These lookups by name depend on the column aliases in the select, so renaming a column
        ' there needs the same change here.
        gvServiceHistClient.Columns("contacthistory_clientuuid").Visible = False
        gvServiceHistClient.Columns("contacthistory_clientuuid").OptionsColumn.ShowInCustomizationForm = False

        gvServiceHistClient.Columns("no").Width = 40
        gvServiceHistClient.Columns("no").Caption = "No."
        gvServiceHistClient.Columns("no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceHistClient.Columns("contacthistory_client_name").Width = 200
        gvServiceHistClient.Columns("contacthistory_client_name").Caption = "Service Task Client"
        gvServiceHistClient.Columns("contacthistory_client_name").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If expired Then
            MsgBox("Your online account may be expired")

            Exit Sub
        End If

        Dim strReturn As String

        Dim conTypHist As New clsContactHist

        ' An empty return is treated as failure. The return value also becomes the selection, so
        ' the refreshed grid focuses the newly added row.
        strReturn = conTypHist.saveContactHistoryClient(txtStatusTaskClient.Text)

        If strReturn = "" Then
            MsgBox("Service task client insert failed")
        Else
            MsgBox("Service task client inserted")
        End If

        selectedServiceTaskClientuuid = strReturn

        populateServiceTaskClient()
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If selectedServiceTaskClientuuid <> "" Then
            If expired Then
                MsgBox("Your online account may be expired")

                Exit Sub
            End If

            Dim cmd As SqlClient.SqlCommand = getCmd()

            cmd.Connection.Open()

            Dim sSQL As String = ""

            ' The uuid is unchanged, so the refresh below refocuses the same row with its new
            ' name.
            sSQL = "update contacthistory_client set contacthistory_client_name = @name, offline = '2' where contacthistory_clientuuid = @uuid;"

            cmd.CommandText = sSQL
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@name", txtStatusTaskClient.Text)
            cmd.Parameters.AddWithValue("@uuid", selectedServiceTaskClientuuid)
            Try
                cmd.ExecuteNonQuery()
                MsgBox("Service task client updated")
            Catch ex As Exception
                MsgBox("Service task client update failed")
            End Try
            cmd.Connection.Close()

            populateServiceTaskClient()
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If selectedServiceTaskClientuuid <> "" Then
            If expired Then
                MsgBox("Your online account may be expired")

                Exit Sub
            End If

            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()

            Dim sSQL As String = ""
            ' A client still referenced by any non-deleted contacthistory row is refused. For
            ' example, two such rows give a count of 2 and block the delete.
            sSQL = "select count(clientuuid) from contacthistory where clientuuid = @uuid and (offline != '3' or offline is null);"
            cmd.CommandText = sSQL
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@uuid", selectedServiceTaskClientuuid)
            Dim iReturn As Integer = CInt(cmd.ExecuteScalar)

            If iReturn > 0 Then
                MsgBox("Service task client is in use and cannot be deleted")
            Else
                ' Soft delete: the row stays in the table but disappears from the list, because
                ' the populate query excludes offline '3'.
                sSQL = "update contacthistory_client set offline = '3' where contacthistory_clientuuid = @uuid;"

                cmd.CommandText = sSQL
                Try
                    cmd.ExecuteNonQuery()
                    MsgBox("Service task client deleted")
                    populateServiceTaskClient()
                    txtStatusTaskClient.Text = ""
                Catch ex As Exception
                    MsgBox("Service task client delete failed")
                End Try
            End If

            cmd.Connection.Close()
        End If
    End Sub

    Private Sub clear()

        ' Emptying the uuid makes update and delete inert until a grid row is clicked.
        selectedServiceTaskClientuuid = ""
        txtStatusTaskClient.Text = ""
    End Sub

    Private Sub gvServiceHistClient_Click(sender As Object, e As EventArgs) Handles gvServiceHistClient.Click
        If gvServiceHistClient.SelectedRowsCount > 0 Then
            ' GetSelectedRows(0) gives the first selected row handle, which GetDataRow maps to its
            ' DataRow in the bound table.
            selectedServiceTaskClientuuid = gvServiceHistClient.GetDataRow(gvServiceHistClient.GetSelectedRows(0)).Item("contacthistory_clientuuid").ToString
            txtStatusTaskClient.Text = gvServiceHistClient.GetDataRow(gvServiceHistClient.GetSelectedRows(0)).Item("contacthistory_client_name").ToString
        End If
    End Sub

    Private Sub gvServiceHistClient_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvServiceHistClient.CustomDrawCell
        ' Negative handles, such as the auto-filter row, are skipped so they get no number.
        If e.RowHandle >= 0 Then
            If e.Column.FieldName = "no" Then
                ' Data row handles start at 0, so handle 0 shows "1". Numbers follow the current
                ' view order and change after sorting or filtering.
                e.DisplayText = (e.RowHandle + 1).ToString()
            End If
        End If
    End Sub
End Class
