' Maintains the company's lookup lists for card banks, room numbers, member cards and other
' payment types, and also fills the payment-type combo boxes, the Alipay merchant fields and an
' RFID allowed-time grid. Each list follows one cycle: a populate method rebuilds its grid from
' rows matching WELSALIX3x.companyid, a CellClick copies the current row into the editor, and the
' Insert, Update and Delete buttons write through getCmd and then repopulate. Rows carry an
' offline flag set to '1' on insert, '2' on update and '3' on delete. Deletes are soft, and the
' populate queries hide flag '3'. Update and delete take the target uuid from the hidden first
' column of the grid's current row.
Imports System.Data.SqlClient
Imports ixlavel

Partial Public Class frmPaymentSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the bank grid from scratch, columns included, so it can be called again after every
    ''' insert, update or delete without leaving stale layout.
    ''' </summary>
    Private Sub populateCCBank()
        dgwCCBank.Columns.Clear()
        dgwCCBank.Rows.Clear()

        ' The hidden uuid column is what the update and delete handlers read from the current row
        ' to target the record.
        dgwCCBank.Columns.Add("pos_payment_cc_bank_uuid", "pos_payment_cc_bank_uuid")
        dgwCCBank.Columns(0).Width = 40
        dgwCCBank.Columns(0).ReadOnly = True
        dgwCCBank.Columns(0).Visible = False

        dgwCCBank.Columns.Add("pos_payment_cc_bank", "Bank")
        dgwCCBank.Columns(1).Width = 100
        dgwCCBank.Columns(1).ReadOnly = True
        dgwCCBank.Columns(1).Visible = True

        Dim dr As DataRow
        Dim dt As New DataTable
        Dim sqlstr As String = ""
        ' Rows with offline = '3' are soft-deleted and excluded here, and a null flag counts as
        ' live. Sorting happens in SQL, so the grid shows banks alphabetically.
        sqlstr = "select pos_payment_cc_bank_uuid, pos_payment_cc_bank from pos_payment_cc_bank where companyid = @companyid and (offline is null or offline <> '3') order by pos_payment_cc_bank;"
        Dim adp As SqlDataAdapter = getAdp(sqlstr)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        adp.Fill(dt)
        ' An empty result leaves the grid with its columns but no rows, and the delete handler's
        ' RowCount check then skips its work.
        If dt.Rows.Count > 0 Then
            For Each dr In dt.Rows
                Dim row As Object() = New Object(1) {}
                row(0) = dr("pos_payment_cc_bank_uuid")
                row(1) = dr("pos_payment_cc_bank")
                Me.dgwCCBank.Rows.Add(row)
            Next
        End If
    End Sub

    Private Sub btnInsertBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertBank.Click
        ' An empty bank name does nothing; only non-empty text reaches the insert.
        If txtBank.Text = "" Then
        ElseIf txtBank.Text <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            ' A fresh GUID string becomes the key, and offline '1' marks the row as newly
            ' inserted.
            cmd.CommandText = "insert into pos_payment_cc_bank(companyid, pos_payment_cc_bank_uuid, pos_payment_cc_bank, offline) values(@companyid, @uuid, @bank, '1');"
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd.Parameters.AddWithValue("@uuid", System.Guid.NewGuid.ToString)
            cmd.Parameters.AddWithValue("@bank", txtBank.Text)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            ' Clearing the editor before repopulating stops the same text from being inserted
            ' twice by a second click.
            txtBank.Text = ""
            populateCCBank()
        End If
    End Sub

    ''' <summary>
    ''' Renames the bank on the grid's current row to the editor text. CellClick usually loads that
    ''' text first, so the user edits the selected name in place.
    ''' </summary>
    Private Sub BtnUpdateBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUpdateBank.Click
        If txtBank.Text = "" Then
        ElseIf txtBank.Text <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            ' The WHERE clause matches on uuid alone, and offline '2' marks the row as changed
            ' rather than new.
            cmd.CommandText = "update pos_payment_cc_bank set pos_payment_cc_bank = @bank, offline = '2' where pos_payment_cc_bank_uuid = @uuid;"
            cmd.Parameters.AddWithValue("@bank", txtBank.Text)
            cmd.Parameters.AddWithValue("@uuid", dgwCCBank.Item("pos_payment_cc_bank_uuid", dgwCCBank.CurrentRow.Index).Value.ToString)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            txtBank.Text = ""
            populateCCBank()
        End If

    End Sub

    ''' <summary>
    ''' Soft-deletes the current bank row by setting offline to '3'; populateCCBank then drops it
    ''' from view.
    ''' </summary>
    Private Sub btnDeleteBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteBank.Click
        If dgwCCBank.RowCount > 0 Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update pos_payment_cc_bank set offline = '3' where pos_payment_cc_bank_uuid = @uuid;"
            cmd.Parameters.AddWithValue("@uuid", dgwCCBank.Item("pos_payment_cc_bank_uuid", dgwCCBank.CurrentRow.Index).Value.ToString)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            txtBank.Text = ""
            populateCCBank()
        End If
    End Sub

    ''' <summary>
    ''' Copies the clicked row's bank name into the editor so Update starts from the existing value.
    ''' </summary>
    Private Sub dgwCCBank_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwCCBank.CellClick
        txtBank.Text = dgwCCBank.Item("pos_payment_cc_bank", dgwCCBank.CurrentRow.Index).Value.ToString
    End Sub

    ''' <summary>
    ''' Same insert cycle as banks, applied to pos_payment_room: empty text is ignored, a new GUID
    ''' key is generated, and offline starts at '1'.
    ''' </summary>
    Private Sub btnInsertRoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertRoom.Click
        If txtRoomNo.Text = "" Then
        ElseIf txtRoomNo.Text <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "insert into pos_payment_room(companyid, pos_payment_room_uuid, pos_payment_room, offline) values(@companyid, @uuid, @room, '1');"
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd.Parameters.AddWithValue("@uuid", System.Guid.NewGuid.ToString)
            cmd.Parameters.AddWithValue("@room", txtRoomNo.Text)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            txtRoomNo.Text = ""
            populateRoom()
        End If
    End Sub

    ''' <summary>
    ''' Renames the room on the grid's current row and flags it offline '2'.
    ''' </summary>
    Private Sub btnUpdateRoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateRoom.Click
        If txtRoomNo.Text = "" Then
        ElseIf txtRoomNo.Text <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update pos_payment_room set pos_payment_room = @room, offline = '2' where pos_payment_room_uuid = @uuid;"
            cmd.Parameters.AddWithValue("@room", txtRoomNo.Text)
            cmd.Parameters.AddWithValue("@uuid", dgwRoomNo.Item("pos_payment_room_uuid", dgwRoomNo.CurrentRow.Index).Value.ToString)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            txtRoomNo.Text = ""
            populateRoom()
        End If

    End Sub

    ''' <summary>
    ''' Soft-deletes the current room row with offline '3'.
    ''' </summary>
    Private Sub btnDeleteRoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteRoom.Click
        If dgwRoomNo.RowCount > 0 Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update pos_payment_room set offline = '3' where pos_payment_room_uuid = @uuid;"
            cmd.Parameters.AddWithValue("@uuid", dgwRoomNo.Item("pos_payment_room_uuid", dgwRoomNo.CurrentRow.Index).Value.ToString)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            txtRoomNo.Text = ""
            populateRoom()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the room grid with a hidden uuid column and a visible Room No. column. The query
    ''' hides offline '3' rows and sorts by room text.
    ''' </summary>
    Private Sub populateRoom()
        dgwRoomNo.Columns.Clear()
        dgwRoomNo.Rows.Clear()

        dgwRoomNo.Columns.Add("pos_payment_room_uuid", "pos_payment_room_uuid")
        dgwRoomNo.Columns(0).Width = 40
        dgwRoomNo.Columns(0).ReadOnly = True
        dgwRoomNo.Columns(0).Visible = False

        dgwRoomNo.Columns.Add("pos_payment_room", "Room No.")
        dgwRoomNo.Columns(1).Width = 100
        dgwRoomNo.Columns(1).ReadOnly = True
        dgwRoomNo.Columns(1).Visible = True

        Dim dr As DataRow
        Dim dt As New DataTable
        Dim sqlstr As String = ""
        ' The sort works on the stored text, so numeric-looking rooms order as strings, e.g. "10"
        ' comes before "9".
        sqlstr = "select pos_payment_room_uuid, pos_payment_room from pos_payment_room where companyid = @companyid and (offline is null or offline <> '3') order by pos_payment_room;"
        Dim adp As SqlDataAdapter = getAdp(sqlstr)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        adp.Fill(dt)
        If dt.Rows.Count > 0 Then
            For Each dr In dt.Rows
                Dim row As Object() = New Object(1) {}
                row(0) = dr("pos_payment_room_uuid")
                row(1) = dr("pos_payment_room")
                Me.dgwRoomNo.Rows.Add(row)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Loads the selected room text into the editor for a later update.
    ''' </summary>
    Private Sub dgwRoomNo_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwRoomNo.CellClick
        txtRoomNo.Text = dgwRoomNo.Item("pos_payment_room", dgwRoomNo.CurrentRow.Index).Value.ToString
    End Sub

    ''' <summary>
    ''' Inserts a member card name for the company with a new GUID and offline '1'; an empty editor
    ''' does nothing.
    ''' </summary>
    Private Sub btnInsertMemCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertMemCard.Click
        If txtMemCard.Text = "" Then
        ElseIf txtMemCard.Text <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "insert into pos_payment_mem_card(companyid, pos_payment_mem_card_uuid, pos_payment_mem_card, offline) values(@companyid, @uuid, @memcard, '1');"
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd.Parameters.AddWithValue("@uuid", System.Guid.NewGuid.ToString)
            cmd.Parameters.AddWithValue("@memcard", txtMemCard.Text)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            txtMemCard.Text = ""
            populateMemCard()
        End If
    End Sub

    ''' <summary>
    ''' Renames the member card on the current grid row and sets offline '2'.
    ''' </summary>
    Private Sub btnUpdateMemCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateMemCard.Click
        If txtMemCard.Text = "" Then
        ElseIf txtMemCard.Text <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update pos_payment_mem_card set pos_payment_mem_card = @memcard, offline = '2' where pos_payment_mem_card_uuid = @uuid;"
            cmd.Parameters.AddWithValue("@memcard", txtMemCard.Text)
            cmd.Parameters.AddWithValue("@uuid", dgwMemCard.Item("pos_payment_mem_card_uuid", dgwMemCard.CurrentRow.Index).Value.ToString)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            txtMemCard.Text = ""
            populateMemCard()
        End If
    End Sub

    ''' <summary>
    ''' Soft-deletes the current member card row with offline '3'.
    ''' </summary>
    Private Sub btnDelMemCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelMemCard.Click
        If dgwMemCard.RowCount > 0 Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update pos_payment_mem_card set offline = '3' where pos_payment_mem_card_uuid = @uuid;"
            cmd.Parameters.AddWithValue("@uuid", dgwMemCard.Item("pos_payment_mem_card_uuid", dgwMemCard.CurrentRow.Index).Value.ToString)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            txtMemCard.Text = ""
            populateMemCard()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the member card grid the same way as banks and rooms: hidden uuid, visible name,
    ''' live rows for the company only, sorted by name.
    ''' </summary>
    Private Sub populateMemCard()
        dgwMemCard.Columns.Clear()
        dgwMemCard.Rows.Clear()

        dgwMemCard.Columns.Add("pos_payment_mem_card_uuid", "pos_payment_mem_card_uuid")
        dgwMemCard.Columns(0).Width = 40
        dgwMemCard.Columns(0).ReadOnly = True
        dgwMemCard.Columns(0).Visible = False

        dgwMemCard.Columns.Add("pos_payment_mem_card", "Member Card")
        dgwMemCard.Columns(1).Width = 100
        dgwMemCard.Columns(1).ReadOnly = True
        dgwMemCard.Columns(1).Visible = True

        Dim dr As DataRow
        Dim dt As New DataTable
        Dim sqlstr As String = ""
        sqlstr = "select pos_payment_mem_card_uuid, pos_payment_mem_card from pos_payment_mem_card where companyid = @companyid and (offline is null or offline <> '3') order by pos_payment_mem_card;"
        Dim adp As SqlDataAdapter = getAdp(sqlstr)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        adp.Fill(dt)
        If dt.Rows.Count > 0 Then
            For Each dr In dt.Rows
                Dim row As Object() = New Object(1) {}
                row(0) = dr("pos_payment_mem_card_uuid")
                row(1) = dr("pos_payment_mem_card")
                Me.dgwMemCard.Rows.Add(row)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Replaces the whole pos_payment_type table with the entries of pos_cls.paymentTypes. The
    ''' dictionary value becomes payment_type_id and the key becomes payment_type.
    ''' </summary>
    Private Sub btnPopulatePaymentTypes_Click(sender As Object, e As EventArgs) Handles btnPopulatePaymentTypes.Click
        Dim sqlstr As String = ""
        For Each pt As KeyValuePair(Of String, Integer) In pos_cls.paymentTypes
            ' Builds one INSERT per dictionary entry, each ending in ';'. For two entries the
            ' string is "INSERT...;INSERT...;".
            sqlstr += "INSERT INTO [pos_payment_type] ([payment_type_id],[payment_type]) VALUES ('" + CStr(pt.Value) + "','" + pt.Key.ToString + "');"
        Next

        ' Splitting on ';' yields one piece per INSERT plus a trailing empty piece; for the
        ' two-entry example that is three pieces, the last one empty.
        Dim strpieces() As String = sqlstr.Split(";")
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' The existing rows are removed first, so the table ends up holding exactly the
        ' dictionary's entries.
        cmd.CommandText = "delete from pos_payment_type"
        cmd.ExecuteNonQuery()
        For Each s As String In strpieces
            ' Skips the empty piece left after the final ';'.
            If s <> "" Then
                ' Each statement passes through tsql_mysql.t_my_insert before it runs on the
                ' already open connection.
                s = tsql_mysql.t_my_insert(s)
                cmd.CommandText = s
                cmd.ExecuteNonQuery()
            End If
        Next
        cmd.Connection.Close()
        ' Repopulates so the form reflects the table that was just rebuilt.
        populatePaymentType()
    End Sub
    ''' <summary>
    ''' Inserts an extra payment type with its petty-cash flag, percent and shortcut flag; an empty
    ''' name does nothing.
    ''' </summary>
    Private Sub btnInsertOtherPaymentTypes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertOtherPaymentTypes.Click
        If txtOtherPaymentTypes.Text = "" Then
        ElseIf txtOtherPaymentTypes.Text <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "insert into pos_payment_type_other(companyid, payment_type_other_uuid, payment_type_other, payment_type_other_pettycash, payment_type_other_percent, payment_type_other_shortcut, offline) values(@companyid, @uuid, @paymenttype, @pettycash, @percent, @shortcut, '1');"
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd.Parameters.AddWithValue("@uuid", System.Guid.NewGuid.ToString)
            cmd.Parameters.AddWithValue("@paymenttype", txtOtherPaymentTypes.Text)
            ' The combo text maps to '1' only when it is exactly "Yes"; any other text, including
            ' empty, maps to '0'.
            cmd.Parameters.AddWithValue("@pettycash", If(cboOtherPaymentTypesPettyCash.Text = "Yes", "1", "0"))
            ' Val reads the leading number of the text, so "12.5%" stores "12.5" and "abc" stores
            ' "0".
            cmd.Parameters.AddWithValue("@percent", CStr(Val(txtOtherPaymentTypesPercent.Text)))
            cmd.Parameters.AddWithValue("@shortcut", If(cboOtherPaymentTypesShortCut.Text = "Yes", "1", "0"))
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            txtOtherPaymentTypes.Text = ""
            ' Resets the percent editor to "0" rather than empty, so the next Val call reads zero.
            txtOtherPaymentTypesPercent.Text = "0"
            populateOtherPaymentTypes()
            ' Refreshes the shared dictionary pos_cls.dic_payment_type_other_pettycash so other
            ' code sees the new petty-cash setting without a reload.
            pos_cls.dic_payment_type_other_pettycash = inventory3x_cls.cache_payment_type_other_pettycash()
        End If
    End Sub

    ''' <summary>
    ''' Rewrites every editable field of the current row's payment type, keyed by uuid, and marks it
    ''' offline '2'.
    ''' </summary>
    Private Sub btnUpdateOtherPaymentTypes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateOtherPaymentTypes.Click
        If txtOtherPaymentTypes.Text = "" Then
        ElseIf txtOtherPaymentTypes.Text <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update pos_payment_type_other set payment_type_other = @paymenttype, payment_type_other_pettycash = @pettycash, payment_type_other_percent = @percent, payment_type_other_shortcut = @shortcut, offline = '2' where payment_type_other_uuid = @uuid;"
            cmd.Parameters.AddWithValue("@paymenttype", txtOtherPaymentTypes.Text)
            cmd.Parameters.AddWithValue("@pettycash", If(cboOtherPaymentTypesPettyCash.Text = "Yes", "1", "0"))
            cmd.Parameters.AddWithValue("@percent", CStr(Val(txtOtherPaymentTypesPercent.Text)))
            cmd.Parameters.AddWithValue("@shortcut", If(cboOtherPaymentTypesShortCut.Text = "Yes", "1", "0"))
            cmd.Parameters.AddWithValue("@uuid", dgwOtherPaymentTypes.Item("payment_type_other_uuid", dgwOtherPaymentTypes.CurrentRow.Index).Value.ToString)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            txtOtherPaymentTypes.Text = ""
            txtOtherPaymentTypesPercent.Text = "0"
            populateOtherPaymentTypes()
            ' Re-caches the petty-cash dictionary after the change, as the insert handler does.
            pos_cls.dic_payment_type_other_pettycash = inventory3x_cls.cache_payment_type_other_pettycash()
        End If
    End Sub

    ''' <summary>
    ''' Soft-deletes the current payment type with offline '3' and resets the editors before
    ''' repopulating.
    ''' </summary>
    Private Sub btnDeleteOtherPaymentTypes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteOtherPaymentTypes.Click
        If dgwOtherPaymentTypes.RowCount > 0 Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update pos_payment_type_other set offline = '3' where payment_type_other_uuid = @uuid;"
            cmd.Parameters.AddWithValue("@uuid", dgwOtherPaymentTypes.Item("payment_type_other_uuid", dgwOtherPaymentTypes.CurrentRow.Index).Value.ToString)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            txtOtherPaymentTypes.Text = ""
            txtOtherPaymentTypesPercent.Text = "0"
            populateOtherPaymentTypes()
        End If
    End Sub

    ''' <summary>
    ''' Copies all four fields of the clicked row into the editors, so Update writes them back
    ''' unchanged unless the user edits them.
    ''' </summary>
    Private Sub dgwOtherPaymentTypes_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwOtherPaymentTypes.CellClick
        txtOtherPaymentTypes.Text = dgwOtherPaymentTypes.Item("payment_type_other", dgwOtherPaymentTypes.CurrentRow.Index).Value.ToString
        cboOtherPaymentTypesPettyCash.Text = dgwOtherPaymentTypes.Item("payment_type_other_pettycash", dgwOtherPaymentTypes.CurrentRow.Index).Value.ToString
        ' Passing the cell through Val normalizes the display, e.g. a stored "5.00" shows as "5".
        txtOtherPaymentTypesPercent.Text = Val(dgwOtherPaymentTypes.Item("payment_type_other_percent", dgwOtherPaymentTypes.CurrentRow.Index).Value).ToString
        cboOtherPaymentTypesShortCut.Text = dgwOtherPaymentTypes.Item("payment_type_other_shortcut", dgwOtherPaymentTypes.CurrentRow.Index).Value.ToString
    End Sub

    ''' <summary>
    ''' Fills three combo boxes with the same payment types. Each combo gets its own DataTable
    ''' because WinForms combos bound to one source share a position, and then selecting in one
    ''' would move the others.
    ''' </summary>
    Private Sub populatePaymentTypeCbo()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim dt As New DataTable
        dt.Columns.Add("payment_type_id")
        dt.Columns.Add("payment_type")

        Dim dt2 As New DataTable
        dt2.Columns.Add("payment_type_id")
        dt2.Columns.Add("payment_type")

        Dim dt3 As New DataTable
        dt3.Columns.Add("payment_type_id")
        dt3.Columns.Add("payment_type")

        Dim sqlstr As String = ""
        ' Reads every payment type, left-joined to the hide table. Only payment_type_id and
        ' payment_type are copied into the tables below.
        sqlstr = "select a.payment_type_id, a.payment_type, coalesce(b.payment_type_id, -1) as [status], coalesce(offline, 0) as offline from pos_payment_type a left join pos_payment_type_hide b on b.payment_type_id = a.payment_type_id;"
        ' The query text is passed through tsql_mysql.t_my_select before it runs.
        sqlstr = tsql_mysql.t_my_select(sqlstr)

        cmd.CommandText = sqlstr
        Dim dr As SqlDataReader = cmd.ExecuteReader
        Dim row, row2 As String()
        While dr.Read
            ' The same string array is added to all three tables; Rows.Add copies the values, so
            ' each table owns separate rows.
            row = {CStr(dr("payment_type_id")), CStr(dr("payment_type"))}
            dt.Rows.Add(row)
            dt2.Rows.Add(row)
            dt3.Rows.Add(row)
        End While
        dr.Close()
        cmd.Connection.Close()

        ' When the table is empty, a placeholder row with id "1" and a blank name keeps each combo
        ' bound to a non-empty source.
        If dt.Rows.Count <= 0 Then
            row2 = {"1", ""}
            dt.Rows.Add(row2)
            dt2.Rows.Add(row2)
            dt3.Rows.Add(row2)
        End If

        Dim dv As DataView
        ' DefaultView.ToTable produces a new table in the view's order, which gives an
        ' alphabetical list by name.
        dv = dt.DefaultView
        dv.Sort = "payment_type asc"
        dt = dv.ToTable()

        Dim dv2 As DataView
        dv2 = dt2.DefaultView
        dv2.Sort = "payment_type asc"
        dt2 = dv2.ToTable()

        Dim dv3 As DataView
        dv3 = dt3.DefaultView
        dv3.Sort = "payment_type asc"
        dt3 = dv3.ToTable()

        cboDefaultPaymentType.DataSource = dt
        cboDefaultPaymentType.DisplayMember = "payment_type"
        cboDefaultPaymentType.ValueMember = "payment_type_id"
        ' Preselects the saved default payment type. The ValueMember holds id strings, so the
        ' selection depends on the stored value matching one of those ids.
        cboDefaultPaymentType.SelectedValue = WELSALIXAdmin3x.varDefaultPaymentType
        cboDefaultPaymentType.AutoCompleteSource = AutoCompleteSource.ListItems

        cboDefaultPaymentType2.DataSource = dt2
        cboDefaultPaymentType2.DisplayMember = "payment_type"
        cboDefaultPaymentType2.ValueMember = "payment_type_id"
        cboDefaultPaymentType2.SelectedValue = WELSALIXAdmin3x.varDefaultPaymentType2
        cboDefaultPaymentType2.AutoCompleteSource = AutoCompleteSource.ListItems

        cboPrepaidInsufficient.DataSource = dt3
        cboPrepaidInsufficient.DisplayMember = "payment_type"
        cboPrepaidInsufficient.ValueMember = "payment_type_id"
        cboPrepaidInsufficient.SelectedValue = WELSALIXAdmin3x.varPrepaidInsufficient
        cboPrepaidInsufficient.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Lists merchant industries from the Alipay helper. The dictionary key is the description and
    ''' the integer value is the id, stored as a string.
    ''' </summary>
    Private Sub populateAlipayMerchantIndustry()

        Dim dt As New DataTable
        dt.Columns.Add("alipay_merchant_industry_id")
        dt.Columns.Add("alipay_merchant_industry_desc")

        Dim alipay As New ixlavel.Alipay(db_conn, WELSALIX3x, WELSALIXAdmin3x)
        For Each itm As KeyValuePair(Of String, Integer) In alipay.alipayMerchantIndustryList()
            Dim key As String = itm.Key
            Dim value As Integer = itm.Value
            Dim row As String() = {CStr(value), key.ToString}
            dt.Rows.Add(row)
        Next

        Dim dv As DataView
        dv = dt.DefaultView
        ' Sorts by description so the combo lists industries alphabetically rather than in
        ' dictionary order.
        dv.Sort = "alipay_merchant_industry_desc asc"
        dt = dv.ToTable()

        cboAlipayMerchantIndustry.DataSource = dt
        cboAlipayMerchantIndustry.DisplayMember = "alipay_merchant_industry_desc"
        cboAlipayMerchantIndustry.ValueMember = "alipay_merchant_industry_id"
        cboAlipayMerchantIndustry.SelectedValue = WELSALIXAdmin3x.varDefaultPaymentType
        cboAlipayMerchantIndustry.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub

    ''' <summary>
    ''' Lets only ASCII letters, digits and control codes up to 8 (backspace among them) through;
    ''' setting Handled to True discards any other key.
    ''' </summary>
    Private Sub txtAlipayMerchantName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtAlipayMerchantName.KeyPress
        ' The ranges are 48-57 for '0'-'9', 65-90 for 'A'-'Z' and 97-122 for 'a'-'z'. For example,
        ' a space (32) or '-' (45) is rejected.
        If (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Or (Asc(e.KeyChar) >= 65 And Asc(e.KeyChar) <= 90) Or (Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122) Or Asc(e.KeyChar) <= 8 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same alphanumeric filter as the merchant name field.
    ''' </summary>
    Private Sub txtAlipayMerchantID_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtAlipayMerchantID.KeyPress
        If (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Or (Asc(e.KeyChar) >= 65 And Asc(e.KeyChar) <= 90) Or (Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122) Or Asc(e.KeyChar) <= 8 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same alphanumeric filter as the merchant name and ID fields.
    ''' </summary>
    Private Sub txtAlipayStoreID_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtAlipayStoreID.KeyPress
        If (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Or (Asc(e.KeyChar) >= 65 And Asc(e.KeyChar) <= 90) Or (Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122) Or Asc(e.KeyChar) <= 8 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the RFID time grid from WELSALIXAdmin3x.varRFIDAllowedTimeList, a string of
    ''' "from~to" entries separated by ';'.
    ''' </summary>
    Private Sub layoutRFIDAllowedTime()
        dgwRFIDAllowedTimeList.Rows.Clear()
        dgwRFIDAllowedTimeList.Columns.Clear()

        dgwRFIDAllowedTimeList.Columns.Add("no", "No")
        dgwRFIDAllowedTimeList.Columns("no").Width = 50

        dgwRFIDAllowedTimeList.Columns.Add("from", "From")
        dgwRFIDAllowedTimeList.Columns("from").Width = 100

        dgwRFIDAllowedTimeList.Columns.Add("to", "To")
        dgwRFIDAllowedTimeList.Columns("to").Width = 100

        Dim v As String = WELSALIXAdmin3x.varRFIDAllowedTimeList
        ' For "08:00:00 AM~05:00:00 PM;" the split gives that entry plus an empty piece; the empty
        ' piece is skipped.
        Dim vs() As String = v.Split(";")
        Dim c As Integer = 1
        For Each v1 As String In vs
            If v1 <> "" Then
                Dim vs1() As String = v1.Split("~")
                ' c numbers the rows from 1 and only advances for non-empty entries, so the No
                ' column stays consecutive.
                Dim row As String() = {CStr(c), vs1(0), vs1(1)}
                dgwRFIDAllowedTimeList.Rows.Add(row)
                c += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends the picked time range formatted as 12-hour "hh:mm:ss tt", e.g. "08:30:00 AM". The
    ''' row is added with number 0 and then renumbered.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim row As String() = {CStr(0), dtpTimeFrom.Value.ToString("hh:mm:ss tt"), dtpTimeTo.Value.ToString("hh:mm:ss tt")}
        dgwRFIDAllowedTimeList.Rows.Add(row)

        ' Renumbers every row 1..n so the No column matches its position after the append.
        For i As Integer = 0 To dgwRFIDAllowedTimeList.Rows.Count - 1
            dgwRFIDAllowedTimeList.Item("no", i).Value = i + 1
        Next
    End Sub

    ''' <summary>
    ''' Removes the row under the current cell and renumbers the rest 1..n.
    ''' </summary>
    Private Sub btnDeleteRFIDTime_Click(sender As Object, e As EventArgs) Handles btnDeleteRFIDTime.Click
        Try
            ' CurrentCellAddress.Y is the row index of the current cell; any exception from the
            ' removal or the renumbering is discarded.
            dgwRFIDAllowedTimeList.Rows.RemoveAt(dgwRFIDAllowedTimeList.CurrentCellAddress.Y)
            For i As Integer = 0 To dgwRFIDAllowedTimeList.Rows.Count - 1
                dgwRFIDAllowedTimeList.Item("no", i).Value = i + 1
            Next
        Catch ex As Exception
        End Try

    End Sub

End Class
