Partial Public Class frmLayout3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Places one table on the plan. Tables are drawn twice as wide as the palette box, as on the
    ''' second display, and can be dragged unless the form was opened to pick a table.
    ''' </summary>
    Private Sub newTable(ByVal x As Integer, ByVal y As Integer, ByVal flip As Boolean, ByVal mirror As Boolean, ByVal itemNo As Integer, ByVal itemName As String, ByVal itemuuid As String, ByVal item_color As String, ByVal scanid As String)
        If i_table < max_table Then
            table(i_table) = New clslayoutItem3x(picTable, getLayoutTheme("normal"), getLayoutTheme("selected"), x, y, flip, mirror, Me.ClientRectangle, 0)
            With table(i_table)
                .item_index = i_table
                .printNo = False
                .printName = True
                .printReceiptNo = True
                .printTime = True
                .moveable = True
                .occupiedImage = getLayoutTheme("occupied")
                .occupiedImage_selected = getLayoutTheme("occupied_selected")
                .item_name = itemName
                .item_No = itemNo
                .item_uuid = itemuuid
                .item_color = item_color
                .scanID = scanid
            End With
            If selectMode Then
                table(i_table).moveable = False
            End If
            table(i_table).picBox.Width = table(i_table).picBox.Width * 2
            ToolStripContainer1.ContentPanel.Controls.Add(table(i_table).picBox)
            AddHandler table(i_table).getSelectedIndex, AddressOf selectedTable
            i_table = i_table + 1
        End If
    End Sub

    Private Sub newCashier(ByVal x As Integer, ByVal y As Integer, ByVal flip As Boolean, ByVal mirror As Boolean, ByVal itemNo As Integer, ByVal itemName As String, ByVal itemuuid As String)
        If i_cashier < max_cashier Then
            cashier(i_cashier) = New clslayoutItem3x(picCashier, My.Resources.welsalix_pos_counter, My.Resources.welsalix_pos_counter_selected, x, y, flip, mirror, Me.ClientRectangle, 0)
            With cashier(i_cashier)
                .item_index = i_cashier
                .printNo = False
                .printName = True
                .moveable = True
                .item_name = itemName
                .item_No = itemNo
                .item_uuid = itemuuid
            End With
            If selectMode Then
                cashier(i_cashier).moveable = False
            End If
            ToolStripContainer1.ContentPanel.Controls.Add(cashier(i_cashier).picBox)
            AddHandler cashier(i_cashier).getSelectedIndex, AddressOf selectedCashier
            i_cashier = i_cashier + 1
        End If
    End Sub

    Private Sub newDoor(ByVal x As Integer, ByVal y As Integer, ByVal flip As Boolean, ByVal mirror As Boolean, ByVal itemNo As Integer, ByVal itemName As String, ByVal itemuuid As String)
        If i_door < max_door Then
            door(i_door) = New clslayoutItem3x(picDoor1, My.Resources.welsalix_pos_door, My.Resources.welsalix_pos_door_selected, x, y, flip, mirror, Me.ClientRectangle, 0)
            With door(i_door)
                .item_index = i_door
                .printNo = False
                .printName = True
                .moveable = True
                .item_name = itemName
                .item_No = itemNo
                .item_uuid = itemuuid
            End With
            If selectMode Then
                door(i_door).moveable = False
            End If
            ToolStripContainer1.ContentPanel.Controls.Add(door(i_door).picBox)
            AddHandler door(i_door).getSelectedIndex, AddressOf selectedDoor
            i_door = i_door + 1
        End If
    End Sub

    ''' <summary>
    ''' Shows the picked item's number, name, colour and scan id in the edit panel, so btnSet
    ''' writes back onto the item that was clicked.
    ''' </summary>
    Private Sub showItemInPanel(ByVal itm As clslayoutItem3x)
        Try
            nuTableNo.Value = itm.item_No
        Catch ex As Exception
            nuTableNo.Value = 0
        End Try
        txtItemName.Text = itm.item_name
        txtScanID.Text = itm.scanID
        If itm.item_color <> "" Then
            lblColor.BackColor = Color.FromArgb(Val(itm.item_color))
        Else
            lblColor.BackColor = Color.Transparent
        End If
    End Sub

    ''' <summary>
    ''' A click on a table selects it and keeps its receipt and booking for the toolbar buttons,
    ''' which then ask about reserved tables, open or move the receipt.
    ''' </summary>
    Private Sub selectedTable(ByVal idx As Integer)
        Try
            For Each p As clslayoutItem3x In table
                If p Is Nothing Then Continue For
                If p.item_index = idx Then
                    p.selected = True
                    selectedidx = p.item_No
                    selectedColor = p.item_color
                    selectedTableName = p.item_name
                    selectedReceiptNumber = If(p.receipt_no, "")
                    customerName = p.customer_name
                    customeruuid = p.customer_uuid
                    eventuuid = p.event_uuid
                    eventbody = p.event_body
                    showItemInPanel(p)
                Else
                    p.selected = False
                End If
            Next
        Catch ex As Exception

        End Try
        selectedType = clslayoutItem3x.poslayout.postable
        selectedItemidx = idx
        If selectMode Then
            tsTableAction.Visible = True
            tsTableAction2.Visible = True
        End If
    End Sub

    Private Sub selectedCashier(ByVal idx As Integer)
        Try
            For Each p As clslayoutItem3x In cashier
                If p Is Nothing Then Continue For
                If p.item_index = idx Then
                    p.selected = True
                    selectedidx = p.item_No
                    selectedColor = p.item_color
                    showItemInPanel(p)
                Else
                    p.selected = False
                End If
            Next
        Catch ex As Exception

        End Try
        selectedType = clslayoutItem3x.poslayout.poscashier
        selectedItemidx = idx
    End Sub

    Private Sub selectedDoor(ByVal idx As Integer)
        Try
            For Each p As clslayoutItem3x In door
                If p Is Nothing Then Continue For
                If p.item_index = idx Then
                    p.selected = True
                    selectedidx = p.item_No
                    selectedColor = p.item_color
                    showItemInPanel(p)
                Else
                    p.selected = False
                End If
            Next
        Catch ex As Exception

        End Try
        selectedType = clslayoutItem3x.poslayout.posdoor
        selectedItemidx = idx
    End Sub

    ''' <summary>
    ''' Dashed lines carry no number or name worth editing; the pick only marks which line
    ''' btnDelete removes.
    ''' </summary>
    Private Sub selectedDashedLine(ByVal idx As Integer)
        Try
            For Each p As clslayoutItem3x In dashedLine
                If p Is Nothing Then Continue For
                p.selected = (p.item_index = idx)
            Next
        Catch ex As Exception

        End Try
        selectedType = clslayoutItem3x.poslayout.posdash
        selectedItemidx = idx
    End Sub

    ''' <summary>
    ''' Marks the tables that have an unpaid receipt or a current booking, as the second display
    ''' does. The timer runs this every few seconds without reloading the floor, so a table whose
    ''' receipt is paid or whose booking ended goes back to free here.
    ''' </summary>
    Private Sub tableOccupied()
        Dim tableList As String = ""
        For Each p As clslayoutItem3x In table
            If p Is Nothing Then Continue For
            If tableList = "" Then
                tableList = p.item_No.ToString
            Else
                tableList = tableList & "," & p.item_No.ToString
            End If
        Next
        If tableList = "" Then Exit Sub

        Try
            Dim dt_receiptalltable As DataTable = runningReceipt3x.findReceiptByTableList_notpaid(tableList)
            Dim dt_eventalltable As DataTable = runningReceipt3x.findAppointmentByTableList(tableList)

            For Each p As clslayoutItem3x In table
                If p Is Nothing Then Continue For
                If p.item_No <= 0 Then Continue For

                Dim unpaid_receipt_no As String = runningReceipt3x.findReceiptByTable_notpaid_dt(dt_receiptalltable, p.item_No)
                Dim event_array As String() = runningReceipt3x.findAppointmentByTableList_dt(dt_eventalltable, p.item_No)

                If unpaid_receipt_no <> "" Then
                    ' Fields by position: 0 receipt number, 1 start time, 2 fully paid, 4 customer
                    ' name, 5 detail count.
                    Dim receipt_content As String() = runningReceipt3x.getReceiptNoAndTime(unpaid_receipt_no).Split(",")
                    Dim receipt_adddatetime As DateTime = receipt_content(1)
                    Dim diffResult As TimeSpan = Date.Now.Subtract(receipt_adddatetime)

                    If WELSALIXAdmin3x.varLayoutTheme = "Workshop" Then
                        Dim vehiclecls As New clsVehicle
                        p.reg_no = vehiclecls.getVehiclenoViaposuuid(unpaid_receipt_no)
                    End If
                    p.receipt_no = receipt_content(0)
                    p.starttime = receipt_adddatetime
                    p.fullyPaid = receipt_content(2)
                    p.customer_name = receipt_content(4)
                    p.posdetail_count = Val(receipt_content(5))
                    If WELSALIXAdmin3x.varLayoutReminder And diffResult.TotalMinutes > WELSALIXAdmin3x.varReminderMinu Then
                        p.printRedSquare = True
                    Else
                        p.printRedSquare = False
                    End If
                    If Not p.isOccupied Then p.isOccupied = True
                ElseIf Not event_array(0) = "" Then
                    p.receipt_no = ""
                    p.starttime = Nothing
                    p.table_status = event_array(1)
                    p.customer_name = event_array(2)
                    p.event_uuid = event_array(0)
                    p.event_body = event_array(3)
                    If event_array.Length > 4 Then p.customer_uuid = event_array(4)
                    ' A reserved table keeps its free image; the toolbar asks for the guest
                    ' before it is used.
                    Dim busy As Boolean = (event_array(1) = "occupied" Or event_array(1) = "check in" Or event_array(1) = "house keeping")
                    If p.isOccupied <> busy Then p.isOccupied = busy
                Else
                    p.receipt_no = ""
                    p.reg_no = ""
                    p.starttime = Nothing
                    p.table_status = ""
                    p.customer_name = ""
                    p.event_uuid = ""
                    p.event_body = ""
                    p.customer_uuid = ""
                    p.printRedSquare = False
                    If p.isOccupied Then p.isOccupied = False
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

End Class
