' Maintains inventory locations and the time slots attached to each, using two grids backed by the
' inventorylocation and inventorylocation_timeslot tables. Clicking a location row copies it into
' the edit fields, stores its key in selectedlocuuid and loads that location's time slots;
' clicking a time slot row does the same with selectedtimeslotuuid. The Add buttons double as mode
' flags: their text switches to Update after a row click and back to Add when the fields are
' cleared, and each save handler branches on that text. After every successful write the affected
' grid is rebuilt by its layout method followed by its populate method.
Imports ixlavel.WelsalixOnline
Imports ixlavel
Imports System.Data.SqlClient

Public Class frmPosSettingInventoryLoc
    ''' <summary>
    ''' Key of the location picked in the grid; empty means none, which blocks location update,
    ''' delete, duplicate and any time slot add.
    ''' </summary>
    Dim selectedlocuuid As String = ""
    ''' <summary>
    ''' Key of the picked time slot; empty blocks time slot update and delete.
    ''' </summary>
    Dim selectedtimeslotuuid As String = ""

    ''' <summary>
    ''' The title gets setVersionName's text appended, and the country combo is filled before the
    ''' grid so that later row clicks can position it by country code.
    ''' </summary>
    Private Sub frmPosSettingInventoryLoc_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.Text = Me.Text + setVersionName(Me.Text)

        Dim cv As New ixlavel.clsVendor(WELSALIX3x, db_conn)
        cv.populateCountryCbo(cboCountry, "")

        layoutInventoryLocation()
        populateInventoryLocation()
    End Sub


    ''' <summary>
    ''' Drops all rows and columns and recreates them, so calling it before
    ''' populateInventoryLocation keeps a reload from stacking duplicate rows. The hidden locuuid
    ''' and countrycode columns carry keys that the click handler reads back.
    ''' </summary>
    Private Sub layoutInventoryLocation()
        dgwInventoryLoc.Rows.Clear()
        dgwInventoryLoc.Columns.Clear()
        dgwInventoryLoc.Columns.Add("locuuid", "locuuid")
        dgwInventoryLoc.Columns("locuuid").Visible = False
        dgwInventoryLoc.Columns.Add("locname", "Location")
        dgwInventoryLoc.Columns("locname").Width = 100
        dgwInventoryLoc.Columns.Add("locadd", "Address 1")
        dgwInventoryLoc.Columns("locadd").Width = 120
        dgwInventoryLoc.Columns.Add("locadd2", "Address 2")
        dgwInventoryLoc.Columns("locadd2").Width = 120
        dgwInventoryLoc.Columns.Add("city", "City")
        dgwInventoryLoc.Columns("city").Width = 80
        dgwInventoryLoc.Columns.Add("state", "State")
        dgwInventoryLoc.Columns("state").Width = 80
        dgwInventoryLoc.Columns.Add("postcode", "Postcode")
        dgwInventoryLoc.Columns("postcode").Width = 80
        dgwInventoryLoc.Columns.Add("countrycode", "countrycode")
        dgwInventoryLoc.Columns("countrycode").Visible = False
        dgwInventoryLoc.Columns.Add("country", "Country")
        dgwInventoryLoc.Columns("country").Width = 80
    End Sub

    ''' <summary>
    ''' Locations are soft-deleted by stamping datedelete: new rows get 1900-01-01 and deleted rows
    ''' get the current time, so the 2010-01-01 cutoff shows the first and hides the second. The
    ''' left join keeps locations whose country code has no match, leaving their Country cell blank.
    ''' </summary>
    Private Sub populateInventoryLocation()
        Dim cmd As SqlCommand, sqlstr As String
        cmd = getCmd()
        cmd.Connection.Open()
        sqlstr = ""

        sqlstr = "select locuuid, locname, locadd, locadd2, city, state, postcode, il.country, c.country_name from inventorylocation il " + _
                    "left join country c on c.country_id = il.country where (datedelete < '2010-01-01' or datedelete is null);"
        cmd.CommandText = sqlstr
        Dim dr As SqlDataReader = cmd.ExecuteReader()
        While dr.Read()
            ' Values are added by position, so this order must match layoutInventoryLocation's
            ' columns: the raw country code lands in the hidden countrycode column and
            ' country_name in the visible Country column. ToString turns database nulls into empty
            ' text.
            Dim row() As String = {dr("locuuid").ToString, dr("locname").ToString, dr("locadd").ToString, _
                                    dr("locadd2").ToString, dr("city").ToString, dr("state").ToString, _
                                    dr("postcode").ToString, dr("country").ToString, dr("country_name").ToString}
            dgwInventoryLoc.Rows.Add(row)
        End While
        dr.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Values come from the grid's current row. cboCountry is positioned by the hidden country code
    ''' rather than the displayed name. The time slot grid is rebuilt for the newly picked location,
    ''' and the button flips to Update so the next save edits this row instead of inserting.
    ''' </summary>
    Private Sub dgwInventoryLoc_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwInventoryLoc.CellClick

        selectedlocuuid = dgwInventoryLoc.Item("locuuid", dgwInventoryLoc.CurrentRow.Index).Value.ToString
        txtName.Text = dgwInventoryLoc.Item("locname", dgwInventoryLoc.CurrentRow.Index).Value.ToString
        txtSelectedLoc.Text = dgwInventoryLoc.Item("locname", dgwInventoryLoc.CurrentRow.Index).Value.ToString
        txtAdd1.Text = dgwInventoryLoc.Item("locadd", dgwInventoryLoc.CurrentRow.Index).Value.ToString
        txtAdd2.Text = dgwInventoryLoc.Item("locadd2", dgwInventoryLoc.CurrentRow.Index).Value.ToString
        txtCity.Text = dgwInventoryLoc.Item("city", dgwInventoryLoc.CurrentRow.Index).Value.ToString
        txtState.Text = dgwInventoryLoc.Item("state", dgwInventoryLoc.CurrentRow.Index).Value.ToString
        txtPostcode.Text = dgwInventoryLoc.Item("postcode", dgwInventoryLoc.CurrentRow.Index).Value.ToString
        cboCountry.SelectedValue = dgwInventoryLoc.Item("countrycode", dgwInventoryLoc.CurrentRow.Index).Value.ToString

        layoutInventoryTimeSlot()
        populateInventoryTimeSlot(selectedlocuuid)
        btnAddInv.Text = "Update"
    End Sub

    ''' <summary>
    ''' Resets both the location and its time slot edit state; the time slot grid itself keeps its
    ''' rows until another location is clicked.
    ''' </summary>
    Private Sub clearInventoryLocation()
        clearLocationTimeSlot()
        selectedlocuuid = ""
        txtName.Text = ""
        txtSelectedLoc.Text = ""
        txtAdd1.Text = ""
        txtAdd2.Text = ""
        txtCity.Text = ""
        txtState.Text = ""
        txtPostcode.Text = ""
        cboCountry.SelectedIndex = -1
        btnAddInv.Text = "Add"
    End Sub

    ''' <summary>
    ''' Both pickers go back to the current time and the button returns to Add, so the next time
    ''' slot save inserts.
    ''' </summary>
    Private Sub clearLocationTimeSlot()
        selectedtimeslotuuid = ""
        txtDesc.Text = ""
        dtpTimeFrom.Value = Date.Now
        dtpTimeTo.Value = Date.Now
        btnAddTime.Text = "Add"
    End Sub

    ''' <summary>
    ''' Branches on the button text: Add inserts a new row with a fresh GUID key, Update rewrites
    ''' the selected row through parameters. With Update showing but no selection, it only opens and
    ''' closes the connection.
    ''' </summary>
    Private Sub btnAddInv_Click(sender As Object, e As System.EventArgs) Handles btnAddInv.Click
        Dim cmd As SqlCommand, sqlstr As String
        cmd = getCmd()
        cmd.Connection.Open()
        sqlstr = ""

        If btnAddInv.Text = "Add" Then
            Dim uuid As String = Guid.NewGuid.ToString

            ' Unused account columns and webadd are written as empty strings, datedelete as
            ' 1900-01-01 so the row passes the list filter, and offline as 1. Typed text goes
            ' through qualifySQL before being spliced into the statement.
            sqlstr = "insert into inventorylocation([companyid], [locuuid], [locname], [pettycashgluuid], [ccgluuid], " & _
                                                   "[orgluuid], [locadd], [locadd2], [city], [state], [postcode], [country], " & _
                                                   "[webadd], [branchid], [datecreation], [datedelete], [dateupdate], " & _
                                                   "[insertby], [updateby], [csgluuid], [branchuuid], [offline]) " & _
                                                   "values('" & WELSALIX3x.companyid & "', '" & uuid & "', '" & _
                                                   qualifySQL(txtName.Text) & "', '', " & _
                                                   "'', '', '" & _
                                                   qualifySQL(txtAdd1.Text) & "', '" & _
                                                   qualifySQL(txtAdd2.Text) & "', " & _
                                                   "'" & qualifySQL(txtCity.Text) & "', '" & qualifySQL(txtState.Text) & "', '" & qualifySQL(txtPostcode.Text) & "', '" & qualifySQL(Convert.ToString(cboCountry.SelectedValue)) & "', " & _
                                                   "'', '" & WELSALIXAdmin3x.getBranchID & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1900-01-01 00:00:00', " & _
                                                   "'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.currentAdminID & "', '" & _
                                                    WELSALIX3x.currentAdminID & "', '', " & _
                                                   "'" & WELSALIX3x.currentBranchUUID & "', '1');"
            ' The finished statement passes through tsql_mysql.t_my_insert, and the text it
            ' returns is what runs.
            sqlstr = tsql_mysql.t_my_insert(sqlstr)
            cmd.CommandText = sqlstr

            Try
                cmd.ExecuteNonQuery()
                clsTopMostMessageBox.Show("", "New location inserted successfully", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Clearing first resets the mode to Add, then the grid is rebuilt to show the new
                ' row. On failure the fields are left as typed so the user can retry.
                clearInventoryLocation()
                layoutInventoryLocation()
                populateInventoryLocation()
            Catch ex As Exception
                clsTopMostMessageBox.Show("", "New location insert failed", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        ElseIf btnAddInv.Text = "Update" And selectedlocuuid <> "" Then
            ' Every edit sets offline to 2, whereas inserts use 1; companyid, branch and creation
            ' fields are left untouched.
            sqlstr = "update inventorylocation set locname = @locname, " & _
                                                  "locadd = @locadd, " & _
                                                  "locadd2 = @locadd2, " & _
                                                  "city = @city, " & _
                                                  "state = @state, " & _
                                                  "postcode = @postcode, " & _
                                                  "country = @country, " & _
                                                  "dateupdate = @dateupdate, " & _
                                                  "updateby = @updateby, " & _
                                                  "offline = '2' " & _
                                                  "where locuuid = @locuuid;"
            cmd.CommandText = sqlstr
            cmd.Parameters.AddWithValue("@locname", txtName.Text)
            cmd.Parameters.AddWithValue("@locadd", txtAdd1.Text)
            cmd.Parameters.AddWithValue("@locadd2", txtAdd2.Text)
            cmd.Parameters.AddWithValue("@city", txtCity.Text)
            cmd.Parameters.AddWithValue("@state", txtState.Text)
            cmd.Parameters.AddWithValue("@postcode", txtPostcode.Text)
            ' Convert.ToString yields an empty string when no country is selected.
            cmd.Parameters.AddWithValue("@country", Convert.ToString(cboCountry.SelectedValue))
            cmd.Parameters.AddWithValue("@dateupdate", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@updateby", Convert.ToString(WELSALIX3x.currentAdminID))
            cmd.Parameters.AddWithValue("@locuuid", selectedlocuuid)
            Try
                cmd.ExecuteNonQuery()
                clsTopMostMessageBox.Show("", "Location updated successfully", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
                clearInventoryLocation()
                layoutInventoryLocation()
                populateInventoryLocation()
            Catch ex As Exception
                clsTopMostMessageBox.Show("", "Location update failed", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

        cmd.Connection.Close()

    End Sub

    Private Sub btnCancelInv_Click(sender As Object, e As System.EventArgs) Handles btnCancelInv.Click
        clearInventoryLocation()
    End Sub

    ''' <summary>
    ''' Soft delete: stamping datedelete with the current time puts the row past the 2010-01-01
    ''' cutoff used by populateInventoryLocation, so it leaves the grid while staying in the table.
    ''' </summary>
    Private Sub btnDelInv_Click(sender As Object, e As System.EventArgs) Handles btnDelInv.Click
        If selectedlocuuid <> "" Then
            Dim cmd As SqlCommand, sqlstr As String
            cmd = getCmd()
            cmd.Connection.Open()
            sqlstr = ""
            sqlstr = "update inventorylocation set datedelete = @datedelete, " + _
                                                  "offline = '2' " + _
                                                  "where locuuid = @locuuid;"
            cmd.CommandText = sqlstr
            cmd.Parameters.AddWithValue("@datedelete", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@locuuid", selectedlocuuid)
            Try
                cmd.ExecuteNonQuery()
                clsTopMostMessageBox.Show("", "Location removed successfully", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
                clearInventoryLocation()
                layoutInventoryLocation()
                populateInventoryLocation()
            Catch ex As Exception
                clsTopMostMessageBox.Show("", "Location remove failed", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            cmd.Connection.Close()
        End If
    End Sub


    ''' <summary>
    ''' Same rebuild pattern as the location grid; the hidden timeslotuuid column is read back by
    ''' dgwTimeSlot_CellClick.
    ''' </summary>
    Private Sub layoutInventoryTimeSlot()
        dgwTimeSlot.Rows.Clear()
        dgwTimeSlot.Columns.Clear()
        dgwTimeSlot.Columns.Add("timeslotuuid", "timeslotuuid")
        dgwTimeSlot.Columns("timeslotuuid").Visible = False
        dgwTimeSlot.Columns.Add("timeslot_desc", "Description")
        dgwTimeSlot.Columns("timeslot_desc").Width = 200
        dgwTimeSlot.Columns.Add("timeslot_from", "From")
        dgwTimeSlot.Columns("timeslot_from").Width = 120
        dgwTimeSlot.Columns.Add("timeslot_to", "To")
        dgwTimeSlot.Columns("timeslot_to").Width = 120
    End Sub

    ''' <summary>
    ''' The argument only decides whether to query; the filter value itself comes from
    ''' selectedlocuuid, which is what every caller passes. Slots whose offline flag is 3 count as
    ''' removed and are skipped, while null flags are kept.
    ''' </summary>
    Private Sub populateInventoryTimeSlot(locuuid As String)
        If locuuid <> "" Then
            Dim cmd As SqlCommand, sqlstr As String
            cmd = getCmd()
            cmd.Connection.Open()
            sqlstr = ""

            sqlstr = "select timeslotuuid, timeslot_desc, timeslot_from, timeslot_to " + _
                        "from inventorylocation_timeslot where locuuid = @locuuid and (offline != '3' or offline is null);"
            cmd.CommandText = sqlstr
            cmd.Parameters.AddWithValue("@locuuid", selectedlocuuid)
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            While dr.Read()
                ' Stored date-times are shown as 12-hour clock text, e.g. a from value of 14:30
                ' becomes 02:30 PM. The date part is dropped, and dgwTimeSlot_CellClick depends on
                ' this format when reading the cells back.
                Dim row() As String = {dr("timeslotuuid").ToString, dr("timeslot_desc").ToString, _
                                        DateTime.Parse(dr("timeslot_from")).ToString("hh:mm tt"), _
                                        DateTime.Parse(dr("timeslot_to")).ToString("hh:mm tt")}
                dgwTimeSlot.Rows.Add(row)
            End While
            dr.Close()
            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Time slots belong to the selected location, so nothing happens without one. Add inserts with
    ''' a new GUID and offline 1; Update needs a selected slot and sets offline to 2.
    ''' </summary>
    Private Sub btnAddTime_Click(sender As Object, e As System.EventArgs) Handles btnAddTime.Click
        If selectedlocuuid <> "" Then

            Dim cmd As SqlCommand, sqlstr As String
            cmd = getCmd()
            cmd.Connection.Open()
            sqlstr = ""

            If btnAddTime.Text = "Add" Then
                Dim uuid As String = Guid.NewGuid.ToString

                ' Both pickers are stored as full date-times, including the date, even though the
                ' grid shows back only the time.
                sqlstr = "insert into inventorylocation_timeslot([companyid], [timeslotuuid], [timeslot_desc], [timeslot_from], [timeslot_to], [locuuid], [offline]) " + _
                            "values('" + WELSALIX3x.companyid + "', '" + uuid + "', '" + qualifySQL(txtDesc.Text) + "', '" + _
                                dtpTimeFrom.Value.ToString("yyyy-MM-dd HH:mm:ss") + "', '" + _
                                dtpTimeTo.Value.ToString("yyyy-MM-dd HH:mm:ss") + "', '" + qualifySQL(selectedlocuuid) + "', '1');"

                sqlstr = tsql_mysql.t_my_insert(sqlstr)
                cmd.CommandText = sqlstr
                Try
                    cmd.ExecuteNonQuery()
                    clsTopMostMessageBox.Show("", "New Time slot inserted successfully", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' The location selection is kept, so the grid reloads the same location's
                    ' slots.
                    clearLocationTimeSlot()
                    layoutInventoryTimeSlot()
                    populateInventoryTimeSlot(selectedlocuuid)
                Catch ex As Exception
                    clsTopMostMessageBox.Show("", "New Time slot insert failed", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            ElseIf btnAddTime.Text = "Update" And selectedtimeslotuuid <> "" Then
                sqlstr = "update inventorylocation_timeslot set timeslot_desc = @timeslot_desc, " + _
                            "timeslot_from = @timeslot_from, " + _
                            "timeslot_to = @timeslot_to, " + _
                            "offline = '2' " + _
                            "where timeslotuuid = @timeslotuuid;"
                cmd.CommandText = sqlstr
                cmd.Parameters.AddWithValue("@timeslot_desc", txtDesc.Text)
                cmd.Parameters.AddWithValue("@timeslot_from", dtpTimeFrom.Value.ToString("yyyy-MM-dd HH:mm:ss"))
                cmd.Parameters.AddWithValue("@timeslot_to", dtpTimeTo.Value.ToString("yyyy-MM-dd HH:mm:ss"))
                cmd.Parameters.AddWithValue("@timeslotuuid", selectedtimeslotuuid)
                Try
                    cmd.ExecuteNonQuery()
                    clsTopMostMessageBox.Show("", "Time slot updated successfully", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
                    clearLocationTimeSlot()
                    layoutInventoryTimeSlot()
                    populateInventoryTimeSlot(selectedlocuuid)
                Catch ex As Exception
                    clsTopMostMessageBox.Show("", "Time slot update failed", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If

            cmd.Connection.Close()

        End If
    End Sub

    Private Sub btnCancelTime_Click(sender As Object, e As System.EventArgs) Handles btnCancelTime.Click
        clearLocationTimeSlot()
    End Sub

    ''' <summary>
    ''' Removal sets offline to 3, which populateInventoryTimeSlot filters out; the row itself stays
    ''' in the table.
    ''' </summary>
    Private Sub btnDelTime_Click(sender As Object, e As System.EventArgs) Handles btnDelTime.Click
        If selectedtimeslotuuid <> "" Then
            Dim cmd As SqlCommand, sqlstr As String
            cmd = getCmd()
            cmd.Connection.Open()
            sqlstr = ""
            sqlstr = "update inventorylocation_timeslot set offline = '3' where timeslotuuid = @timeslotuuid;"
            cmd.CommandText = sqlstr
            cmd.Parameters.AddWithValue("@timeslotuuid", selectedtimeslotuuid)
            Try
                cmd.ExecuteNonQuery()
                clsTopMostMessageBox.Show("", "Time slot removed successfully", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
                clearLocationTimeSlot()
                layoutInventoryTimeSlot()
                populateInventoryTimeSlot(selectedlocuuid)
            Catch ex As Exception
                clsTopMostMessageBox.Show("", "Time slot remove failed", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' The grid holds only 12-hour time text, so each picker is rebuilt from today's date followed
    ''' by that text, e.g. today's date plus 02:30 PM, and the combined string is converted when
    ''' assigned to Value. Saving after this click therefore stores today's date with the shown
    ''' time.
    ''' </summary>
    Private Sub dgwTimeSlot_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwTimeSlot.CellClick

        selectedtimeslotuuid = dgwTimeSlot.Item("timeslotuuid", dgwTimeSlot.CurrentRow.Index).Value.ToString
        txtDesc.Text = dgwTimeSlot.Item("timeslot_desc", dgwTimeSlot.CurrentRow.Index).Value.ToString
        dtpTimeFrom.Value = DateTime.Now.ToString("yyyy-MM-dd") + " " + dgwTimeSlot.Item("timeslot_from", dgwTimeSlot.CurrentRow.Index).Value.ToString
        dtpTimeTo.Value = DateTime.Now.ToString("yyyy-MM-dd") + " " + dgwTimeSlot.Item("timeslot_to", dgwTimeSlot.CurrentRow.Index).Value.ToString
        btnAddTime.Text = "Update"

    End Sub

    ''' <summary>
    ''' Copies the selected location into a new row with a fresh GUID and -dup appended to its name.
    ''' Account fields, branch and the insert and update users are carried over, creation and update
    ''' times are set to now, and datedelete is reset to 1900-01-01 so the copy passes the list
    ''' filter. Only the location row is copied; its time slots are not.
    ''' </summary>
    Private Sub btnDuplicate_Click(sender As Object, e As System.EventArgs) Handles btnDuplicate.Click
        If selectedlocuuid = "" Then
            MsgBox("Please select a location to duplicate.")
            Exit Sub
        End If
        Dim sqlstr As String, cmd As SqlCommand, dr As SqlDataReader, uuid As String
        cmd = getCmd()
        cmd.Connection.Open()

        sqlstr = "select * from inventorylocation where locuuid = @locuuid"
        cmd.CommandText = sqlstr
        cmd.Parameters.AddWithValue("@locuuid", selectedlocuuid)
        dr = cmd.ExecuteReader

        uuid = Guid.NewGuid.ToString
        ' The source row's values are read here and spliced into the insert text before the reader
        ' is closed.
        dr.Read()

        sqlstr = "insert into inventorylocation([companyid], [locuuid], [locname], [pettycashgluuid], [ccgluuid], " & _
                                                "[orgluuid], [locadd], [locadd2], [city], [state], [postcode], [country], " & _
                                                "[webadd], [branchid], [datecreation], [datedelete], [dateupdate], " & _
                                                "[insertby], [updateby], [csgluuid], [branchuuid], [offline]) " & _
                                                "values('" & qualifySQL(dr("companyid").ToString) & "', '" & uuid & "', '" & _
                                                qualifySQL(dr("locname").ToString) & "-dup" & _
                                                "', '" + qualifySQL(dr("pettycashgluuid").ToString) + "', " & _
                                                "'" + qualifySQL(dr("ccgluuid").ToString) + "', '" + qualifySQL(dr("orgluuid").ToString) + "', '" & _
                                                qualifySQL(dr("locadd").ToString) & "', '" & _
                                                qualifySQL(dr("locadd2").ToString) & "', " & _
                                                "'" & qualifySQL(dr("city").ToString) & "', '" & qualifySQL(dr("state").ToString) & "', '" & qualifySQL(dr("postcode").ToString) & "', '" & _
                                                qualifySQL(dr("country").ToString) & "', " & _
                                                "'', '" & qualifySQL(dr("branchid").ToString) & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1900-01-01 00:00:00', " & _
                                                "'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & qualifySQL(dr("insertby").ToString) & "', '" & _
                                                 qualifySQL(dr("updateby").ToString) & "', '" & qualifySQL(dr("csgluuid").ToString) & "', " & _
                                                "'" & qualifySQL(dr("branchuuid").ToString) & "', '1');"
        sqlstr = tsql_mysql.t_my_insert(sqlstr)
        ' The reader has to be closed before ExecuteNonQuery reuses the same connection. Clearing
        ' parameters removes @locuuid, which the new insert text does not use.
        dr.Close()
        cmd.Parameters.Clear()
        cmd.CommandText = sqlstr

        Try
            cmd.ExecuteNonQuery()
            clsTopMostMessageBox.Show("", "Duplicate location inserted successfully", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
            clearInventoryLocation()
            layoutInventoryLocation()
            populateInventoryLocation()
        Catch ex As Exception
            clsTopMostMessageBox.Show("", "Duplicate location insert failed", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        cmd.Connection.Close()
    End Sub
End Class
