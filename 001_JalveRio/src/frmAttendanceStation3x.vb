' Manages attendance stations, meaning the locations of a branch and the reader and default
' attendance type tied to each, through a grid and an editor panel. loadStations joins each
' location to its default-type records and fills the grid. A grid click copies a row into the
' editor and the two form fields, which turns the Add button into Update. The Add button saves the
' location, then passes the form fields to addAttnLocDefaultType. Separate buttons mark one
' location as the branch's current station and drop a default-type record.
Imports ixlavel

Public Class frmAttendanceStation3x
    ''' <summary>
    ''' Location uuid of the row last clicked in the grid, or empty when the editor is in add mode;
    ''' btnAdd_Click and btnCancel_Click reset it.
    ''' </summary>
    Dim selectedLocuuid As String = ""
    ''' <summary>
    ''' Default-type record uuid of the clicked row; it is empty when that location has no active
    ''' default record.
    ''' </summary>
    Dim selectedLocDefaultTypeuuid As String = ""
    Private Sub frmAttendanceStation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        loadStations()
        populateAttendanceTypeCbo()
        ' The label is re-read from the database here and after every save, so it shows the stored
        ' current station, not the grid selection.
        lblStationValue.Text = attendance3x_cls.getCurrentStation(WELSALIX3x.currentBranchUUID)
    End Sub

    Private Sub loadStations()
        ' Columns are rebuilt on every reload. The order of Columns.Add must match the order of
        ' the row array below, because rows are added by position. Column 0 must stay locuuid,
        ' since other handlers read index 0.
        dgwStationList.Rows.Clear()
        dgwStationList.Columns.Clear()

        dgwStationList.Columns.Add("locuuid", "locuuid")
        dgwStationList.Columns("locuuid").Visible = False

        dgwStationList.Columns.Add("locname", "Location Name")
        dgwStationList.Columns("locname").Width = 100
        dgwStationList.Columns("locname").ReadOnly = True

        dgwStationList.Columns.Add("attendance_loc_type_default_uuid", "attendance_loc_type_default_uuid")
        dgwStationList.Columns("attendance_loc_type_default_uuid").Visible = False

        dgwStationList.Columns.Add("location_device", "Reader")
        dgwStationList.Columns("location_device").Width = 100
        dgwStationList.Columns("location_device").ReadOnly = True

        dgwStationList.Columns.Add("attn_type_uuid", "attn_type_uuid")
        dgwStationList.Columns("attn_type_uuid").Visible = False

        dgwStationList.Columns.Add("attn_type", "Default")
        dgwStationList.Columns("attn_type").Width = 100
        dgwStationList.Columns("attn_type").ReadOnly = True

        Dim cmd = getCmd()
        Dim rd As SqlClient.SqlDataReader
        Dim row As String()
        cmd.Connection.Open()

        ' The left joins return one grid row per active default-type record, so a location with
        ' two readers appears twice. A location with none appears once with empty strings from
        ' coalesce. Rows with offline '3' are filtered out at both levels.
        cmd.CommandText = "select al.locuuid, locname, location_device, " &
            "coalesce(altd.attn_type_uuid, '') as attn_type_uuid, " &
            "coalesce(attn_type, '') as attn_type, " &
            "coalesce(attendance_loc_type_default_uuid, '') as attendance_loc_type_default_uuid " &
            "from attendance_location al " &
            "left join (select * from attendance_loc_type_default where (offline != '3' or offline is null)) altd " &
            "on altd.locuuid = al.locuuid " &
            "left join attendance_type at " &
            "on at.attn_type_uuid = altd.attn_type_uuid where al.branchuuid = '" & WELSALIX3x.currentBranchUUID & "' " &
            "and al.companyid= '" & WELSALIX3x.companyid & "' and (al.offline != '3' or al.offline is null);"
        rd = cmd.ExecuteReader()
        While rd.Read()
            row = {rd("locuuid").ToString, rd("locname").ToString, rd("attendance_loc_type_default_uuid").ToString,
                   rd("location_device").ToString, rd("attn_type_uuid").ToString, rd("attn_type").ToString}

            dgwStationList.Rows.Add(row)
        End While
        rd.Close()
        cmd.Connection.Close()
    End Sub

    Private Sub btnSetStation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetStation.Click
        Try
            ' If the grid has no current row, this throws and falls into the Catch message.
            Dim selectedLocCode = dgwStationList.Item(0, dgwStationList.CurrentRow.Index).Value.ToString
            Dim cmd = getCmd()

            cmd.Connection.Open()
            ' Clearing the flag for the whole branch before setting it on one row leaves at most
            ' one flagged location per branch. Swapping the two statements would clear the new
            ' choice too.
            cmd.CommandText = "update attendance_location set current_location_flag = '0' " &
                "where branchuuid = '" & WELSALIX3x.currentBranchUUID & "';"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "update attendance_location set current_location_flag = '1' " &
                "where locuuid = '" & selectedLocCode & "';"
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        Catch ex As Exception
            MsgBox("Please create a list of location first")
        End Try
        ' This runs even after a failure, so the label always reflects the stored state.
        lblStationValue.Text = attendance3x_cls.getCurrentStation(WELSALIX3x.currentBranchUUID)
    End Sub


    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If txtLocName.Text <> "" Then
            Dim cmd = getCmd()
            cmd.Connection.Open()
            Dim counter As Integer
            Dim newLocUuid As String = Guid.NewGuid.ToString
            Dim updateSqlCmd = ""

            ' The button caption is the mode switch. The grid click sets it to "Update", and
            ' saving or cancelling sets it back to "Add Station".
            If btnAdd.Text = "Add Station" Then
                If txtLocName.Text <> "" Then
                    ' The duplicate-name check is an exact, case-sensitive match against loaded
                    ' rows, and it runs only when adding.
                    For counter = 0 To (dgwStationList.Rows.Count - 1)
                        If txtLocName.Text = dgwStationList("locname", counter).Value.ToString Then
                            MsgBox("A station with the same name existed.")
                            Exit Sub
                        End If
                    Next
                End If
                updateSqlCmd = "insert into attendance_location(companyid, branchuuid, locuuid, locname, [status], " &
                    "datecreation, createdby, updatedon, updatedby, offline, " &
                    "current_location_flag) values('" & WELSALIX3x.companyid & "', '" & WELSALIX3x.currentBranchUUID & "', " &
                    "'" & newLocUuid & "', @locname, 'ACTIVE', '" &
                    Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.currentAdminID & "', '" &
                    Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.currentAdminID & "', '1', '0');"
            ElseIf btnAdd.Text = "Update" Then
                ' In Update mode the target is the locuuid in column 0 of the grid's current row.
                updateSqlCmd = "update attendance_location set locname = @locname, " &
                    "updatedon = '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', " &
                    "updatedby = '" & WELSALIX3x.currentAdminID & "', " &
                    "offline = '2' " &
                    "where locuuid = '" & dgwStationList.Item(0, dgwStationList.CurrentRow.Index).Value.ToString & "';"
            End If

            ' The statement is passed through tsql_mysql.t_my_insert before it runs. The location
            ' name is the only bound parameter.
            updateSqlCmd = tsql_mysql.t_my_insert(updateSqlCmd)
            cmd.CommandText = updateSqlCmd
            cmd.Parameters.AddWithValue("@locname", txtLocName.Text)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()

            ' The reader and type fields are saved through the default-type logic after the
            ' location row itself is written.
            addAttnLocDefaultType(selectedLocuuid, cboReaderSource.Text, CStr(cboAttnType.SelectedValue), selectedLocDefaultTypeuuid)
            loadStations()
            lblStationValue.Text = attendance3x_cls.getCurrentStation(WELSALIX3x.currentBranchUUID)

            ' These resets mirror btnCancel_Click and return the editor to add mode.
            txtLocName.Text = ""
            cboReaderSource.Text = ""
            cboAttnType.SelectedIndex = -1
            btnAdd.Text = "Add Station"
            selectedLocuuid = ""
            selectedLocDefaultTypeuuid = ""
        End If
    End Sub

    Private Sub dgwStationList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwStationList.CellClick
        btnAdd.Text = "Update"
        txtLocName.Text = CStr(dgwStationList("locname", dgwStationList.CurrentCell.RowIndex).Value)
        cboReaderSource.Text = CStr(dgwStationList("location_device", dgwStationList.CurrentCell.RowIndex).Value)
        ' An empty uuid selects the blank first entry from populateAttendanceTypeCbo.
        cboAttnType.SelectedValue = dgwStationList("attn_type_uuid", dgwStationList.CurrentCell.RowIndex).Value
        selectedLocuuid = dgwStationList("locuuid", dgwStationList.CurrentRow.Index).Value.ToString
        selectedLocDefaultTypeuuid = dgwStationList("attendance_loc_type_default_uuid", dgwStationList.CurrentRow.Index).Value.ToString
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        txtLocName.Text = ""
        cboReaderSource.Text = ""
        cboAttnType.SelectedIndex = -1
        btnAdd.Text = "Add Station"
        selectedLocuuid = ""
        selectedLocDefaultTypeuuid = ""
    End Sub

    Public Sub populateAttendanceTypeCbo()
        Dim attnTypeDt As New DataTable
        Dim sqlGetAttnType = ""
        sqlGetAttnType = "Select attn_type_uuid, attn_type From attendance_type " &
            "where companyid = '" & WELSALIX3x.companyid & "' and (offline <> '3' or offline is null) order by attn_type;"
        Dim adp = getAdp(sqlGetAttnType)
        adp.Fill(attnTypeDt)
        Dim newRow As DataRow
        newRow = attnTypeDt.NewRow()
        ' A blank row is placed at index 0 so "no type" can be selected and yields an empty uuid.
        ' addAttnLocDefaultType reads an empty uuid as no type.
        Dim row As String() = {"", ""}
        newRow.ItemArray = row
        attnTypeDt.Rows.InsertAt(newRow, 0)

        ' ValueMember and DisplayMember are set after DataSource, inside a layout suspension.
        cboAttnType.SuspendLayout()
        cboAttnType.DataSource = attnTypeDt
        cboAttnType.ValueMember = "attn_type_uuid"
        cboAttnType.DisplayMember = "attn_type"
        cboAttnType.ResumeLayout()
    End Sub

    Public Function checkReaderSource(locuuid As String, readerSource As String) As Boolean
        If selectedLocuuid <> "" Then
            Dim cmd = getCmd()
            cmd.Connection.Open()

            Dim sqlReaderSource As String = ""
            cmd.CommandText = sqlReaderSource
            cmd.Connection.Close()
        End If
    End Function

    Private Sub addAttnLocDefaultType(locuuid As String, readerSource As String, attnTypeuuid As String, loc_type_default_uuid As String)
        Dim cmd = getCmd()
        cmd.Connection.Open()
        Dim sqlCmd As String = ""
        ' This counts active default records for this location that already use the chosen reader
        ' name.
        sqlCmd = "select count(locuuid) from attendance_loc_type_default " &
            "where locuuid = '" & locuuid & "' " &
            "and location_device = @location_device " &
            "and (offline != '3' or offline is null);"
        cmd.CommandText = sqlCmd
        ' The parameter stays on the command, so the insert or update below reuses
        ' @location_device without adding it again.
        cmd.Parameters.AddWithValue("@location_device", readerSource)
        Dim exitingRecord As Integer = 0
        Try
            ' If the count query fails, exitingRecord stays 0. With a non-empty reader, that sends
            ' the flow to the insert branch.
            exitingRecord = CInt(cmd.ExecuteScalar())
        Catch ex As Exception

        End Try

        ' Example: row default X has reader "A". Saving with reader "A" counts 1 and takes the
        ' last branch, which updates X. Saving with reader "B" counts 0 and inserts a new record,
        ' leaving X in place. Saving with both fields blank marks X offline '3'. With no default
        ' uuid, the code always inserts.
        If loc_type_default_uuid = "" Or (exitingRecord = 0 And (readerSource) <> "") Then
            'insert new record
            Dim newAttendanceLocTypeDefault = Guid.NewGuid.ToString
            sqlCmd = "insert into attendance_loc_type_default(companyid, attendance_loc_type_default_uuid, " &
                "locuuid, location_device, attn_type_uuid, offline) values('" & WELSALIX3x.companyid & "', '" & newAttendanceLocTypeDefault & "', " &
                "'" & locuuid & "', @location_device, '" & attnTypeuuid & "', '1');"

        ElseIf readerSource = "" And attnTypeuuid = "" And loc_type_default_uuid <> "" Then
            ' Setting offline '3' removes the record from every query in this form.
            sqlCmd = "update attendance_loc_type_default set offline = '3' where attendance_loc_type_default_uuid = '" & loc_type_default_uuid & "';"
        Else
            'update record
            sqlCmd = "update attendance_loc_type_default set attn_type_uuid = '" & attnTypeuuid & "', " &
                "location_device = @location_device, " &
                "offline = '2' where attendance_loc_type_default_uuid = '" & loc_type_default_uuid & "';"
        End If

        cmd.CommandText = sqlCmd
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        ' Only the default-type record is dropped, not the location. The location still lists,
        ' with empty reader and type.
        If selectedLocDefaultTypeuuid <> "" Then
            Dim cmd = getCmd()
            Dim sqlCmd As String = ""
            cmd.Connection.Open()
            sqlCmd = "update attendance_loc_type_default set offline = '3' where attendance_loc_type_default_uuid = '" & selectedLocDefaultTypeuuid & "';"
            cmd.CommandText = sqlCmd
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()

            loadStations()
        End If

    End Sub
End Class
