' Lists, adds, renames and soft-deletes the current company's contact-history collector records,
' shown in a DevExpress grid. Load clears the selection and registers the form's DataTable in the
' shared dataset, then populateServiceCollector fills that table from SQL, binds the grid, lays
' out the columns and refocuses the remembered row. A grid click stores the chosen row's uuid and
' name, which the update and delete buttons then act on, and each write reloads the grid. A row
' counts as deleted when offline is '3', and renaming sets it to '2'.
Imports DevExpress.XtraGrid.Views.Base
Imports System.Data.SqlClient
Public Class frmServiceHistCollector
    ''' <summary>
    ''' Set to True only while populateServiceCollector runs.
    ''' </summary>
    Private populatingServiceCollector As Boolean = False
    ''' <summary>
    ''' Uuid of the row picked in the grid; empty means nothing is picked, and then update and
    ''' delete do nothing.
    ''' </summary>
    Private selectedServiceCollectoruuid As String = ""
    ''' <summary>
    ''' The dataset holds this same instance, so filling it also fills the table the grid binds to.
    ''' </summary>
    Private serviceHistCollectorDT As New DataTable

    Private Sub frmServiceStatus_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        clear()

        serviceHistCollectorDT = New DataTable("servicehistcollector")
        ' When a table with this name is already registered, the new instance is not added here;
        ' populateServiceCollector swaps it in.
        If Not Welsalix3xDataSet.Tables.Contains("servicehistcollector") Then
            Welsalix3xDataSet.Tables.Add(serviceHistCollectorDT)
        End If

        populateServiceCollector()
    End Sub
    Private Sub populateServiceCollector()
        populatingServiceCollector = True
        gcServiceHistCollector.DataSource = Nothing
        gvServiceHistCollector.Columns.Clear()
        ' Replaces whatever table holds this name with this form's instance, because the grid
        ' binds through the dataset lookup below and not to the field directly.
        If Welsalix3xDataSet.Tables.Contains("servicehistcollector") Then
            Welsalix3xDataSet.Tables.Remove("servicehistcollector")
            Welsalix3xDataSet.Tables.Add(serviceHistCollectorDT)
        End If
        Dim selcmd As String = ""
        ' The blank "no" column gives the grid a slot for row numbers, which CustomDrawCell fills
        ' in; rows with offline '3' are left out.
        selcmd = "select '' As no, contacthistory_collectoruuid, contacthistory_collector_name from contacthistory_collector where companyid = @companyid and (offline != '3' or offline is null);"
        Dim adp As SqlDataAdapter = modGlobals.getAdp(selcmd)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        ' Clearing first stops repeated reloads from appending duplicate rows.
        serviceHistCollectorDT.Clear()
        adp.Fill(serviceHistCollectorDT)

        gcServiceHistCollector.DataSource = Welsalix3xDataSet.Tables("servicehistcollector").DefaultView
        gcServiceHistCollector.RefreshDataSource()
        gvServiceHistCollector.RefreshData()
        gvServiceHistCollector.OptionsView.ShowAutoFilterRow = True

        ' Must run after binding, because the columns it looks up by name exist only once the grid
        ' has generated them from the data source.
        layoutServiceCollector()

        If selectedServiceCollectoruuid <> "" Then
            ' Walks visible rows in order; if the stored uuid matches the third row, handle 2 gets
            ' focus and the search stops.
            For r As Integer = 0 To gvServiceHistCollector.RowCount - 1
                If Trim(gvServiceHistCollector.GetDataRow(r)("contacthistory_collectoruuid").ToString) = selectedServiceCollectoruuid Then
                    gvServiceHistCollector.FocusedRowHandle = r
                    Exit For
                End If
            Next
        End If

        populatingServiceCollector = False
    End Sub

    Private Sub layoutServiceCollector()
        gvServiceHistCollector.Columns("contacthistory_collectoruuid").Visible = False
        gvServiceHistCollector.Columns("contacthistory_collectoruuid").OptionsColumn.ShowInCustomizationForm = False
        gvServiceHistCollector.Columns("no").Width = 40
        gvServiceHistCollector.Columns("no").Caption = "No."
        gvServiceHistCollector.Columns("no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Like
        gvServiceHistCollector.Columns("contacthistory_collector_name").Width = 200
        gvServiceHistCollector.Columns("contacthistory_collector_name").Caption = "Service Task Client"
        gvServiceHistCollector.Columns("contacthistory_collector_name").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Like
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If modGlobals.expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim chc As New clsContactHist
        ' The returned string becomes the selection used to refocus the grid after reload.
        Dim id As String = chc.saveContactHistoryCollector(Me.txtStatusTaskCollector.Text)
        If id = "" Then
            MsgBox("Service task collector inserted")
        Else
            MsgBox("Service task collector insert failed")
        End If

        selectedServiceCollectoruuid = id
        populateServiceCollector()

    End Sub

    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        If selectedServiceCollectoruuid <> "" Then
            If modGlobals.expired = True Then
                MsgBox("Your online account may be expired")
                Exit Sub
            End If
            ' One command and connection serve this statement; the connection is closed after the
            ' reload message either way.
            Dim cmd As SqlCommand = modGlobals.getCmd()
            cmd.Connection.Open()
            Dim selcmd As String = ""
            selcmd = "update contacthistory_collector set contacthistory_collector_name = @name, offline = '2' where contacthistory_collectoruuid = @uuid;"
            cmd.CommandText = selcmd
            cmd.Parameters.AddWithValue("@name", Me.txtStatusTaskCollector.Text)
            cmd.Parameters.AddWithValue("@uuid", selectedServiceCollectoruuid)
            Try
                cmd.ExecuteNonQuery()
                MsgBox("Service task collector updated")
            Catch ex As Exception
                MsgBox("Service task collector update failed")
            End Try
            cmd.Connection.Close()
            populateServiceCollector()
        End If
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If selectedServiceCollectoruuid <> "" Then
            If modGlobals.expired = True Then
                MsgBox("Your online account may be expired")
                Exit Sub
            End If
            Dim cmd As SqlCommand = modGlobals.getCmd()
            cmd.Connection.Open()
            Dim selcmd As String = ""
            ' Holds the number of live contacthistory rows that still reference this collector.
            Dim c As Integer = 0

            selcmd = "select count(collectoruuid) from contacthistory where collectoruuid = @uuid and (offline != '3' or offline is null);"
            cmd.CommandText = selcmd
            cmd.Parameters.AddWithValue("@uuid", selectedServiceCollectoruuid)
            ' A count of 0 allows the soft delete; any higher count blocks it.
            c = cmd.ExecuteScalar
            If c > 0 Then
                MsgBox("Service status is in use and cannot be deleted")
            Else
                ' Reuses the @uuid parameter already added for the count query.
                selcmd = "update contacthistory_collector set offline = '3' where contacthistory_collectoruuid = @uuid;"
                cmd.CommandText = selcmd
                Try
                    cmd.ExecuteNonQuery()
                    MsgBox("Service task collector deleted")
                    ' Reloads only after the update succeeds, then empties the name box.
                    populateServiceCollector()
                    Me.txtStatusTaskCollector.Text = ""
                Catch ex As Exception
                    MsgBox("Service task collector delete failed")
                End Try
            End If
            cmd.Connection.Close()

        End If
    End Sub

    ''' <summary>
    ''' Resets the selection and the name box, so update and delete stay idle until a row is
    ''' clicked.
    ''' </summary>
    Private Sub clear()
        selectedServiceCollectoruuid = ""
        Me.txtStatusTaskCollector.Text = ""
    End Sub

    Private Sub gvServiceHistCollector_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gvServiceHistCollector.Click
        ' Reads the first selected row; with no selection the stored uuid and name stay as they
        ' were.
        If gvServiceHistCollector.SelectedRowsCount > 0 Then
            selectedServiceCollectoruuid = gvServiceHistCollector.GetDataRow(gvServiceHistCollector.GetSelectedRows()(0))("contacthistory_collectoruuid").ToString
            Me.txtStatusTaskCollector.Text = gvServiceHistCollector.GetDataRow(gvServiceHistCollector.GetSelectedRows()(0))("contacthistory_collector_name").ToString
        End If
    End Sub

    Private Sub gvServiceHistCollector_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvServiceHistCollector.CustomDrawCell
        ' Negative handles are special rows such as the auto-filter row, so they get no number;
        ' handle 0 shows "1".
        If e.RowHandle >= 0 Then
            If e.Column.FieldName = "no" Then e.DisplayText = (e.RowHandle + 1).ToString()
        End If
    End Sub
End Class
