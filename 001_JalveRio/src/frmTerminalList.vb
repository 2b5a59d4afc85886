' Lists the rows of terminal_list in a DevExpress grid and lets the user insert, update or delete
' one terminal through parameterized SQL commands. Clicking a grid row copies its uuid, name and
' number into selectedTerminalListtuuid and the edit controls, and update and delete act only
' while that uuid is non-empty. After each write, populateTerminalList re-queries the table,
' reapplies the column layout and refocuses the row whose uuid matches the stored one.
Imports System.Data.SqlClient

Public Class frmTerminalList
    ''' <summary>
    ''' Set True at the start of populateTerminalList and back to False at its end, so it marks a
    ''' grid rebuild in progress.
    ''' </summary>
    Dim populatingTerminalList As Boolean = False
    ''' <summary>
    ''' Key of the terminal being edited. An empty string means nothing is selected, and update and
    ''' delete then do nothing.
    ''' </summary>
    Dim selectedTerminalListtuuid As String  = ""
    Private Sub frmServiceStatus_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost 
        ' Clearing first leaves the stored uuid empty, so the first load focuses no row and the
        ' editors start with an empty name and number 1.
        clear()
        populateTerminalList()
    End Sub

    Private Sub populateTerminalList()
        populatingTerminalList = True
        ' Detaching the source and clearing columns lets the grid generate fresh columns from the
        ' new DataTable for layoutTerminalList to configure.
        gcTerminalList.DataSource = Nothing
        gvTerminalList.Columns.Clear()

        Dim dt As DataTable
        Dim sql As String = ""
        sql = "select terminal_listuuid, terminal_name, terminal_number from terminal_list;"
        Dim da As SqlDataAdapter = DB.getlzadp()
        da.SelectCommand.CommandText = sql
        dt = New DataTable
        da.Fill(dt)
        gcTerminalList.DataSource = dt.DefaultView
        gcTerminalList.RefreshDataSource()
        gvTerminalList.RefreshData()
        gvTerminalList.OptionsView.ShowAutoFilterRow = True
        ' Layout must follow the bind, because the named columns exist only after the grid
        ' generates them.
        layoutTerminalList()

        ' Walks the grid rows comparing each trimmed uuid with the stored one. If the match is at
        ' index 3, FocusedRowHandle becomes 3. If nothing matches, focus is left alone.
        If Not selectedTerminalListtuuid = "" Then
            For i As Integer = 0 To gvTerminalList.RowCount - 1
                If Trim(gvTerminalList.GetDataRow(i)("terminal_listuuid").ToString()) = selectedTerminalListtuuid Then
                    gvTerminalList.FocusedRowHandle = i
                    Exit For
                End If
            Next
        End If
        populatingTerminalList = False
    End Sub

    Private Sub layoutTerminalList()
        ' Every lookup by name needs the select above to return these three columns, or the
        ' indexer finds no column.
        gvTerminalList.Columns("terminal_listuuid").Visible = False
        gvTerminalList.Columns("terminal_listuuid").OptionsColumn.ShowInCustomizationForm = False

        gvTerminalList.Columns("terminal_name").Width = 200
        gvTerminalList.Columns("terminal_name").Caption = "Terminal Name"
        gvTerminalList.Columns("terminal_name").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvTerminalList.Columns("terminal_number").Width = 40
        gvTerminalList.Columns("terminal_number").Caption = "Number"
        gvTerminalList.Columns("terminal_number").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' The expired check runs before any connection opens, so a refused write touches no data.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim cmd As SqlCommand = DB.getlzcmd()
        cmd.Connection.Open()

        ' The key is created here as the string form of a new Guid rather than by the database.
        Dim uid = System.Guid.NewGuid
        Dim uid_str = uid.ToString
        Dim sql As String = ""

        sql = "insert into terminal_list(terminal_listuuid, terminal_name, terminal_number) values(@uuid, @name, @number);"
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@uuid", uid_str)
        cmd.Parameters.AddWithValue("@name", txtTerminalName.Text)
        cmd.Parameters.AddWithValue("@number", nuTerminalNumber.Value.ToString)
        Try
            cmd.ExecuteNonQuery()
            MsgBox("New terminal inserted")
            ' Storing the new key makes the reload below focus the inserted row. A failed insert
            ' clears the selection instead.
            selectedTerminalListtuuid = uid_str
        Catch ex As Exception
            MsgBox("New terminal insert failed")
            selectedTerminalListtuuid = ""
        End Try
        ' Closing after the Try block closes the connection whether or not the insert succeeded,
        ' and the grid reloads either way.
        cmd.Connection.Close()
        populateTerminalList()
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If Not selectedTerminalListtuuid = "" Then
            If expired Then
                MsgBox("Your online account may be expired")
                Exit Sub
            End If

            Dim cmd As SqlCommand = DB.getlzcmd()
            cmd.Connection.Open()
            Dim sql As String = ""
            sql = "update terminal_list set terminal_name = @name, terminal_number = @number where terminal_listuuid = @uuid;"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@name", txtTerminalName.Text)
            cmd.Parameters.AddWithValue("@number", nuTerminalNumber.Value.ToString)
            cmd.Parameters.AddWithValue("@uuid", selectedTerminalListtuuid)
            Try
                cmd.ExecuteNonQuery()
                MsgBox("Terminal updated")
            Catch ex As Exception
                MsgBox("Terminal update failed")
            End Try
            cmd.Connection.Close()
            ' The uuid is unchanged by an update, so the reload refocuses the edited row.
            populateTerminalList()
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If Not selectedTerminalListtuuid = "" Then
            If expired Then
                MsgBox("Your online account may be expired")
                Exit Sub
            End If

            Dim cmd As SqlCommand = DB.getlzcmd()
            cmd.Connection.Open()
            Dim sql As String = ""
            sql = "delete from terminal_list where terminal_listuuid = @uuid;"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@uuid", selectedTerminalListtuuid)
            Try
                cmd.ExecuteNonQuery()
                MsgBox("Terminal deleted")
                ' Reload and clear happen only after a successful delete. The deleted uuid no
                ' longer matches any row, and clear then resets the selection and editors.
                populateTerminalList()
                clear()
            Catch ex As Exception
                MsgBox("Terminal delete failed")
            End Try
            cmd.Connection.Close()
        End If
    End Sub

    Private Sub clear()
        selectedTerminalListtuuid = ""
        txtTerminalName.Text = ""
        nuTerminalNumber.Value = 1
    End Sub


    Private Sub gvServiceHistClient_Click(sender As Object, e As EventArgs) Handles gvTerminalList.Click
        If gvTerminalList.SelectedRowsCount > 0 Then
            ' Only the first selected row is read. Val converts its number cell for the spin
            ' editor, so "12" becomes 12.
            selectedTerminalListtuuid = gvTerminalList.GetDataRow(gvTerminalList.GetSelectedRows()(0))("terminal_listuuid").ToString
            txtTerminalName.Text = gvTerminalList.GetDataRow(gvTerminalList.GetSelectedRows()(0))("terminal_name").ToString

            nuTerminalNumber.Value = Val(gvTerminalList.GetDataRow(gvTerminalList.GetSelectedRows()(0))("terminal_number"))
        End If
    End Sub

    Private Sub gvTerminalList_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvTerminalList.CustomDrawRowIndicator
        ' Shows 1-based row numbers in the indicator, so handle 0 displays "1". Negative handles
        ' keep their default text.
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString
        End If
    End Sub


End Class
