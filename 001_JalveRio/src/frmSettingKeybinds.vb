''' <summary>
''' Lets an administrator edit three groups of keyboard shortcuts in three grids and write them back
''' as delimited strings held on WELSALIXAdmin3x. On load, populateGeneralKeyBindings fills a fixed
''' list of functions from the comma-separated varKeyBindings by position. populateStocks and
''' populateSets query the current company's items and sets and match their uuids against 'uuid|key'
''' pairs from varItemKeyBindings and varSetKeyBindings. The populatingStocks flag is raised around
''' each fill so the grids' change handlers skip the values the code itself writes. While the user
''' edits, cell handlers swap 'Not set' and blank, keep F5 to F12 names whole and cut any other
''' entry to its first letter in upper case, and KeyDown handlers enter function-key names.
''' btnSaveAllKeyBinds_Click rebuilds the three strings from the grids in row order, persists them
''' through saveSetting_Adhoc and closes the form.
''' </summary>
Public Class frmSettingKeybinds
    ''' <summary>
    ''' Shared by all three populate methods and the cell handlers: while it is True, every
    ''' CellValueChanged handler and the item and set CellClick handlers do nothing. Each populate
    ''' method sets it back to False at its end.
    ''' </summary>
    Dim populatingStocks As Boolean = False

    ''' <summary>
    ''' Fills all three grids once per load. Nothing else reloads them, so edits live only in the
    ''' grids until the save button writes them back.
    ''' </summary>
    Private Sub frmLeaveApprovalSet_Load(sender As Object, e As EventArgs) Handles Me.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        populateGeneralKeyBindings()
        populateStocks()
        populateSets()
    End Sub

    ''' <summary>
    ''' Rebuilds the general grid from scratch. Column 0 holds the function name and is read-only;
    ''' column 1, named Key, holds the binding and is the editable one. Clearing columns and rows
    ''' first means a repeated call starts from an empty grid.
    ''' </summary>
    Private Sub populateGeneralKeyBindings()
        dgwKeyBindings.Columns.Clear()
        dgwKeyBindings.Rows.Clear()

        dgwKeyBindings.Columns.Add("Function", "Function")
        dgwKeyBindings.Columns(0).Width = 100
        dgwKeyBindings.Columns(0).ReadOnly = True

        dgwKeyBindings.Columns.Add("Key", "Key")
        dgwKeyBindings.Columns(1).Width = 100
        dgwKeyBindings.Columns(1).ReadOnly = False

        ' The order of this list is the storage format: the binding for str(i) is the i-th comma
        ' field of varKeyBindings, and saving writes the rows back in the same order. Inserting a
        ' name anywhere but the end would shift every later stored binding onto a different
        ' function.
        Dim str() As String = {"Order", "Exact", "Cash", "Home", "Done", "Category/Type", "Button 1", "Button 2", "Button 3", _
                               "Button 4", "Button 5", "Button 6", "Button 7", "Button 8", "Button 9", "Button 10", _
                               "Button 11", "Button 12", "Button 13", "Button 14", "Button 15", "Button 16", "Button 17", _
                               "Button 18", "Button 19", "Button 20", "Button 21", "Button 22", "Button 23", "Button 24", _
                               "Button 25", "Button 26", "Button 27", "Button 28", "Button 29", "Button 30", "Items", "Sets", _
                               "Transaction Info", "Contacts", "Attach Tab", "Number Pad", "Tendered Box", "Tendered Button", _
                               "Item List", "MFG Column", "Item List Quantity", "Receipt Info Tab", "Others Tab", "Search Receipt", _
                               "Quick Receive", "Read MyKad", "Print Last Receipt", "Open Cash Drawer", "Scan MFG Code", _
                               "Scan Serial", "Scan Customer Info", "Scan Opened By", "Scan Table No.", "Scan Prepaid Credit", _
                               "Scan Receipt", "Scan Customer", "Default Payment Button 1", "Default Payment Button 2", _
                               "Print Today Z-Report", "Other", "Top Menu Strip", "Item List Price", "Item List Discount", _
                               "Search Item Field", "Attendance Clock"}

        ' A plain comma split with no escaping, so a stored key can never itself contain a comma.
        Dim aryKeyBinds As String() = Split(WELSALIXAdmin3x.varKeyBindings, ",")

        ' Mono's grid raises CellValueChanged while a row is added; the handler waits for the rows.
        populatingStocks = True
        ' One row per name in str, so the grid always has str.Length rows whatever the stored
        ' string holds. Stored fields beyond that count are ignored.
        For i As Integer = 0 To str.Length - 1
            Dim row As String()
            Dim keyBind As String = ""
            ' A short stored string gives fewer fields than there are names. For example, 'F5,,X'
            ' gives three fields: Order gets F5, Exact gets Not set because its field is empty,
            ' Cash gets X, and every later function gets Not set because it has no field.
            If (aryKeyBinds.Length > i) Then
                keyBind = aryKeyBinds(i)
            End If
            ' 'Not set' is the visible placeholder and is also what gets saved for an unbound
            ' function, so reading it back yields the same text.
            If keyBind = "" Then keyBind = "Not set"

            row = New String() {str(i), keyBind}
            dgwKeyBindings.Rows.Add(row)
        Next
        populatingStocks = False

    End Sub

    ''' <summary>
    ''' Loads the current company's items into the item grid, one row per item uuid and code, with
    ''' an empty fourth column that receives any saved key. Price rows with offline '3' are filtered
    ''' out. An item still appears if any of its price rows passes, or if it has no price row at
    ''' all, since the left join then gives a null offline. The configured redemption item, when one
    ''' is set, is left out too.
    ''' </summary>
    Private Sub populateStocks()
        populatingStocks = True
        Dim dt As DataTable
        Dim condition As String = ""
        Dim excludeRedemptionItms As String

        ' Grouping by uuid and code collapses the many rows the price and location joins produce
        ' into one per item.
        Dim groupby As String = " group by i.itemuuid, i.itemcode "
        Dim locuuid As String = WELSALIX3x.locuuid
        Dim sql As String = ""


        ' An empty config value means no exclusion. The condition and its parameter are added
        ' under the same test, so the placeholder is never left unbound.
        excludeRedemptionItms = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")
        If excludeRedemptionItms <> "" Then
            condition = condition & " and i.itemuuid <> @redemptionItem "
        End If

        ' Later code reads these columns by index: 0 is a placeholder number, 1 the code, 2 the
        ' uuid and 3 a blank key. The location join contributes no selected column.
        sql &= "Select 0, i.itemcode, i.itemuuid, '' From inventoryitem i Left Join itemcategory c On i.categoryuuid = c.categoryuuid " & _
        " Left Join  itemprice p On i.itemuuid = p.itemuuid " & _
        " Left Join inventorylocation L On p.locuuid = L.locuuid where i.companyid=@companyid and (p.offline <> '3' or p.offline is null) " & _
        condition & " " & groupby & " order by i.itemcode;"

        ' The company id and the redemption uuid are passed as command parameters rather than
        ' joined into the SQL text.
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        If excludeRedemptionItms <> "" Then
            adp.SelectCommand.Parameters.AddWithValue("@redemptionItem", excludeRedemptionItms)
        End If
        dt = New DataTable

        ' A failed query is reported in a message box, and the method carries on with whatever dt
        ' holds.
        Try
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim itemList As Dictionary(Of String, String) = New Dictionary(Of String, String)


        ' The stored format is comma-separated 'uuid|key' pairs. Each non-empty entry must contain
        ' a '|', or itemProp(1) is out of range. Each uuid must appear only once, since
        ' Dictionary.Add throws on a repeated key. Empty entries, such as the single one that
        ' splitting an empty string yields, are skipped.
        Dim aryItemKeyBindings() As String = WELSALIXAdmin3x.varItemKeyBindings.Split(","c)
        If (aryItemKeyBindings.Length > 0) Then
            For Each itemKey As String In aryItemKeyBindings
                If (itemKey <> "") Then
                    Dim itemProp() As String = itemKey.Split("|"c)
                    itemList.Add(itemProp(0), itemProp(1))
                End If
            Next
        End If

        Dim counter As Integer = 1
        ' Overwrites the placeholder 0 with a 1-based row number, so the third item by code gets
        ' 3. When the row's uuid is in itemList, the saved key is copied into column 3; unmatched
        ' rows keep the empty string from the query.
        For counter = 0 To dt.Rows.Count - 1
            dt.Rows(counter).Item(0) = counter + 1
            Dim key As String = ""
            If (itemList.TryGetValue(dt.Rows(counter).Item(2), key)) Then
                dt.Rows(counter).Item(3) = key
            End If
        Next

        ' Binding the table generates the columns, which are then relabelled by position. The uuid
        ' column keeps its data name itemuuid, which the save handler reads, while column 3 is
        ' renamed Key so the handlers can address it by name.
        dgwItemKeyBindings.DataSource = dt
        dgwItemKeyBindings.Columns(0).HeaderText = "no"
        dgwItemKeyBindings.Columns(0).Width = 35
        dgwItemKeyBindings.Columns(0).ReadOnly = True

        dgwItemKeyBindings.Columns(1).HeaderText = "Item"
        dgwItemKeyBindings.Columns(1).Width = 65
        dgwItemKeyBindings.Columns(1).ReadOnly = True

        dgwItemKeyBindings.Columns(2).HeaderText = "itemuuid"
        dgwItemKeyBindings.Columns(2).Width = 65
        dgwItemKeyBindings.Columns(2).ReadOnly = True
        ' Hidden but kept, because saving needs each row's uuid.
        dgwItemKeyBindings.Columns(2).Visible = False

        dgwItemKeyBindings.Columns(3).HeaderText = "Key"
        ' Without this rename the column would carry the name the data table gave it, and every
        ' lookup of "Key" in the handlers and on save would miss.
        dgwItemKeyBindings.Columns(3).Name = "Key"
        dgwItemKeyBindings.Columns(3).Width = 45
        dgwItemKeyBindings.Columns(3).ReadOnly = False

        populatingStocks = False
    End Sub

    ''' <summary>
    ''' Same flow as populateStocks, for item sets. Only sets with status Active, null or empty for
    ''' the current company are listed, and saved keys come from varSetKeyBindings. Rows arrive in
    ''' database order, as the query has no ORDER BY.
    ''' </summary>
    Private Sub populateSets()
        populatingStocks = True
        Dim dt As DataTable
        Dim sql As String = ""
        sql = "Select 0, s.setname, s.itemsetuuid, '' From item_set s Where (s.status = 'Active' or s.status is null or s.status ='') and s.companyid=@companyid;"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        dt = New DataTable
        Try
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim itemList As Dictionary(Of String, String) = New Dictionary(Of String, String)

        ' Same 'uuid|key' format and the same preconditions as for items: one '|' per non-empty
        ' entry and no repeated uuid.
        Dim aryItemKeyBindings() As String = WELSALIXAdmin3x.varSetKeyBindings.Split(","c)
        If (aryItemKeyBindings.Length > 0) Then
            For Each itemKey As String In aryItemKeyBindings
                If (itemKey <> "") Then
                    Dim itemProp() As String = itemKey.Split("|"c)
                    itemList.Add(itemProp(0), itemProp(1))
                End If
            Next
        End If

        Dim counter As Integer = 1
        ' Numbers rows from 1 and attaches saved keys exactly as populateStocks does.
        For counter = 0 To dt.Rows.Count - 1
            dt.Rows(counter).Item(0) = counter + 1
            Dim key As String = ""
            If (itemList.TryGetValue(dt.Rows(counter).Item(2), key)) Then
                dt.Rows(counter).Item(3) = key
            End If
        Next

        ' The hidden uuid column keeps its data name itemsetuuid, which is the name the save
        ' handler looks up; only its header text says setuuid.
        dgwSetKeyBindings.DataSource = dt
        dgwSetKeyBindings.Columns(0).HeaderText = "no"
        dgwSetKeyBindings.Columns(0).Width = 35
        dgwSetKeyBindings.Columns(0).ReadOnly = True

        dgwSetKeyBindings.Columns(1).HeaderText = "Set"
        dgwSetKeyBindings.Columns(1).Width = 65
        dgwSetKeyBindings.Columns(1).ReadOnly = True

        dgwSetKeyBindings.Columns(2).HeaderText = "setuuid"
        dgwSetKeyBindings.Columns(2).Width = 65
        dgwSetKeyBindings.Columns(2).ReadOnly = True
        dgwSetKeyBindings.Columns(2).Visible = False

        dgwSetKeyBindings.Columns(3).HeaderText = "Key"
        dgwSetKeyBindings.Columns(3).Name = "Key"
        dgwSetKeyBindings.Columns(3).Width = 45
        dgwSetKeyBindings.Columns(3).ReadOnly = False

        populatingStocks = False
    End Sub

    ''' <summary>
    ''' Clicking a Key cell that shows the placeholder empties it so the user can type straight in.
    ''' Unlike the item and set grids, this handler does not check populatingStocks.
    ''' </summary>
    Private Sub dgwKeyBindings_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwKeyBindings.CellClick
        If dgwKeyBindings.Item("Key", dgwKeyBindings.CurrentRow.Index).Value = "Not set" And dgwKeyBindings.CurrentCellAddress.X = 1 Then
            dgwKeyBindings.Item("Key", dgwKeyBindings.CurrentRow.Index).Value = ""
        End If
    End Sub

    ''' <summary>
    ''' Normalises an edit in the Key column: a blank becomes 'Not set', F5 to F12 are kept as
    ''' entered, and anything else is cut to its first character in upper case. For example, typing
    ''' 'ctrl' stores 'C'. Assigning the cell raises CellValueChanged again, and that second call
    ''' finds the value already normalised.
    ''' </summary>
    Private Sub dgwKeyBindings_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgwKeyBindings.CellValueChanged
        If populatingStocks Then Exit Sub
        If dgwKeyBindings.Item("Key", dgwKeyBindings.CurrentRow.Index).Value = "" And dgwKeyBindings.CurrentCellAddress.X = 1 Then
            dgwKeyBindings.Item("Key", dgwKeyBindings.CurrentRow.Index).Value = "Not set"
        ElseIf dgwKeyBindings.Item("Key", dgwKeyBindings.CurrentRow.Index).Value <> "Not set" Then
            Select Case CStr(dgwKeyBindings.Item("Key", dgwKeyBindings.CurrentRow.Index).Value)
                ' Function-key names written by dgwKeyBindings_KeyDown are kept whole here;
                ' without this case they would be cut to 'F'.
                Case "F5", "F6", "F7", "F8", "F9", "F10", "F11", "F12"

                Case Else
                    ' The key in upper case, set only when it differs (Mono raises CellValueChanged again for the same value).
                    If CStr(dgwKeyBindings.Item("Key", dgwKeyBindings.CurrentRow.Index).Value) <> StrConv(dgwKeyBindings.Item("Key", dgwKeyBindings.CurrentRow.Index).Value, VbStrConv.Uppercase).Substring(0, 1) Then dgwKeyBindings.Item("Key", dgwKeyBindings.CurrentRow.Index).Value = StrConv(dgwKeyBindings.Item("Key", dgwKeyBindings.CurrentRow.Index).Value, VbStrConv.Uppercase).Substring(0, 1)

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Same placeholder clearing as the general grid, but skipped while the grid is being filled.
    ''' </summary>
    Private Sub dgwItemKeyBindings_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwItemKeyBindings.CellClick
        If (Not populatingStocks) Then
            If dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentRow.Index).Value.ToString = "Not set" And dgwItemKeyBindings.CurrentCellAddress.X = 1 Then
                dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentRow.Index).Value = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same normalisation as the general grid. The extra test that the value is not empty keeps
    ''' Substring(0, 1) from being reached with an empty string, which would throw.
    ''' </summary>
    Private Sub dgwItemKeyBindings_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgwItemKeyBindings.CellValueChanged
        If (Not populatingStocks) Then
            If dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentRow.Index).Value.ToString = "" And dgwItemKeyBindings.CurrentCellAddress.X = 1 Then
                dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentRow.Index).Value = "Not set"
            ElseIf dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentRow.Index).Value.ToString <> "Not set" And dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentRow.Index).Value.ToString <> "" Then
                ' Only the exact upper-case names, as KeyDown writes them, pass through unchanged;
                ' 'f7' typed by hand is not in this list and becomes 'F'.
                Select Case CStr(dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentRow.Index).Value)
                    Case "F5", "F6", "F7", "F8", "F9", "F10", "F11", "F12"
                    Case Else
                        ' The key in upper case, set only when it differs (Mono raises CellValueChanged again for the same value).
                        If CStr(dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentRow.Index).Value) <> StrConv(dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentRow.Index).Value.ToString, VbStrConv.Uppercase).Substring(0, 1) Then dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentRow.Index).Value = StrConv(dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentRow.Index).Value.ToString, VbStrConv.Uppercase).Substring(0, 1)
                End Select
            End If
        End If

    End Sub

    ''' <summary>
    ''' As for items, 'Not set' is cleared only while no fill is under way.
    ''' </summary>
    Private Sub dgwSetKeyBindings_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwSetKeyBindings.CellClick
        If (Not populatingStocks) Then
            If dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentRow.Index).Value.ToString = "Not set" And dgwSetKeyBindings.CurrentCellAddress.X = 1 Then
                dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentRow.Index).Value = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same normalisation as the item grid: 'b' becomes 'B' and 'F10' stays as it is.
    ''' </summary>
    Private Sub dgwSetKeyBindings_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgwSetKeyBindings.CellValueChanged
        If (Not populatingStocks) Then
            If dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentRow.Index).Value.ToString = "" And dgwSetKeyBindings.CurrentCellAddress.X = 1 Then
                dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentRow.Index).Value = "Not set"
            ElseIf dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentRow.Index).Value.ToString <> "Not set" And dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentRow.Index).Value.ToString <> "" Then
                Select Case CStr(dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentRow.Index).Value)
                    Case "F5", "F6", "F7", "F8", "F9", "F10", "F11", "F12"
                    Case Else
                        ' The key in upper case, set only when it differs (Mono raises CellValueChanged again for the same value).
                        If CStr(dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentRow.Index).Value) <> StrConv(dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentRow.Index).Value.ToString, VbStrConv.Uppercase).Substring(0, 1) Then dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentRow.Index).Value = StrConv(dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentRow.Index).Value.ToString, VbStrConv.Uppercase).Substring(0, 1)
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the general string in row order, joining every Key value with commas. A row showing
    ''' 'Not set' is saved as that text, and a row left empty leaves an empty field. For example,
    ''' Order=F5, Exact=Not set, Cash=X starts the string 'F5,Not set,X'.
    ''' </summary>
    Private Sub btnSaveAllKeyBinds_Click(sender As Object, e As EventArgs) Handles btnSaveAllKeyBinds.Click
        Dim sKeyBindings As String = ""
        For i As Integer = 0 To dgwKeyBindings.RowCount - 1
            If sKeyBindings = "" Then
                sKeyBindings = dgwKeyBindings.Item("Key", i).Value.ToString
            Else
                sKeyBindings = sKeyBindings & "," & dgwKeyBindings.Item("Key", i).Value.ToString
            End If
        Next
        WELSALIXAdmin3x.varKeyBindings = sKeyBindings

        ' Item pairs are written as 'uuid|key' for every row with a uuid, including rows whose key
        ' is empty. Such a row produces 'uuid|', which populateStocks reads back as an empty key.
        Dim sItemKeyBindings As String = ""
        For i As Integer = 0 To dgwItemKeyBindings.RowCount - 1
            If dgwItemKeyBindings.Item("itemuuid", i).Value.ToString <> "" Then
                If sItemKeyBindings = "" Then
                    sItemKeyBindings = dgwItemKeyBindings.Item("itemuuid", i).Value.ToString & "|" & dgwItemKeyBindings.Item("Key", i).Value.ToString
                Else
                    sItemKeyBindings = sItemKeyBindings & "," & dgwItemKeyBindings.Item("itemuuid", i).Value.ToString & "|" & dgwItemKeyBindings.Item("Key", i).Value.ToString
                End If
            End If
        Next
        WELSALIXAdmin3x.varItemKeyBindings = sItemKeyBindings

        ' Same pairing for sets, with the uuid read from the itemsetuuid data column.
        Dim sSetKeyBindings As String = ""
        For i As Integer = 0 To dgwSetKeyBindings.RowCount - 1
            If dgwSetKeyBindings.Item("itemsetuuid", i).Value.ToString <> "" Then
                If sSetKeyBindings = "" Then
                    sSetKeyBindings = dgwSetKeyBindings.Item("itemsetuuid", i).Value.ToString & "|" & dgwSetKeyBindings.Item("Key", i).Value.ToString
                Else
                    sSetKeyBindings = sSetKeyBindings & "," & dgwSetKeyBindings.Item("itemsetuuid", i).Value.ToString & "|" & dgwSetKeyBindings.Item("Key", i).Value.ToString
                End If
            End If
        Next
        WELSALIXAdmin3x.varSetKeyBindings = sSetKeyBindings

        ' The new strings are held in WELSALIXAdmin3x and persisted here. The message tells the
        ' user they apply only after logging in again.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        MsgBox("Setting saved. Please relogin for the setting to take effect.")
        Me.Close()
    End Sub

    ''' <summary>
    ''' F1 to F4 only show a warning and change nothing. F5 to F12 write their name into the current
    ''' cell, whichever column it is in. The assignment raises CellValueChanged, whose F5 to F12
    ''' case leaves the name untouched.
    ''' </summary>
    Private Sub dgwKeyBindings_KeyDown(sender As Object, e As KeyEventArgs) Handles dgwKeyBindings.KeyDown
        If e.KeyValue = Keys.F1 Then
            MsgBox("F1 through F4 are reserved.")
        ElseIf e.KeyValue = Keys.F2 Then
            MsgBox("F1 through F4 are reserved.")
        ElseIf e.KeyValue = Keys.F3 Then
            MsgBox("F1 through F4 are reserved.")
        ElseIf e.KeyValue = Keys.F4 Then
            MsgBox("F1 through F4 are reserved.")
        ElseIf e.KeyValue = Keys.F5 Then
            dgwKeyBindings.Item(dgwKeyBindings.CurrentCell.ColumnIndex, dgwKeyBindings.CurrentCell.RowIndex).Value = "F5"
        ElseIf e.KeyValue = Keys.F6 Then
            dgwKeyBindings.Item(dgwKeyBindings.CurrentCell.ColumnIndex, dgwKeyBindings.CurrentCell.RowIndex).Value = "F6"
        ElseIf e.KeyValue = Keys.F7 Then
            dgwKeyBindings.Item(dgwKeyBindings.CurrentCell.ColumnIndex, dgwKeyBindings.CurrentCell.RowIndex).Value = "F7"
        ElseIf e.KeyValue = Keys.F8 Then
            dgwKeyBindings.Item(dgwKeyBindings.CurrentCell.ColumnIndex, dgwKeyBindings.CurrentCell.RowIndex).Value = "F8"
        ElseIf e.KeyValue = Keys.F9 Then
            dgwKeyBindings.Item(dgwKeyBindings.CurrentCell.ColumnIndex, dgwKeyBindings.CurrentCell.RowIndex).Value = "F9"
        ElseIf e.KeyValue = Keys.F10 Then
            dgwKeyBindings.Item(dgwKeyBindings.CurrentCell.ColumnIndex, dgwKeyBindings.CurrentCell.RowIndex).Value = "F10"
        ElseIf e.KeyValue = Keys.F11 Then
            dgwKeyBindings.Item(dgwKeyBindings.CurrentCell.ColumnIndex, dgwKeyBindings.CurrentCell.RowIndex).Value = "F11"
        ElseIf e.KeyValue = Keys.F12 Then
            dgwKeyBindings.Item(dgwKeyBindings.CurrentCell.ColumnIndex, dgwKeyBindings.CurrentCell.RowIndex).Value = "F12"
        End If
    End Sub

    ''' <summary>
    ''' Unlike in the general grid, F5 to F12 always go to the Key column of the current row,
    ''' whatever cell is selected.
    ''' </summary>
    Private Sub dgwItemKeyBindings_KeyDown(sender As Object, e As KeyEventArgs) Handles dgwItemKeyBindings.KeyDown
        If e.KeyValue = Keys.F1 Then
            MsgBox("F1 through F4 are reserved.")
        ElseIf e.KeyValue = Keys.F2 Then
            MsgBox("F1 through F4 are reserved.")
        ElseIf e.KeyValue = Keys.F3 Then
            MsgBox("F1 through F4 are reserved.")
        ElseIf e.KeyValue = Keys.F4 Then
            MsgBox("F1 through F4 are reserved.")
        ElseIf e.KeyValue = Keys.F5 Then
            dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentCell.RowIndex).Value = "F5"
        ElseIf e.KeyValue = Keys.F6 Then
            dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentCell.RowIndex).Value = "F6"
        ElseIf e.KeyValue = Keys.F7 Then
            dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentCell.RowIndex).Value = "F7"
        ElseIf e.KeyValue = Keys.F8 Then
            dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentCell.RowIndex).Value = "F8"
        ElseIf e.KeyValue = Keys.F9 Then
            dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentCell.RowIndex).Value = "F9"
        ElseIf e.KeyValue = Keys.F10 Then
            dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentCell.RowIndex).Value = "F10"
        ElseIf e.KeyValue = Keys.F11 Then
            dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentCell.RowIndex).Value = "F11"
        ElseIf e.KeyValue = Keys.F12 Then
            dgwItemKeyBindings.Item("Key", dgwItemKeyBindings.CurrentCell.RowIndex).Value = "F12"
        End If
    End Sub

    ''' <summary>
    ''' Same mapping as the item grid, writing into the set grid's Key column.
    ''' </summary>
    Private Sub dgwSetKeyBindings_KeyDown(sender As Object, e As KeyEventArgs) Handles dgwSetKeyBindings.KeyDown
        If e.KeyValue = Keys.F1 Then
            MsgBox("F1 through F4 are reserved.")
        ElseIf e.KeyValue = Keys.F2 Then
            MsgBox("F1 through F4 are reserved.")
        ElseIf e.KeyValue = Keys.F3 Then
            MsgBox("F1 through F4 are reserved.")
        ElseIf e.KeyValue = Keys.F4 Then
            MsgBox("F1 through F4 are reserved.")
        ElseIf e.KeyValue = Keys.F5 Then
            dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentCell.RowIndex).Value = "F5"
        ElseIf e.KeyValue = Keys.F6 Then
            dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentCell.RowIndex).Value = "F6"
        ElseIf e.KeyValue = Keys.F7 Then
            dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentCell.RowIndex).Value = "F7"
        ElseIf e.KeyValue = Keys.F8 Then
            dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentCell.RowIndex).Value = "F8"
        ElseIf e.KeyValue = Keys.F9 Then
            dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentCell.RowIndex).Value = "F9"
        ElseIf e.KeyValue = Keys.F10 Then
            dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentCell.RowIndex).Value = "F10"
        ElseIf e.KeyValue = Keys.F11 Then
            dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentCell.RowIndex).Value = "F11"
        ElseIf e.KeyValue = Keys.F12 Then
            dgwSetKeyBindings.Item("Key", dgwSetKeyBindings.CurrentCell.RowIndex).Value = "F12"
        End If
    End Sub

End Class
