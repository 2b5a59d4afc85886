' Maintains the current company's quotation statuses, each a name plus a colour name, in a
' DevExpress grid with text and colour editors. Load registers the form's DataTable in the shared
' dataset, clears the editors, fills the grid and fills the colour combo. Clicking a row copies
' its uuid, name and colour into the editors. Save, update and delete then write to the
' quotationstatus table and reload the grid, which refocuses the row whose uuid is held in
' selectedQuotationStatusuuid. The offline column is set to '1' on insert and '2' on update, and
' '3' marks a deleted row that reads ignore.
Imports JalveRio.modGlobals
Imports DevExpress.XtraGrid.Columns
Public Class frmQuotationStatus
    ''' <summary>
    ''' Set to True only while populateQuotationStatus detaches and refills the grid.
    ''' </summary>
    Private populatingQuotationStatus As Boolean = False
    ''' <summary>
    ''' Uuid of the status being edited; an empty string means none, and update and delete then do
    ''' nothing.
    ''' </summary>
    Private selectedQuotationStatusuuid As String = ""
    ''' <summary>
    ''' One table instance that is refilled in place; the grid binds to it through the dataset's
    ''' "quotationstatus" entry.
    ''' </summary>
    Private quotationStatusDT As New DataTable

    Private Sub frmServiceStatus_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' Naming the table lets dataset lookups by "quotationstatus" find it; it is added only
        ' when no table of that name is registered yet.
        quotationStatusDT = New DataTable("quotationstatus")
        If Not Welsalix3xDataSet.Tables.Contains("quotationstatus") Then
            Welsalix3xDataSet.Tables.Add(quotationStatusDT)
        End If
        clear()
        populateQuotationStatus()
        populateColorCbo(cboColour)

    End Sub

    Private Sub populateQuotationStatus()

        populatingQuotationStatus = True

        ' Detaching the source and clearing columns makes the grid regenerate its columns from the
        ' fill result, which layoutQuotationStatus then configures by name.
        gcQuotationStatus.DataSource = Nothing
        gvQuotationStatus.Columns.Clear()
        ' Whatever is registered under the name is replaced with this form's instance, so the
        ' DefaultView bound below is the one filled here.
        If Welsalix3xDataSet.Tables.Contains("quotationstatus") Then
            Welsalix3xDataSet.Tables.Remove("quotationstatus")
            Welsalix3xDataSet.Tables.Add(quotationStatusDT)
        End If
        Dim sqlSel As String = ""
        ' The empty "no" column only gives the grid a slot; CustomDrawCell paints the row number
        ' into it. A null offline value counts as a live row.
        sqlSel = "select '' as no, statusuuid, statusname, backcolor from quotationstatus where companyid = @companyid" _
        & " and (offline != '3' or offline is null);"
        Dim da As SqlClient.SqlDataAdapter
        da = getAdp(sqlSel)
        da.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))

        quotationStatusDT.Clear()
        da.Fill(quotationStatusDT)

        gcQuotationStatus.DataSource = Welsalix3xDataSet.Tables("quotationstatus").DefaultView
        gcQuotationStatus.RefreshDataSource()
        gvQuotationStatus.RefreshData()
        gvQuotationStatus.OptionsView.ShowAutoFilterRow = True
        layoutQuotationStatus()

        ' Linear scan matching trimmed uuids; after a save this finds the new row, and if nothing
        ' matches the focus is left where the grid put it.
        If Not selectedQuotationStatusuuid = "" Then
            For i As Integer = 0 To gvQuotationStatus.RowCount - 1
                If Trim(gvQuotationStatus.GetDataRow(i)("statusuuid").ToString) = selectedQuotationStatusuuid Then
                    gvQuotationStatus.FocusedRowHandle = i
                    Exit For
                End If
            Next
        End If
        populatingQuotationStatus = False

    End Sub
    ''' <summary>
    ''' Column names must match the aliases in the select in populateQuotationStatus, because the
    ''' columns are regenerated on every reload.
    ''' </summary>
    Private Sub layoutQuotationStatus()
        gvQuotationStatus.Columns("statusuuid").Visible = False
        gvQuotationStatus.Columns("statusuuid").OptionsColumn.ShowInCustomizationForm = False

        gvQuotationStatus.Columns("no").Width = 40
        gvQuotationStatus.Columns("no").Caption = "No."
        gvQuotationStatus.Columns("no").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvQuotationStatus.Columns("statusname").Width = 200
        gvQuotationStatus.Columns("statusname").Caption = "Status"
        gvQuotationStatus.Columns("statusname").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvQuotationStatus.Columns("backcolor").Width = 100
        gvQuotationStatus.Columns("backcolor").Caption = "Colour"
        gvQuotationStatus.Columns("backcolor").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' The shared expired flag blocks every write on this form before any connection is opened.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim newcmd As SqlClient.SqlCommand = getCmd()
        newcmd.Connection.Open()
        Dim sqlCmd As String = ""

        ' The key is generated here, so the new row can be refocused after reload without reading
        ' it back.
        Dim newuuid As String = System.Guid.NewGuid.ToString
        sqlCmd = "insert into quotationstatus(statusuuid, companyid, statusname, backcolor, datecreation, insertby, offline) values(" _
        & "@statusuuid, @companyid, " _
        & "@statusname, @backcolor, @datecreation, " _
            & "@insertby, '1');"
        newcmd.CommandText = sqlCmd
        newcmd.Parameters.AddWithValue("@statusuuid", newuuid)
        newcmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        newcmd.Parameters.AddWithValue("@statusname", txtQuotationStatus.Text)
        newcmd.Parameters.AddWithValue("@backcolor", cboColour.Text)
        ' The creation time is stored as text in year-month-day 24-hour form.
        newcmd.Parameters.AddWithValue("@datecreation", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        newcmd.Parameters.AddWithValue("@insertby", If(WELSALIX3x.currentAdminID, ""))
        Try
            newcmd.ExecuteNonQuery()

        Catch ex As Exception
            ' The exception is swallowed; the empty uuid becomes the failure signal for the
            ' message below.
            newuuid = ""

        End Try
        newcmd.Connection.Close()
        If newuuid = "" Then
            MsgBox("Quotation status insert failed")

        Else
            MsgBox("Quotation status inserted")

        End If
        ' On success the new row becomes the selection, so a following Update edits it; on failure
        ' the selection is cleared.
        selectedQuotationStatusuuid = newuuid
        populateQuotationStatus()
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If selectedQuotationStatusuuid = "" Then

        Else
            Dim newcmd As SqlClient.SqlCommand = getCmd()
            newcmd.Connection.Open()
            Dim sqlCmd As String = ""
            ' Only the uuid identifies the row; offline '2' marks it as edited.
            sqlCmd = "update quotationstatus set statusname = " _
            & "@statusname, backcolor = @backcolor, offline = '2' where statusuuid = " _
            & "@statusuuid;"
            newcmd.CommandText = sqlCmd
            newcmd.Parameters.AddWithValue("@statusname", txtQuotationStatus.Text)
            newcmd.Parameters.AddWithValue("@backcolor", cboColour.Text)
            newcmd.Parameters.AddWithValue("@statusuuid", selectedQuotationStatusuuid)
            Try
                newcmd.ExecuteNonQuery()
                MsgBox("Quotation status updated")
            Catch ex As Exception
                MsgBox("Quotation status update failed")
            End Try
            newcmd.Connection.Close()
            populateQuotationStatus()
        End If

    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If selectedQuotationStatusuuid = "" Then Exit Sub
        Dim noOfUsage As Integer
        Dim newcmd As SqlClient.SqlCommand = getCmd()
        newcmd.Connection.Open()
        Dim sqlCmd As String = ""
        ' Counts live quotations that reference the selected status; any count above zero blocks
        ' the delete.
        sqlCmd = "select count(statusuuid) from quotation where statusuuid = @statusuuid" _
         & " and (offline != '3' or offline is null);"
        newcmd.CommandText = sqlCmd
        newcmd.Parameters.AddWithValue("@statusuuid", selectedQuotationStatusuuid)
        noOfUsage = (newcmd.ExecuteScalar)


        If noOfUsage > 0 Then
            MsgBox("Quotation status is in use and cannot be deleted")
        Else
            ' Reuses the same command and its @statusuuid parameter; this is a soft delete, and
            ' the row stays in the table but the select hides it.
            sqlCmd = "update quotationstatus set offline = '3' where statusuuid = @statusuuid;"
            newcmd.CommandText = sqlCmd
            Try
                newcmd.ExecuteNonQuery()
                MsgBox("Quotation status deleted")
                populateQuotationStatus()
                txtQuotationStatus.Text = ""

            Catch ex As Exception
                MsgBox("Quotation status delete failed")

            End Try
        End If
        newcmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Resets the selection and both editors; called once on load.
    ''' </summary>
    Private Sub clear()
        selectedQuotationStatusuuid = ""
        txtQuotationStatus.Text = ""
        cboColour.Text = ""
    End Sub

    Private Sub gvServiceHistClient_Click(sender As Object, e As EventArgs) Handles gvQuotationStatus.Click
        ' Only the first selected row is used; its handle feeds GetDataRow for each of the three
        ' fields.
        If gvQuotationStatus.SelectedRowsCount > 0 Then
            selectedQuotationStatusuuid = gvQuotationStatus.GetDataRow(gvQuotationStatus.GetSelectedRows(0))("statusuuid").ToString
            txtQuotationStatus.Text = gvQuotationStatus.GetDataRow(gvQuotationStatus.GetSelectedRows(0))("statusname").ToString
            cboColour.Text = gvQuotationStatus.GetDataRow(gvQuotationStatus.GetSelectedRows(0))("backcolor").ToString
        End If
    End Sub

    Private Sub gvItemType_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvQuotationStatus.CustomDrawCell
        ' Negative handles, such as the auto-filter row, are skipped.
        If e.RowHandle >= 0 Then
            If e.Column.FieldName = "no" Then
                ' Row numbers are painted from the handle, so handle 0 shows "1" and the numbering
                ' follows the current sort and filter.
                e.DisplayText = (e.RowHandle + 1).ToString()
            ElseIf e.Column.FieldName = "backcolor" Then
                If e.CellValue <> "" Then
                    ' The stored text is read as a known colour name, for example "Red" gives a
                    ' red cell.
                    e.Appearance.BackColor = Color.FromName(e.CellValue)

                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Owner-drawn combo items show the colour name at the left and a swatch of that colour to its
    ''' right.
    ''' </summary>
    Private Sub cboColour_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cboColour.DrawItem
        Dim gcol As Graphics = e.Graphics
        Dim itemBounds As Rectangle = e.Bounds
        ' A negative index means there is no item to draw.
        If (e.Index < 0) Then
            Return
        End If
        Dim textToDraw As String = CType(sender, ComboBox).Items(e.Index).ToString()
        Dim arialBold9 As Font = New Font("Arial", 9, FontStyle.Regular)
        Dim rectColor As Color = Color.FromName(textToDraw)
        Dim rectBrush As Brush = New SolidBrush(rectColor)

        gcol.DrawString(textToDraw, arialBold9, Brushes.Black, itemBounds.X, itemBounds.Top)
        ' For item bounds at x=0, y=0, 200 by 20, the swatch starts at x=110, y=5 and is 190 by
        ' 10.
        gcol.FillRectangle(rectBrush, itemBounds.X + 110, itemBounds.Y + 5, itemBounds.Width - 10, itemBounds.Height - 10)

    End Sub
End Class
