' Saves, reloads, deletes and closes for a floor-plan layout editor whose items sit in four
' arrays: cashiers, tables, doors and dashed lines. Each item is shown as a picture box on the
' tool strip container's content panel. Saving walks every array and writes each item to the
' pos_layout table, inserting items without a uuid and updating those with one. It then clears the
' panel and arrays and reloads the chosen floor from the database. Deleting marks one selected row
' as scrapped and drops its picture and array slot. Reset always runs before Populate here, so
' each reload starts from empty arrays and an empty panel.
Imports System.Data.SqlClient

Partial Public Class frmLayout3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Persists every non-empty slot of the four arrays for the given floor, one statement per item
    ''' on a single shared command and connection, then rebuilds the view. The return value joins
    ''' four section strings with the "(^|^)" separator.
    ''' </summary>
    Private Function generateLocStr(ByVal floor As String) As String
        ' getCmd supplies the command and its connection, which is opened once here. Every
        ' statement in the four loops runs on it, so the connection is closed only after the last
        ' loop.
        Dim sqlcmd As SqlCommand = getCmd()

        sqlcmd.Connection.Open()

        Dim CsloctorStr As String = ""
        ' Empty array slots, such as those left by btnDelete, are skipped.
        For Each clsItem In cashier
            If clsItem IsNot Nothing Then
                ' Clearing is needed because the same command is reused. Without it the previous
                ' item's parameters would still be attached, and adding the same names again would
                ' clash.
                sqlcmd.Parameters.Clear()
                ' An empty item_uuid marks an item that has never been saved; any other value
                ' names the existing row to update.
                If Not clsItem.item_uuid = "" Then
                    ' Updates set offline to '2' and stamp updated_by and updated_on, while the
                    ' inserts set offline to '1' and stamp created_by and created_on. Flip,
                    ' mirror, x and y are stored as their text forms.
                    sqlcmd.CommandText = "update pos_layout set pos_layout_flip = @flip, pos_layout_mirror = @mirror, pos_layout_x = @x, pos_layout_y = @y, color = @color, pos_layout_name = @name, pos_layout_id = @id, offline = '2', updated_by = @user, updated_on = @date, pos_floor = @floor where pos_layout_uuid = @uuid;"
                    sqlcmd.Parameters.AddWithValue("@flip", clsItem.isFlip.ToString)
                    sqlcmd.Parameters.AddWithValue("@mirror", clsItem.isMirror.ToString)
                    sqlcmd.Parameters.AddWithValue("@x", clsItem.currentX.ToString)
                    sqlcmd.Parameters.AddWithValue("@y", clsItem.currentY.ToString)
                    sqlcmd.Parameters.AddWithValue("@color", If(clsItem.item_color, ""))
                    sqlcmd.Parameters.AddWithValue("@name", If(clsItem.item_name, ""))
                    sqlcmd.Parameters.AddWithValue("@id", clsItem.item_No.ToString)
                    ' Null shared values are bound as empty strings through the two-argument If,
                    ' so AddWithValue never receives Nothing.
                    sqlcmd.Parameters.AddWithValue("@user", If(WELSALIX3x.currentAdminID, ""))
                    ' The timestamp is bound as local time text in year-month-day order with a
                    ' 24-hour clock.
                    sqlcmd.Parameters.AddWithValue("@date", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                    sqlcmd.Parameters.AddWithValue("@floor", If(floor, ""))
                    sqlcmd.Parameters.AddWithValue("@uuid", clsItem.item_uuid)
                Else
                    ' A fresh Guid becomes the row key. It is not written back to clsItem, but the
                    ' reload at the end of this method reads it back from the table.
                    Dim guidStr As String = Guid.NewGuid.ToString
                    ' Cashier rows are inserted with type 'csh', id '0' and scrapped '0', and are
                    ' tagged with the current company and branch.
                    sqlcmd.CommandText = "insert into pos_layout(pos_layout_uuid, color, pos_layout_id, companyid, branchuuid, pos_layout_type, pos_layout_flip, pos_layout_mirror, pos_layout_x, pos_layout_y, pos_layout_name, pos_layout_scrapped, created_by, created_on, pos_floor, offline) values(@uuid, @color, '0', @companyid, @branchuuid, 'csh', @flip, @mirror, @x, @y, @name, '0', @user, @date, @floor, '1')"
                    sqlcmd.Parameters.AddWithValue("@uuid", guidStr)
                    sqlcmd.Parameters.AddWithValue("@color", If(clsItem.item_color, ""))
                    sqlcmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                    sqlcmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
                    sqlcmd.Parameters.AddWithValue("@flip", clsItem.isFlip.ToString)
                    sqlcmd.Parameters.AddWithValue("@mirror", clsItem.isMirror.ToString)
                    sqlcmd.Parameters.AddWithValue("@x", clsItem.currentX.ToString)
                    sqlcmd.Parameters.AddWithValue("@y", clsItem.currentY.ToString)
                    sqlcmd.Parameters.AddWithValue("@name", If(clsItem.item_name, ""))
                    sqlcmd.Parameters.AddWithValue("@user", If(WELSALIX3x.currentAdminID, ""))
                    sqlcmd.Parameters.AddWithValue("@date", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                    sqlcmd.Parameters.AddWithValue("@floor", If(floor, ""))
                End If
                ' Runs whichever statement the branch chose; an update whose uuid matches no row
                ' changes nothing.
                sqlcmd.ExecuteNonQuery()
            End If
        Next


        ' Tables follow the same insert-or-update pattern, but they also store a scan id and
        ' number new rows.
        Dim TblloctorStr As String = ""
        For Each clsItem In table
            If clsItem IsNot Nothing Then
                sqlcmd.Parameters.Clear()
                ' As for cashiers, a non-empty uuid selects the update path.
                If Not clsItem.item_uuid = "" Then
                    sqlcmd.CommandText = "update pos_layout set pos_layout_flip = @flip, pos_layout_mirror = @mirror, pos_layout_x = @x, pos_layout_y = @y, color = @color, pos_layout_name = @name, pos_layout_id = @id, offline = '2', updated_by = @user, updated_on = @date, pos_floor = @floor, pos_layout_scanid = @scanid where pos_layout_uuid = @uuid;"
                    sqlcmd.Parameters.AddWithValue("@flip", clsItem.isFlip.ToString)
                    sqlcmd.Parameters.AddWithValue("@mirror", clsItem.isMirror.ToString)
                    sqlcmd.Parameters.AddWithValue("@x", clsItem.currentX.ToString)
                    sqlcmd.Parameters.AddWithValue("@y", clsItem.currentY.ToString)
                    sqlcmd.Parameters.AddWithValue("@color", If(clsItem.item_color, ""))
                    ' A table with an empty name is saved under its number, so item_No 5 with name
                    ' "" gives pos_layout_name "5".
                    sqlcmd.Parameters.AddWithValue("@name", If(Not clsItem.item_name = "", clsItem.item_name, clsItem.item_No.ToString))
                    sqlcmd.Parameters.AddWithValue("@id", clsItem.item_No.ToString)
                    sqlcmd.Parameters.AddWithValue("@user", If(WELSALIX3x.currentAdminID, ""))
                    sqlcmd.Parameters.AddWithValue("@date", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                    sqlcmd.Parameters.AddWithValue("@floor", If(floor, ""))
                    ' A null scan id is stored as an empty string, matching the coalesce default
                    ' that Populate reads back.
                    sqlcmd.Parameters.AddWithValue("@scanid", If(clsItem.scanID, ""))
                    sqlcmd.Parameters.AddWithValue("@uuid", clsItem.item_uuid)
                Else
                    Dim guidStr As String = Guid.NewGuid.ToString
                    ' getLayoutNumber supplies the number for a new table, used for pos_layout_id
                    ' and, when the name is empty, for pos_layout_name. If it returns 7 and
                    ' item_name is "", both columns get "7".
                    Dim itemNo As Integer = getLayoutNumber()
                    sqlcmd.CommandText = "insert into pos_layout(pos_layout_uuid, color, pos_layout_id, companyid, branchuuid, pos_layout_type, pos_layout_flip, pos_layout_mirror, pos_layout_x, pos_layout_y, pos_layout_name, pos_layout_scrapped, created_by, created_on, pos_floor, pos_layout_scanid, offline) values(@uuid, @color, @id, @companyid, @branchuuid, 'tbl', @flip, @mirror, @x, @y, @name, '0', @user, @date, @floor, @scanid, '1')"
                    sqlcmd.Parameters.AddWithValue("@uuid", guidStr)
                    sqlcmd.Parameters.AddWithValue("@color", If(clsItem.item_color, ""))
                    sqlcmd.Parameters.AddWithValue("@id", CStr(itemNo))
                    sqlcmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                    sqlcmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
                    sqlcmd.Parameters.AddWithValue("@flip", clsItem.isFlip.ToString)
                    sqlcmd.Parameters.AddWithValue("@mirror", clsItem.isMirror.ToString)
                    sqlcmd.Parameters.AddWithValue("@x", clsItem.currentX.ToString)
                    sqlcmd.Parameters.AddWithValue("@y", clsItem.currentY.ToString)
                    sqlcmd.Parameters.AddWithValue("@name", If(clsItem.item_name = "", CStr(itemNo), clsItem.item_name))
                    sqlcmd.Parameters.AddWithValue("@user", If(WELSALIX3x.currentAdminID, ""))
                    sqlcmd.Parameters.AddWithValue("@date", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                    sqlcmd.Parameters.AddWithValue("@floor", If(floor, ""))
                    sqlcmd.Parameters.AddWithValue("@scanid", If(clsItem.scanID, ""))
                End If
                sqlcmd.ExecuteNonQuery()
            End If
        Next

        Dim DorrloctorStr As String = ""
        ' Doors follow the cashier pattern exactly, except for the type code written on insert.
        For Each clsItem In door
            If clsItem IsNot Nothing Then
                sqlcmd.Parameters.Clear()
                If Not clsItem.item_uuid = "" Then
                    sqlcmd.CommandText = "update pos_layout set pos_layout_flip = @flip, pos_layout_mirror = @mirror, pos_layout_x = @x, pos_layout_y = @y, color = @color, pos_layout_name = @name, pos_layout_id = @id, offline = '2', updated_by = @user, updated_on = @date, pos_floor = @floor where pos_layout_uuid = @uuid;"
                    sqlcmd.Parameters.AddWithValue("@flip", clsItem.isFlip.ToString)
                    sqlcmd.Parameters.AddWithValue("@mirror", clsItem.isMirror.ToString)
                    sqlcmd.Parameters.AddWithValue("@x", clsItem.currentX.ToString)
                    sqlcmd.Parameters.AddWithValue("@y", clsItem.currentY.ToString)
                    sqlcmd.Parameters.AddWithValue("@color", If(clsItem.item_color, ""))
                    sqlcmd.Parameters.AddWithValue("@name", If(clsItem.item_name, ""))
                    sqlcmd.Parameters.AddWithValue("@id", clsItem.item_No.ToString)
                    sqlcmd.Parameters.AddWithValue("@user", If(WELSALIX3x.currentAdminID, ""))
                    sqlcmd.Parameters.AddWithValue("@date", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                    sqlcmd.Parameters.AddWithValue("@floor", If(floor, ""))
                    sqlcmd.Parameters.AddWithValue("@uuid", clsItem.item_uuid)
                Else
                    Dim guidStr As String = Guid.NewGuid.ToString
                    ' Door rows use type 'dor' and, like cashiers, id '0'.
                    sqlcmd.CommandText = "insert into pos_layout(pos_layout_uuid, color, pos_layout_id, companyid, branchuuid, pos_layout_type, pos_layout_flip, pos_layout_mirror, pos_layout_x, pos_layout_y, pos_layout_name, pos_layout_scrapped, created_by, created_on, pos_floor, offline) values(@uuid, @color, '0', @companyid, @branchuuid, 'dor', @flip, @mirror, @x, @y, @name, '0', @user, @date, @floor, '1')"
                    sqlcmd.Parameters.AddWithValue("@uuid", guidStr)
                    sqlcmd.Parameters.AddWithValue("@color", If(clsItem.item_color, ""))
                    sqlcmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                    sqlcmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
                    sqlcmd.Parameters.AddWithValue("@flip", clsItem.isFlip.ToString)
                    sqlcmd.Parameters.AddWithValue("@mirror", clsItem.isMirror.ToString)
                    sqlcmd.Parameters.AddWithValue("@x", clsItem.currentX.ToString)
                    sqlcmd.Parameters.AddWithValue("@y", clsItem.currentY.ToString)
                    sqlcmd.Parameters.AddWithValue("@name", If(clsItem.item_name, ""))
                    sqlcmd.Parameters.AddWithValue("@user", If(WELSALIX3x.currentAdminID, ""))
                    sqlcmd.Parameters.AddWithValue("@date", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                    sqlcmd.Parameters.AddWithValue("@floor", If(floor, ""))
                End If
                sqlcmd.ExecuteNonQuery()
            End If
        Next


        Dim DlinloctorStr As String = ""
        ' Dashed lines follow the same pattern, with the rotation added on insert.
        For Each clsItem In dashedLine
            If clsItem IsNot Nothing Then
                sqlcmd.Parameters.Clear()
                If Not clsItem.item_uuid = "" Then
                    sqlcmd.CommandText = "update pos_layout set pos_layout_flip = @flip, pos_layout_mirror = @mirror, pos_layout_x = @x, pos_layout_y = @y, color = @color, pos_layout_name = @name, pos_layout_id = @id, offline = '2', updated_by = @user, updated_on = @date, pos_floor = @floor where pos_layout_uuid = @uuid;"
                    sqlcmd.Parameters.AddWithValue("@flip", clsItem.isFlip.ToString)
                    sqlcmd.Parameters.AddWithValue("@mirror", clsItem.isMirror.ToString)
                    sqlcmd.Parameters.AddWithValue("@x", clsItem.currentX.ToString)
                    sqlcmd.Parameters.AddWithValue("@y", clsItem.currentY.ToString)
                    sqlcmd.Parameters.AddWithValue("@color", If(clsItem.item_color, ""))
                    sqlcmd.Parameters.AddWithValue("@name", If(clsItem.item_name, ""))
                    sqlcmd.Parameters.AddWithValue("@id", clsItem.item_No.ToString)
                    sqlcmd.Parameters.AddWithValue("@user", If(WELSALIX3x.currentAdminID, ""))
                    sqlcmd.Parameters.AddWithValue("@date", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                    sqlcmd.Parameters.AddWithValue("@floor", If(floor, ""))
                    sqlcmd.Parameters.AddWithValue("@uuid", clsItem.item_uuid)
                Else
                    Dim guidStr As String = Guid.NewGuid.ToString
                    ' Dashed lines use type 'lin' and are the only kind that stores a rotation.
                    ' Only this insert writes pos_layout_rotate, so the update above leaves the
                    ' stored rotation unchanged.
                    sqlcmd.CommandText = "insert into pos_layout(pos_layout_uuid, color, pos_layout_id, companyid, branchuuid, pos_layout_type, pos_layout_flip, pos_layout_mirror, pos_layout_x, pos_layout_y, pos_layout_name, pos_layout_scrapped, created_by, created_on, pos_floor, pos_layout_rotate, offline) values(@uuid, @color, '0', @companyid, @branchuuid, 'lin', @flip, @mirror, @x, @y, @name, '0', @user, @date, @floor, @rotate, '1')"
                    sqlcmd.Parameters.AddWithValue("@uuid", guidStr)
                    sqlcmd.Parameters.AddWithValue("@color", If(clsItem.item_color, ""))
                    sqlcmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                    sqlcmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
                    sqlcmd.Parameters.AddWithValue("@flip", clsItem.isFlip.ToString)
                    sqlcmd.Parameters.AddWithValue("@mirror", clsItem.isMirror.ToString)
                    sqlcmd.Parameters.AddWithValue("@x", clsItem.currentX.ToString)
                    sqlcmd.Parameters.AddWithValue("@y", clsItem.currentY.ToString)
                    sqlcmd.Parameters.AddWithValue("@name", If(clsItem.item_name, ""))
                    sqlcmd.Parameters.AddWithValue("@user", If(WELSALIX3x.currentAdminID, ""))
                    sqlcmd.Parameters.AddWithValue("@date", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                    sqlcmd.Parameters.AddWithValue("@floor", If(floor, ""))
                    sqlcmd.Parameters.AddWithValue("@rotate", CStr(clsItem.rotate))
                End If
                sqlcmd.ExecuteNonQuery()
            End If
        Next

        Dim finalStr As String = CsloctorStr & "(^|^)" & TblloctorStr & "(^|^)" & DorrloctorStr & "(^|^)" & DlinloctorStr
        ' Closed before the reload, which obtains and opens a command of its own.
        sqlcmd.Connection.Close()

        ' Rebuilding from the database replaces the in-memory items. New items then carry their
        ' generated uuids, so a second save updates them instead of inserting them again.
        Reset()
        Populate(cboFloor.SelectedValue)

        Return finalStr
    End Function

    ''' <summary>
    ''' Discards unsaved changes by clearing the panel and arrays and reloading the floor selected
    ''' in cboFloor.
    ''' </summary>
    Private Sub BtnReset_Click(sender As Object, e As EventArgs) Handles BtnReset.Click
        Reset()
        Populate(cboFloor.SelectedValue)
    End Sub

    ''' <summary>
    ''' Soft-deletes the selected item: the row stays in pos_layout with scrapped '1' and offline
    ''' '2', and Populate's filter then hides it.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim sqlcmd As SqlCommand = getCmd()

        sqlcmd.Connection.Open()

        Try
            ' A selectedItemidx of -1 means nothing is selected; the method then only opens and
            ' closes the connection.
            If selectedItemidx > -1 Then
                ' The statement is set once. Each branch below rebinds only the parameters, taking
                ' the uuid from the array that selectedType names.
                sqlcmd.CommandText = "update pos_layout set pos_layout_scrapped = '1', offline = '2', updated_by = @user, updated_on = @date where pos_layout_uuid = @uuid;"
                If selectedType = clslayoutItem3x.poslayout.poscashier Then
                    sqlcmd.Parameters.Clear()
                    sqlcmd.Parameters.AddWithValue("@user", If(WELSALIX3x.currentAdminID, ""))
                    sqlcmd.Parameters.AddWithValue("@date", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                    ' An item never saved has an empty uuid, so the update looks for a row with an
                    ' empty key while the picture and slot are still removed locally.
                    sqlcmd.Parameters.AddWithValue("@uuid", If(cashier(selectedItemidx).item_uuid, ""))
                    sqlcmd.ExecuteNonQuery()

                    ToolStripContainer1.ContentPanel.Controls.Remove(cashier(selectedItemidx).picBox)
                    ' Setting the slot to Nothing rather than shrinking the array keeps the other
                    ' items' indexes unchanged; the save loops and Reset skip the empty slot.
                    cashier(selectedItemidx) = Nothing
                ElseIf selectedType = clslayoutItem3x.poslayout.postable Then
                    sqlcmd.Parameters.Clear()
                    sqlcmd.Parameters.AddWithValue("@user", If(WELSALIX3x.currentAdminID, ""))
                    sqlcmd.Parameters.AddWithValue("@date", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                    sqlcmd.Parameters.AddWithValue("@uuid", If(table(selectedItemidx).item_uuid, ""))
                    sqlcmd.ExecuteNonQuery()

                    ToolStripContainer1.ContentPanel.Controls.Remove(table(selectedItemidx).picBox)
                    table(selectedItemidx) = Nothing
                ElseIf selectedType = clslayoutItem3x.poslayout.posdoor Then
                    sqlcmd.Parameters.Clear()
                    sqlcmd.Parameters.AddWithValue("@user", If(WELSALIX3x.currentAdminID, ""))
                    sqlcmd.Parameters.AddWithValue("@date", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                    sqlcmd.Parameters.AddWithValue("@uuid", If(door(selectedItemidx).item_uuid, ""))
                    sqlcmd.ExecuteNonQuery()
                    ToolStripContainer1.ContentPanel.Controls.Remove(door(selectedItemidx).picBox)
                    door(selectedItemidx) = Nothing
                ElseIf selectedType = clslayoutItem3x.poslayout.posdash Then
                    sqlcmd.Parameters.Clear()
                    sqlcmd.Parameters.AddWithValue("@user", If(WELSALIX3x.currentAdminID, ""))
                    sqlcmd.Parameters.AddWithValue("@date", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                    sqlcmd.Parameters.AddWithValue("@uuid", If(dashedLine(selectedItemidx).item_uuid, ""))
                    sqlcmd.ExecuteNonQuery()
                    ToolStripContainer1.ContentPanel.Controls.Remove(dashedLine(selectedItemidx).picBox)
                    dashedLine(selectedItemidx) = Nothing
                End If
            End If
        Catch ex As Exception

        End Try


        sqlcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Removes every item's picture box from the content panel, then empties the four arrays and
    ''' zeroes their paired counters.
    ''' </summary>
    Private Sub Reset()
        Try
            For Each ay In cashier
                If Not ay Is Nothing Then
                    ToolStripContainer1.ContentPanel.Controls.Remove(ay.picBox)
                    ay = Nothing
                End If
            Next
            For Each ay In table
                If Not ay Is Nothing Then
                    ToolStripContainer1.ContentPanel.Controls.Remove(ay.picBox)
                    ay = Nothing
                End If
            Next
            For Each ay In door
                If Not ay Is Nothing Then
                    ToolStripContainer1.ContentPanel.Controls.Remove(ay.picBox)
                    ay = Nothing
                End If
            Next
            For Each ay In dashedLine
                If Not ay Is Nothing Then
                    ToolStripContainer1.ContentPanel.Controls.Remove(ay.picBox)
                    ay = Nothing
                End If
            Next
        Catch ex As Exception

        End Try

        ' Array.Clear sets every slot to Nothing while keeping each array's length.
        Array.Clear(cashier, 0, cashier.Length)
        Array.Clear(table, 0, table.Length)
        Array.Clear(door, 0, door.Length)
        Array.Clear(dashedLine, 0, dashedLine.Length)


        ' The counters i_cashier, i_table, i_door and i_dashedLine go back to zero together with
        ' their arrays.
        i_cashier = 0
        i_table = 0
        i_door = 0
        i_dashedLine = 0
    End Sub

    ''' <summary>
    ''' Loads the unscrapped layout rows for the current branch and the given floor, and hands each
    ''' row to the creator for its kind.
    ''' </summary>
    Private Sub Populate(ByVal floor As String, Optional ByVal str As String = "")
        Dim sqlcmd As SqlCommand = getCmd()

        sqlcmd.Connection.Open()
        ' coalesce turns a null rotation into 0 and a null scan id into an empty string, so the
        ' ToString and Val calls below always see a value.
        sqlcmd.CommandText = "select pos_layout_uuid, pos_layout_id, pos_layout_type, pos_layout_flip, pos_layout_mirror, pos_layout_x, pos_layout_y, pos_layout_name, color, coalesce(pos_layout_rotate, 0) as pos_layout_rotate, coalesce(pos_layout_scanid, '') as pos_layout_scanid from pos_layout where pos_layout_scrapped = '0' and branchuuid = @branchuuid and pos_floor = @floor;"
        sqlcmd.Parameters.Clear()
        sqlcmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
        sqlcmd.Parameters.AddWithValue("@floor", If(floor, ""))
        ' The reader holds the connection until it is closed after the loop.
        Dim dataread As SqlDataReader = sqlcmd.ExecuteReader

        Dim color As String
        Dim flip As Integer
        Dim mirror As Integer
        Dim X As Integer
        Dim Y As Integer
        Dim id As Integer
        Dim name As String
        Dim uid As String
        Dim rotate As Integer
        Dim type As String
        Dim scanid As String
        While dataread.Read
            type = dataread("pos_layout_type")

            ' Val reads the leading number from each value's text; text with no leading number
            ' gives 0.
            flip = Val(dataread("pos_layout_flip"))
            mirror = Val(dataread("pos_layout_mirror"))
            X = Val(dataread("pos_layout_x"))
            Y = Val(dataread("pos_layout_y"))
            id = Val(dataread("pos_layout_id"))
            name = dataread("pos_layout_name").ToString
            uid = dataread("pos_layout_uuid").ToString
            color = dataread("color").ToString
            rotate = Val(dataread("pos_layout_rotate").ToString)
            scanid = dataread("pos_layout_scanid").ToString

            ' The type code selects the creator. Only tables receive color and scan id, only
            ' dashed lines receive the rotation, and a row with any other code is skipped.
            If type = "tbl" Then
                newTable(X, Y, flip, mirror, id, name, uid, color, scanid)
            ElseIf type = "dor" Then
                newDoor(X, Y, flip, mirror, id, name, uid)
            ElseIf type = "csh" Then
                newCashier(X, Y, flip, mirror, id, name, uid)
            ElseIf type = "lin" Then
                newDashedLine(X, Y, flip, mirror, id, name, uid, rotate)
            End If
        End While
        ' The reader is closed before its connection.
        dataread.Close()
        sqlcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Clears selectedidx and selectedColor before closing, so they hold no selection.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        selectedidx = -1
        selectedColor = ""
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without touching the selection fields, unlike btnCancel.
    ''' </summary>
    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Behaves like btnSelect: it closes and leaves the selection fields as they are.
    ''' </summary>
    Private Sub btnokSelect_Click(sender As Object, e As EventArgs) Handles btnokSelect.Click
        Me.Close()
    End Sub

End Class
