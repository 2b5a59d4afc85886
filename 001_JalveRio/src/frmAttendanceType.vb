' Keeps the company's list of attendance types in a grid backed by the attendance_type SQL table,
' and lets the user add, edit and soft-delete entries and mark one as the default. On load, a
' DataTable is registered in the shared dataset, then populateAttnType fills it, binds the grid
' and calls layoutAttnType to shape the columns. Clicking a grid row copies its values into the
' edit controls and stores its uuid in selectedAttnTypeuuid; the update and delete buttons act on
' that uuid, and the reload uses it to refocus the row. Each save first clears the previous
' default row, then writes, then reloads the grid. A settings popup edits a timer value and saves
' it.
Imports System.Data.SqlClient

Public Class frmAttendanceType
    ''' <summary>
    ''' Set True only while populateAttnType is rebuilding the grid, and set back to False at its
    ''' end.
    ''' </summary>
    Dim populatingAttnType As Boolean = False
    ''' <summary>
    ''' Holds the uuid of the row last clicked, or of the row just inserted. While it is empty, the
    ''' update and delete handlers do nothing.
    ''' </summary>
    Dim selectedAttnTypeuuid As String = ""
    ''' <summary>
    ''' The single table the grid reads through the dataset. It is cleared and refilled in place, so
    ''' the dataset entry and this field stay the same object.
    ''' </summary>
    Dim attnTypeDT As New DataTable

    Private Sub frmAttendanceType_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost

        ' A new table is made on each load, but it is added only if the dataset has no table by
        ' this name yet. Otherwise populateAttnType swaps it in.
        attnTypeDT = New DataTable("attendance_type")
        If Not Welsalix3xDataSet.Tables.Contains("attendance_type") Then
            Welsalix3xDataSet.Tables.Add(attnTypeDT)
        End If

        ' Order matters: the lookup combos are filled around the grid load, and the department
        ' list is requested with an empty first argument.
        Call populateColorCbo(cboColor)

        Call populateAttnType()

        Call employee3x_cls.populateDepartment("", cboDepartment)

    End Sub

    Private Sub populateAttnType()
        Dim query As String
        Dim adp As SqlDataAdapter

        populatingAttnType = True

        ' Unbinding and clearing the columns lets the grid build fresh columns from the reloaded
        ' table. layoutAttnType then looks those columns up by field name.
        gcAttnType.DataSource = Nothing
        gvAttnType.Columns.Clear()
        ' Replacing whatever table holds this name makes the grid bind to this form's attnTypeDT.
        If Welsalix3xDataSet.Tables.Contains("attendance_type") Then
            Welsalix3xDataSet.Tables.Remove("attendance_type")
            Welsalix3xDataSet.Tables.Add(attnTypeDT)
        End If

        ' coalesce turns null hide and default flags into 0, and a missing department or colour
        ' into an empty string. The left join keeps types that have no department. Rows with
        ' offline '3', which the delete button sets, are left out.
        query = "select at.attn_type_uuid, at.attn_type, " &
            "at.attn_group, at.attn_order, coalesce(at.attn_hide, 0) as attn_hide, " &
            "coalesce(at.attn_default, 0) as attn_default, " &
            "coalesce(d.departmentuuid,'') as departmentuuid, " &
            "coalesce(d.department_desc,'') as department_desc, " &
            "coalesce(at.attn_color,'') as attn_color " &
            "from attendance_type at " &
            "left join department d " &
            "on d.departmentuuid = at.departmentuuid " &
            "where at.companyid = '" & WELSALIX3x.companyid & "' " &
            "and (at.offline != '3' or at.offline is null);"
        adp = getAdp(query)
        ' Clearing before Fill stops each reload from adding a second copy of every row.
        attnTypeDT.Clear()
        adp.Fill(attnTypeDT)

        gcAttnType.DataSource = Welsalix3xDataSet.Tables("attendance_type").DefaultView
        gcAttnType.RefreshDataSource()
        gvAttnType.RefreshData()
        gvAttnType.OptionsView.ShowAutoFilterRow = True

        ' Must run after binding, because the grid has no columns until the data source is set.
        Call layoutAttnType()

        ' Refocuses the stored row by scanning the rows the view reports and comparing trimmed
        ' uuids. The first match wins. With no match, the focus stays where the grid put it.
        If selectedAttnTypeuuid <> "" Then
            For i = 0 To gvAttnType.RowCount - 1 Step 1
                If Trim(gvAttnType.GetDataRow(i)("attn_type_uuid").ToString) = selectedAttnTypeuuid Then
                    gvAttnType.FocusedRowHandle = i
                    Exit For
                End If
            Next i
        End If

        populatingAttnType = False

    End Sub
    ''' <summary>
    ''' Looks up each column by the alias used in the select query. A column renamed in the query
    ''' must also be renamed here.
    ''' </summary>
    Private Sub layoutAttnType()

        ' The uuid column stays hidden and out of the customization form, but GetDataRow can still
        ' read it for selection and refocus.
        gvAttnType.Columns("attn_type_uuid").Visible = False
        gvAttnType.Columns("attn_type_uuid").OptionsColumn.ShowInCustomizationForm = False

        gvAttnType.Columns("attn_type").Width = 150
        gvAttnType.Columns("attn_type").Caption = "Attendance Type"
        ' Contains makes text typed in the auto filter row match anywhere in the value, not just
        ' at the start.
        gvAttnType.Columns("attn_type").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvAttnType.Columns("attn_group").Width = 150
        gvAttnType.Columns("attn_group").Caption = "Group"
        gvAttnType.Columns("attn_group").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvAttnType.Columns("attn_order").Width = 50
        gvAttnType.Columns("attn_order").Caption = "Order"
        gvAttnType.Columns("attn_order").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvAttnType.Columns("attn_hide").Width = 50
        gvAttnType.Columns("attn_hide").Caption = "Hide"
        gvAttnType.Columns("attn_hide").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvAttnType.Columns("attn_default").Width = 50
        gvAttnType.Columns("attn_default").Caption = "Default"
        gvAttnType.Columns("attn_default").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvAttnType.Columns("departmentuuid").Visible = False
        gvAttnType.Columns("departmentuuid").OptionsColumn.ShowInCustomizationForm = False

        gvAttnType.Columns("department_desc").Width = 150
        gvAttnType.Columns("department_desc").Caption = "Department"
        gvAttnType.Columns("department_desc").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvAttnType.Columns("attn_color").Width = 150
        gvAttnType.Columns("attn_color").Caption = "Colour"
        gvAttnType.Columns("attn_color").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

    End Sub

    ''' <summary>
    ''' Inserts a new attendance type from the edit controls. Nothing happens while the name box is
    ''' empty.
    ''' </summary>
    Private Sub btnSaveAttnType_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAttnType.Click
        Dim attnSwitchVal As String
        Dim cmd As SqlCommand
        Dim query As String
        Dim uuid As String

        If txtAttnType.Text <> "" Then
            cmd = getCmd()
            cmd.Connection.Open()

            query = ""
            ' Flags are stored as the strings "1" and "0", the same way the grid's drawing code
            ' compares them.
            attnSwitchVal = "0"
            If chkDefault.Checked Then
                attnSwitchVal = "1"
            End If

            ' Keeps a single default. If the new type is default, the first row the view lists
            ' with attn_default "1" is cleared and marked offline '2'. Example: with A default=1
            ' and B default=0, saving C as default sets A to 0, then inserts C with 1.
            If attnSwitchVal = "1" Then
                For i = 0 To gvAttnType.RowCount - 1
                    If Trim(gvAttnType.GetDataRow(i)("attn_default").ToString) = "1" Then
                        query = "update attendance_type " &
                                "set attn_default = '0', " &
                                "offline = '2' " &
                                "where attn_type_uuid = @attn_type_uuid;"
                        cmd.CommandText = query
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@attn_type_uuid", Trim(gvAttnType.GetDataRow(i)("attn_type_uuid").ToString))
                        cmd.ExecuteNonQuery()
                        Exit For
                    End If
                Next i
            End If

            ' The key is a GUID created here as a string, not by the database.
            uuid = System.Guid.NewGuid.ToString
            ' New rows get offline '1'. Updates on this form write '2' and deletes write '3'.
            query = "insert into attendance_type(attn_type_uuid, companyid, " &
                    "attn_type, attn_group, attn_order, created_on, attn_color, attn_hide, attn_default, " &
                    "departmentuuid, offline) values(@attn_type_uuid, @companyid, " &
                    "@attn_type, @attn_group, @attn_order, @created_on, @attn_color, @attn_hide, @attn_default, " &
                    "@departmentuuid, '1');"
            cmd.CommandText = query
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@attn_type_uuid", uuid)
            ' Prefixing "" makes the value a string, so a Nothing company id becomes an empty
            ' string.
            cmd.Parameters.AddWithValue("@companyid", "" & WELSALIX3x.companyid)
            cmd.Parameters.AddWithValue("@attn_type", txtAttnType.Text)
            cmd.Parameters.AddWithValue("@attn_group", txtTypeGroup.Text)
            ' The numeric box value is sent as text, for example 3 becomes "3".
            cmd.Parameters.AddWithValue("@attn_order", nuOrderNumber.Value.ToString)
            ' created_on is sent as fixed-format text with a 24-hour clock.
            cmd.Parameters.AddWithValue("@created_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@attn_color", cboColor.Text)
            cmd.Parameters.AddWithValue("@attn_hide", If(chkAttnHide.Checked, "1", "0"))
            cmd.Parameters.AddWithValue("@attn_default", attnSwitchVal)
            ' With no department chosen, SelectedValue is Nothing and an empty string is stored.
            ' This matches the query's coalesce to ''.
            cmd.Parameters.AddWithValue("@departmentuuid", If(cboDepartment.SelectedValue, "").ToString)
            ' Only the insert is inside Try. The grid is reloaded whether it succeeds or fails.
            Try
                cmd.ExecuteNonQuery()
                MsgBox("Attendance type inserted")
            Catch ex As Exception
                MsgBox("Attendance type failed")
            End Try
            cmd.Connection.Close()
            Call populateAttnType()
            ' Set after the reload, so that reload refocuses the earlier selection. Later update
            ' or delete clicks then act on the new row.
            selectedAttnTypeuuid = uuid
        End If

    End Sub
    ''' <summary>
    ''' Writes the edit controls back to the row named by selectedAttnTypeuuid.
    ''' </summary>
    Private Sub btnUpdateAttnType_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdateAttnType.Click
        Dim attnSwitchVal As String
        Dim cmd As SqlCommand
        Dim query As String

        If selectedAttnTypeuuid <> "" Then
            cmd = getCmd()
            cmd.Connection.Open()

            query = ""
            attnSwitchVal = "0"
            If chkDefault.Checked Then
                attnSwitchVal = "1"
            End If

            ' Same default-clearing step as on insert, except the row being edited is skipped.
            ' Re-saving the current default therefore leaves it set.
            If attnSwitchVal = "1" Then
                For i = 0 To gvAttnType.RowCount - 1
                    If Trim(gvAttnType.GetDataRow(i)("attn_default").ToString) = "1" And
                        Trim(gvAttnType.GetDataRow(i)("attn_type_uuid").ToString) <> selectedAttnTypeuuid Then
                        query = "update attendance_type " &
                                "set attn_default = '0', " &
                                "offline = '2' " &
                                "where attn_type_uuid = @attn_type_uuid;"
                        cmd.CommandText = query
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@attn_type_uuid", Trim(gvAttnType.GetDataRow(i)("attn_type_uuid").ToString))
                        cmd.ExecuteNonQuery()
                        Exit For
                    End If
                Next i
            End If

            ' Every editable field is overwritten and offline becomes '2'. companyid and
            ' created_on are left unchanged.
            query = "update attendance_type " &
                    "set attn_type = @attn_type, " &
                    "attn_group = @attn_group, " &
                    "attn_order=@attn_order, " &
                    "attn_color = @attn_color, " &
                    "attn_hide = @attn_hide, " &
                    "attn_default = @attn_default, " &
                    "departmentuuid = @departmentuuid, " &
                    "offline = '2' where attn_type_uuid = @attn_type_uuid;"
            cmd.CommandText = query
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@attn_type", txtAttnType.Text)
            cmd.Parameters.AddWithValue("@attn_group", txtTypeGroup.Text)
            cmd.Parameters.AddWithValue("@attn_order", nuOrderNumber.Value.ToString)
            cmd.Parameters.AddWithValue("@attn_color", cboColor.Text)
            cmd.Parameters.AddWithValue("@attn_hide", If(chkAttnHide.Checked, "1", "0"))
            cmd.Parameters.AddWithValue("@attn_default", attnSwitchVal)
            cmd.Parameters.AddWithValue("@departmentuuid", If(cboDepartment.SelectedValue, "").ToString)
            cmd.Parameters.AddWithValue("@attn_type_uuid", selectedAttnTypeuuid)
            Try
                cmd.ExecuteNonQuery()
                MsgBox("Attendance type updated")
            Catch ex As Exception
                MsgBox("Attendance type update failed")
            End Try
            cmd.Connection.Close()
            populateAttnType()
        End If

    End Sub
    ''' <summary>
    ''' Soft-deletes the selected type, but only if no live attendance record refers to it.
    ''' </summary>
    Private Sub btnDeleteAttnType_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteAttnType.Click
        Dim cmd As SqlCommand
        Dim query As String
        Dim total As Integer

        If selectedAttnTypeuuid <> "" Then
            cmd = getCmd()
            cmd.Connection.Open()

            query = ""
            query = "select count(attn_type_uuid) from attendance where attn_type_uuid = @attn_type_uuid and (offline != '3' or offline is null);"
            cmd.CommandText = query
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@attn_type_uuid", selectedAttnTypeuuid)
            ' The count comes back as an object and is converted implicitly to Integer. Any value
            ' above zero blocks the delete.
            total = cmd.ExecuteScalar
            If total > 0 Then
                MsgBox("Attendance type is in use and cannot be deleted")
            Else
                ' Sets offline '3' so the grid query stops returning the row; the row itself stays
                ' in the table. The @attn_type_uuid parameter from the count query is reused,
                ' since Parameters is not cleared.
                query = "update attendance_type " &
                        "set offline = '3' where attn_type_uuid = @attn_type_uuid;"
                cmd.CommandText = query
                Try
                    cmd.ExecuteNonQuery()
                    MsgBox("Attendance type deleted")
                    Call populateAttnType()
                    ' Only the name box is cleared. selectedAttnTypeuuid still holds the deleted
                    ' row's uuid.
                    txtAttnType.Text = ""
                Catch ex As Exception
                    MsgBox("Attendance type delete failed")
                End Try

            End If
            cmd.Connection.Close()

        End If


    End Sub

    ''' <summary>
    ''' Draws each colour item as its name in black, with a swatch filled from Color.FromName(name).
    ''' Negative indexes, used for the edit area, draw nothing.
    ''' </summary>
    Private Sub cboColor_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cboColor.DrawItem
        'need to place this line of code in dropdown properties DrawMode event as DrawMode.OwnerDrawFixed

        Dim cbo As Graphics = e.Graphics
        Dim cboBounds As Rectangle = e.Bounds
        If e.Index >= 0 Then
            Dim strColor As String = CType(sender, ComboBox).Items.Item(e.Index).ToString
            Dim fdrop As New Font("Arial", 9, FontStyle.Regular)
            Dim dropColr As System.Drawing.Color = System.Drawing.Color.FromName(strColor)
            Dim b As New SolidBrush(dropColr)
            cbo.DrawString(strColor, fdrop, Brushes.Black, cboBounds.X, cboBounds.Top)
            ' The swatch starts 110 pixels right of the item's left edge and is inset 5 pixels top
            ' and bottom. Its width is the item width minus 10, so it extends past the item's
            ' right edge.
            cbo.FillRectangle(b, cboBounds.X + 110, cboBounds.Y + 5, cboBounds.Width - 10, cboBounds.Height - 10)
        End If

    End Sub

    ''' <summary>
    ''' Copies the first selected row into the edit controls and records its uuid for update and
    ''' delete.
    ''' </summary>
    Private Sub gvAttnType_Click(sender As Object, e As EventArgs) Handles gvAttnType.Click

        If gvAttnType.SelectedRowsCount > 0 Then
            selectedAttnTypeuuid = gvAttnType.GetDataRow(gvAttnType.GetSelectedRows()(0))("attn_type_uuid").ToString
            txtAttnType.Text = gvAttnType.GetDataRow(gvAttnType.GetSelectedRows()(0))("attn_type").ToString
            txtTypeGroup.Text = gvAttnType.GetDataRow(gvAttnType.GetSelectedRows()(0))("attn_group").ToString
            ' Val turns empty or non-numeric text into 0. A blank flag therefore leaves its box
            ' unchecked, and a blank order sets 0.
            nuOrderNumber.Value = Val(gvAttnType.GetDataRow(gvAttnType.GetSelectedRows()(0))("attn_order").ToString)
            chkAttnHide.Checked = If(Val(gvAttnType.GetDataRow(gvAttnType.GetSelectedRows()(0))("attn_hide").ToString) = 0, False, True)
            cboColor.Text = gvAttnType.GetDataRow(gvAttnType.GetSelectedRows()(0))("attn_color").ToString
            chkDefault.Checked = If(Val(gvAttnType.GetDataRow(gvAttnType.GetSelectedRows()(0))("attn_default").ToString) = 0, False, True)
            ' Selects the department by uuid. For rows without a department, the query returned an
            ' empty string.
            cboDepartment.SelectedValue = gvAttnType.GetDataRow(gvAttnType.GetSelectedRows()(0))("departmentuuid").ToString
        End If

    End Sub

    ''' <summary>
    ''' Acts only on data rows, since the auto filter row and group rows have negative handles.
    ''' </summary>
    Private Sub gvAttnType_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvAttnType.CustomDrawCell

        If e.RowHandle >= 0 Then
            Select Case e.Column.FieldName
                Case "attn_hide"
                    ' A stored "1" shows as Yes. Anything else, including the coalesced 0, shows
                    ' as No.
                    If e.CellValue = "1" Then
                        e.DisplayText = "Yes"
                    Else
                        e.DisplayText = "No"
                    End If
                Case "attn_color"
                    If e.CellValue <> "" Then
                        ' The cell is painted with the colour whose name it stores. Empty cells
                        ' keep the default background.
                        e.Appearance.BackColor = Color.FromName(e.CellValue)
                    End If
                Case "attn_default"
                    If e.CellValue = "1" Then
                        e.DisplayText = "Yes"
                    Else
                        e.DisplayText = "No"
                    End If
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Reloads the timer box from the current setting each time the popup opens, so unsaved edits
    ''' from an earlier opening are discarded.
    ''' </summary>
    Private Sub PEOpenSettings_Click(sender As Object, e As EventArgs) Handles PEOpenSettings.Click

        nuAttnTypeDefaultTimer.Value = WELSALIXAdmin3x.varAttnTypeDefaultTimer

        FPSettings.ShowPopup()

    End Sub

    ''' <summary>
    ''' Copies the timer value into the shared setting first, then saves it through
    ''' saveSetting_Adhoc, passing the current admin uuid.
    ''' </summary>
    Private Sub SBtnSave_Click(sender As Object, e As EventArgs) Handles SBtnSave.Click

        WELSALIXAdmin3x.varAttnTypeDefaultTimer = nuAttnTypeDefaultTimer.Value

        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)

        ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Setting saved.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

    End Sub

End Class
