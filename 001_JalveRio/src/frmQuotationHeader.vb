' Maintains the quotation header list for the current company: a grid shows the headers and a text
' box edits one header's name. Clicking a grid row copies its id into selectedQuotationHeaderuuid
' and its name into the text box, and the save, update and delete handlers act on that id. Each
' handler writes to the quotationheader table and then calls populateQuotationHeader, which
' reloads the grid and refocuses the row whose id is held. Delete sets offline to '3' instead of
' removing the row, and the list query leaves out such rows.
Imports System.Data.SqlClient

Public Class frmQuotationHeader
    ''' <summary>
    ''' True only while populateQuotationHeader is rebuilding the grid.
    ''' </summary>
    Dim populatingQuotationHeader As Boolean = False
    ''' <summary>
    ''' Id of the header that update and delete act on; an empty string means no header is selected.
    ''' </summary>
    Dim selectedQuotationHeaderuuid As String = ""
    Dim quotationHeaderDT As New DataTable
    Private Sub frmQuotationHeader_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        quotationHeaderDT = New DataTable("quotationheader")
        ' Adds this form's table to the shared dataset only when no table with that name is there
        ' yet.
        If Not Welsalix3xDataSet.Tables.Contains("quotationheader") Then
            Welsalix3xDataSet.Tables.Add(quotationHeaderDT)
        End If

        Call clear()
        Call populateQuotationHeader()
    End Sub

    Private Sub populateQuotationHeader()
        populatingQuotationHeader = True
        gcQuotationHeader.DataSource = Nothing
        gvQuotationHeader.Columns.Clear()

        ' Swaps any table with that name for this form's quotationHeaderDT, so the grid below
        ' binds to the table that Fill loads.
        If Welsalix3xDataSet.Tables.Contains("quotationheader") Then
            Welsalix3xDataSet.Tables.Remove("quotationheader")
            Welsalix3xDataSet.Tables.Add(quotationHeaderDT)
        End If
        Dim sqlstr As String = ""


        ' The empty "no" column is a placeholder whose shown text comes from
        ' gvItemType_CustomDrawCell; rows with offline '3' are soft-deleted and hidden.
        sqlstr = "select '' as no, headeruuid, headername from quotationheader where companyid = '" & WELSALIX3x.companyid & "' and (offline != '3' or offline is null);"
        Dim myAdapter As SqlDataAdapter = getAdp(sqlstr)
        ' Clearing first stops a reload from appending duplicate rows to those already loaded.
        quotationHeaderDT.Clear()
        myAdapter.Fill(quotationHeaderDT)

        gcQuotationHeader.DataSource = Welsalix3xDataSet.Tables("quotationheader").DefaultView
        gcQuotationHeader.RefreshDataSource()
        gvQuotationHeader.RefreshData()
        gvQuotationHeader.OptionsView.ShowAutoFilterRow = True


        ' Runs after binding, since the columns it styles exist only once the grid has its data
        ' source.
        Call layoutQuotationHeader()

        ' Finds the held id among the loaded rows and focuses it; if the header is no longer
        ' listed, focus is left where the grid put it.
        If selectedQuotationHeaderuuid <> "" Then
            For x As Integer = 0 To gvQuotationHeader.RowCount - 1
                If Trim(gvQuotationHeader.GetDataRow(x).Item("headeruuid").ToString) = selectedQuotationHeaderuuid Then
                    gvQuotationHeader.FocusedRowHandle = x
                    Exit For
                End If
            Next
        End If
        populatingQuotationHeader = False
    End Sub

    Private Sub layoutQuotationHeader()
        gvQuotationHeader.Columns("headeruuid").Visible = False
        gvQuotationHeader.Columns("headeruuid").OptionsColumn.ShowInCustomizationForm = False
        gvQuotationHeader.Columns("no").Width = 40
        gvQuotationHeader.Columns("no").Caption = "No."
        gvQuotationHeader.Columns("no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvQuotationHeader.Columns("headername").Width = 200
        gvQuotationHeader.Columns("headername").Caption = "Name"
        gvQuotationHeader.Columns("headername").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim sqlcmd As SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        Dim sqlstr As String = ""
        Dim newuuid As String
        ' The id is made here in the client, so the new row can be refocused after the reload
        ' without reading it back.
        Dim uuid As Guid = Guid.NewGuid()
        newuuid = uuid.ToString

        ' Insert marks the row with offline '1' and update with '2'; the list query shows both.
        sqlstr = "insert into quotationheader(headeruuid, companyid, headername, datecreation, insertby, offline) values('" & newuuid & "', '" & WELSALIX3x.companyid & "', @headername, '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.currentAdminID & "', '1');"
        sqlcmd.CommandText = sqlstr
        sqlcmd.Parameters.AddWithValue("@headername", txtQuotationHeader.Text)
        Try
            sqlcmd.ExecuteNonQuery()
        Catch ex As Exception
            ' An empty id marks the failure for the message below and clears the selection, so the
            ' reload refocuses nothing.
            newuuid = ""
        End Try
        sqlcmd.Connection.Close()

        If newuuid = "" Then
            MsgBox("Quotation header insert failed")
        Else
            MsgBox("Quotation header inserted")
        End If

        selectedQuotationHeaderuuid = newuuid
        Call populateQuotationHeader()
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If selectedQuotationHeaderuuid <> "" Then
            Dim sqlcmd As SqlCommand = getCmd()
            sqlcmd.Connection.Open()
            Dim sqlstr As String = ""
            ' The name is passed as a parameter, while the row is matched by the id taken from the
            ' last grid click.
            sqlstr = "update quotationheader set headername = @headername, offline = '2' where headeruuid = '" & selectedQuotationHeaderuuid & "';"
            sqlcmd.CommandText = sqlstr
            sqlcmd.Parameters.AddWithValue("@headername", txtQuotationHeader.Text)
            Try
                sqlcmd.ExecuteNonQuery()
                MsgBox("Quotation header updated")
            Catch ex As Exception
                MsgBox("Quotation header update failed")
            End Try

            sqlcmd.Connection.Close()
            Call populateQuotationHeader()
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If selectedQuotationHeaderuuid <> "" Then
            Dim sqlcmd As SqlCommand = getCmd()
            sqlcmd.Connection.Open()
            Dim sqlstr As String = ""
            Dim affectedRows As Integer
            ' Counts quotations that still use this header, leaving out those soft-deleted with
            ' offline '3'.
            sqlstr = "select count(headeruuid) from quotation where headeruuid = '" & selectedQuotationHeaderuuid & "' and (offline != '3' or offline is null);"
            sqlcmd.CommandText = sqlstr
            affectedRows = CInt(sqlcmd.ExecuteScalar)
            ' A header in use is kept; the connection is closed here because Exit Sub skips the
            ' Close further down.
            If affectedRows > 0 Then
                MsgBox("Quotation header is in use and cannot be deleted")
                sqlcmd.Connection.Close()
                Exit Sub
            End If

            ' Soft delete: the row stays in the table but drops out of the list query.
            sqlstr = "update quotationheader set offline = '3' where headeruuid = '" & selectedQuotationHeaderuuid & "';"
            sqlcmd.CommandText = sqlstr
            Try
                sqlcmd.ExecuteNonQuery()
                MsgBox("Quotation header deleted")
                Call populateQuotationHeader()
                txtQuotationHeader.Text = ""
            Catch ex As Exception
                MsgBox("Quotation header delete failed")
            End Try

            sqlcmd.Connection.Close()
        End If
    End Sub

    Private Sub clear()
        selectedQuotationHeaderuuid = ""
        txtQuotationHeader.Text = ""
    End Sub

    Private Sub gvServiceHistClient_Click(sender As Object, e As EventArgs) Handles gvQuotationHeader.Click
        If gvQuotationHeader.SelectedRowsCount > 0 Then
            ' Uses the first selected row; the id kept here is what update and delete act on.
            selectedQuotationHeaderuuid = gvQuotationHeader.GetDataRow(gvQuotationHeader.GetSelectedRows(0)).Item("headeruuid").ToString
            txtQuotationHeader.Text = gvQuotationHeader.GetDataRow(gvQuotationHeader.GetSelectedRows(0)).Item("headername").ToString
        End If
    End Sub

    Private Sub gvItemType_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvQuotationHeader.CustomDrawCell
        If e.RowHandle >= 0 Then
            If e.Column.FieldName = "no" Then
                ' Row numbers are drawn from the row handle, so handle 0 shows "1" and handle 4
                ' shows "5"; the numbers follow the current view order, not any stored value.
                e.DisplayText = (e.RowHandle + 1).ToString
            End If
        End If
    End Sub
End Class
