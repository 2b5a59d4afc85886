' Lets an operator search rate rows in the rate_voip table, view them in a grid, and change the
' block and per-minute price for the selected row's pattern or for every pattern listed. On load
' the country combo is filled from clsCTIRate. A search builds a filtered query, rebuilds the
' grid's columns and rows, then refills the pattern combo from the grid. Clicking a row copies its
' values into the edit controls and sets the selected fields that the update buttons read. Both
' update paths write through getCmd's command and then search again so the grid shows the stored
' values.
Imports System.Data.SqlClient

Public Class frmRate
    ''' <summary>
    ''' Set while the country combo is being filled at load, so its SelectedIndexChanged handler
    ''' skips repopulating patterns.
    ''' </summary>
    Dim populatingCountry As Boolean = False
    ''' <summary>
    ''' Selection state from the last grid click; btnUpdate proceeds only when selectedRateid is
    ''' above zero, and btnSearch and btnReset set it back to zero.
    ''' </summary>
    Dim selectedRateid As Integer
    Dim selectedCountry As String
    Dim selectedRatePattern As String

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim clsRate = New clsCTIRate
        Dim a() As String
        Dim i As Integer
        a = clsRate.getUniqueCountry
        i = 0

        populatingCountry = True
        ' The leading empty item lets the user choose no country, which search treats as no
        ' country filter.
        cboCountry.Items.Add("")
        For i = 0 To a.Length - 1
            cboCountry.Items.Add(a(i))
        Next
        populatingCountry = False
        lblSelectedCountry.Text = ""
        lblSelectedPattern.Text = ""
    End Sub

    Private Sub cboCountry_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCountry.SelectedIndexChanged
        If populatingCountry = False Then
            populatePattern()
        End If
    End Sub

    ''' <summary>
    ''' Fills the pattern combo with each distinct pattern from the rows now in the grid, not from
    ''' the database, so it reflects the last search's results.
    ''' </summary>
    Sub populatePattern()
        cboPattern.Items.Clear()
        Dim s As String
        For i As Integer = 0 To dgwRate.RowCount - 1
            s = dgwRate("pattern", i).Value
            If cboPattern.Items.Contains(s) = False Then cboPattern.Items.Add(s)
        Next
    End Sub


    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        lblSelectedCountry.Text = ""
        lblSelectedPattern.Text = ""
        selectedCountry = ""
        selectedRateid = 0
        selectedRatePattern = ""
        search()
    End Sub

    Private Sub search()
        Dim c = getCmd()
        c.Connection.Open()
        Dim country, currentCountry, pattern, currentPattern As String
        country = cboCountry.Text
        currentCountry = txtCountry.Text
        pattern = cboPattern.Text
        currentPattern = txtPattern.Text

        Dim rd As SqlClient.SqlDataReader
        Dim whr As String
        ' The always-true 1=1 lets every optional filter below be appended with a leading "and",
        ' and still gives a valid query when no filter applies.
        whr = " 1=1 "
        ' The country text box matches anywhere inside comment (wrapped in %), while the combo
        ' matches comment exactly; both filters can apply together.
        If currentCountry <> "" Then
            whr = whr & " and comment like @currentCountry "
            c.Parameters.AddWithValue("@currentCountry", "%" & currentCountry & "%")
        End If
        If country <> "" Then
            whr = whr & " and comment=@country "
            c.Parameters.AddWithValue("@country", country)
        End If

        ' The pattern text box is a prefix match, so 44 becomes 44% and matches 441 and 4420.
        If currentPattern <> "" Then
            whr = whr & " and pattern like @currentPattern "
            c.Parameters.AddWithValue("@currentPattern", currentPattern & "%")
        End If
        If pattern <> "" Then
            whr = whr & " and pattern=@pattern "
            c.Parameters.AddWithValue("@pattern", pattern)
        End If

        c.CommandText = "select rate_id,comment,pattern,block,cost from rate_voip where " & whr & " order by comment "
        rd = c.ExecuteReader()
        ' Columns are rebuilt before any row is added, because rows are added as arrays in column
        ' order.
        layoutRate()
        Dim row As Integer
        row = 1
        Dim str As String
        Dim arr() As String
        Dim i As Integer
        Dim cost As Double
        While rd.Read
            ' Cost is stored scaled by 10000, so a stored 1250 is shown as 0.1250.
            cost = Val(rd("cost").ToString()) / 10000
            str = cost.ToString("0.0000")
            ' The order matches layoutRate: a running row number from 1, the hidden rate_id,
            ' comment shown as Country, pattern, block, and the formatted cost.
            arr = New String() {row.ToString(), rd("rate_id").ToString(), rd("comment").ToString(), rd("pattern").ToString(), rd("block").ToString(), str}
            dgwRate.Rows.Add(arr)
            row = row + 1
        End While
        rd.Close()
        c.Connection.Close()

        ' Moves the current cell to the first row whose trimmed pattern equals the remembered
        ' pattern, so after an update the edited row stays selected.
        For i = 0 To dgwRate.RowCount - 1
            If Trim(dgwRate.Item("pattern", i).Value.ToString()) = selectedRatePattern Then
                dgwRate.CurrentCell = dgwRate.Rows(i).Cells(0)
                Exit For
            End If
        Next

        populatePattern()
    End Sub

    ''' <summary>
    ''' The column names set here are the keys every other method uses to read grid cells.
    ''' </summary>
    Private Sub layoutRate()
        dgwRate.Rows.Clear()
        dgwRate.Columns.Clear()

        dgwRate.Columns.Add("no", "No")
        dgwRate.Columns("no").Width = 30

        dgwRate.Columns.Add("rate_id", "rate_id")
        dgwRate.Columns("rate_id").Width = 30
        dgwRate.Columns("rate_id").Visible = False

        dgwRate.Columns.Add("country", "Country")
        dgwRate.Columns("country").Width = 130


        dgwRate.Columns.Add("pattern", "Pattern")
        dgwRate.Columns("pattern").Width = 130

        dgwRate.Columns.Add("block", "Block")
        dgwRate.Columns("block").Width = 100

        dgwRate.Columns.Add("cost", "Price (Per Minute)")
        dgwRate.Columns("cost").Width = 120
        dgwRate.Columns("cost").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

    End Sub

    Private Sub dgwRate_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwRate.CellClick
        ' Reads from CurrentRow, which the click has already moved. txtPrice receives the
        ' formatted display value, such as 0.1250, which the update buttons scale back up.
        selectedRateid = CInt(Val(dgwRate.Item("rate_id", dgwRate.CurrentRow.Index).Value))
        selectedRatePattern = dgwRate("pattern", dgwRate.CurrentRow.Index).Value
        selectedCountry = dgwRate("country", dgwRate.CurrentRow.Index).Value
        lblSelectedCountry.Text = dgwRate("country", dgwRate.CurrentRow.Index).Value
        lblSelectedPattern.Text = dgwRate("pattern", dgwRate.CurrentRow.Index).Value
        nuBlock.Value = CDec(Val(dgwRate("block", dgwRate.CurrentRow.Index).Value))
        txtPrice.Text = dgwRate("cost", dgwRate.CurrentRow.Index).Value
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        selectedRateid = 0
        selectedCountry = ""
        selectedRatePattern = ""
        txtCountry.Text = ""
        txtPattern.Text = ""
        txtPrice.Text = ""
        ' Resets only the filter and edit controls; the grid keeps its rows until the next search.
        nuBlock.Value = 30
        cboCountry.SelectedIndex = -1
        cboPattern.SelectedIndex = -1
        lblSelectedCountry.Text = ""
        lblSelectedPattern.Text = ""
    End Sub

    Private Sub btnUpdateAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateAll.Click
        Dim c = getCmd()
        c.Connection.Open()
        Dim price As String
        ' Applies the same block and price to every pattern listed in the grid. Each update
        ' matches by pattern alone, so it also changes table rows with that pattern that the
        ' search filters left out.
        For row As Integer = 0 To dgwRate.Rows.Count - 1
            Dim rateid As Integer
            Dim pattern As String
            rateid = CInt(Val(dgwRate.Item("rate_id", row).Value))
            pattern = CStr(dgwRate.Item("pattern", row).Value)

            ' The entered price is scaled back to stored units, so 0.125 becomes 1250.
            price = (Val(txtPrice.Text) * 10000).ToString()
            Dim a As String
            a = ""

            ' The set clause comes from the two check boxes: block alone, cost alone, or both
            ' joined by a comma.
            If chkUpdateBlock.Checked = True Then
                a = " block = '" & nuBlock.Value & "' "
            End If

            If chkUpdatePrice.Checked = True Then
                If a = "" Then
                    a = " cost='" & price & "' "
                Else
                    a = a & ", cost='" & price & "' "
                End If
            End If

            c.CommandText = "Update rate_voip set " & a & " where pattern=@pattern"
            ' The same command is reused for every row, so the previous row's @pattern is cleared
            ' before this row's is added.
            c.Parameters.Clear()
            c.Parameters.AddWithValue("@pattern", pattern)
            c.ExecuteNonQuery()
        Next
        c.Connection.Close()
        MsgBox("All rows updated")
        search()
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        ' Requires a row to have been clicked since the last search or reset.
        If selectedRateid > 0 Then
            Dim pattern, price As String
            ' Updates every table row that shares the current row's pattern, not only the row with
            ' selectedRateid.
            pattern = dgwRate("pattern", dgwRate.CurrentRow.Index).Value
            Dim c = getCmd()
            c.Connection.Open()
            price = (Val(txtPrice.Text) * 10000).ToString()
            Dim a As String
            a = ""

            If chkUpdateBlock.Checked = True Then
                a = " block = '" & nuBlock.Value & "' "
            End If

            If chkUpdatePrice.Checked = True Then
                If a = "" Then
                    a = " cost='" & price & "' "
                Else
                    a = a & ", cost='" & price & "' "
                End If
            End If

            c.CommandText = "Update rate_voip set " & a & " where pattern=@pattern"
            c.Parameters.AddWithValue("@pattern", pattern)
            c.ExecuteNonQuery()
            c.Connection.Close()
            MsgBox("Data updated")
            ' The search keeps selectedRatePattern, so the edited pattern is selected again in the
            ' reloaded grid.
            search()
        End If

    End Sub

    Private Sub tsBtnLogout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnLogout.Click
        Close()
    End Sub

    Private Sub txtCountry_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCountry.KeyDown
        ' Enter in either filter text box runs the same search as the Search button, which also
        ' clears the selection.
        If e.KeyCode = Keys.Enter Then btnSearch.PerformClick()
    End Sub

    Private Sub txtPattern_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPattern.KeyDown
        If e.KeyCode = Keys.Enter Then btnSearch.PerformClick()
    End Sub
End Class
