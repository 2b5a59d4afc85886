' Shows a read-only floor plan of tables, cashier counters and doors, and refreshes each table's
' occupancy on a timer. In Load, populateFloorBtn picks the first floor. Reset then clears the
' form, and Populate reads that floor's layout rows and sends each row to newTable, newDoor or
' newCashier. Those methods fill fixed-size arrays, add picture boxes to ContentPanel and wire
' each item's click event to a selection handler. Shown starts Timer1, and each tick runs
' tableOccupied, which copies unpaid-receipt and appointment data onto the table items and can
' also capture and upload the window. The selection handlers write the public fields that callers
' read, and in select mode picking a free table ends the selection.
Imports System.Windows.Forms

Public Class frm2ndDisplayLayout3x

    Dim layout_cls As New Class3x.clsLayout3x(generalLayoutFile)

    ''' <summary>
    ''' Each array is declared with upper bound max_x, so it has max_x + 1 slots. The new* methods
    ''' stop adding once the counter reaches max_x, so the last slot always stays Nothing. Each i_
    ''' counter is both the next free slot and the number of items placed.
    ''' </summary>
    Dim max_cashier As Integer = 20
    Dim cashier(max_cashier) As Class3x.clslayoutItem3x
    Dim i_cashier As Integer = 0
    Dim max_table As Integer = 130
    Dim table(max_table) As Class3x.clslayoutItem3x
    Dim i_table As Integer = 0
    Dim max_door As Integer = 20
    Dim door(max_door) As Class3x.clslayoutItem3x
    Dim i_door As Integer = 0
    ''' <summary>
    ''' selectedidx receives the item_No of the clicked item, which is the pos_layout_id read in
    ''' Populate. selectedItemidx receives the item's array slot. Both start at -1 until something
    ''' is picked.
    ''' </summary>
    Public selectedidx As Integer = -1
    Public selectedItemidx As Integer = -1
    Public selectedColor As String
    ''' <summary>
    ''' customerName, eventuuid and eventbody are only written when a reserved table is confirmed in
    ''' selectedTable; otherwise they keep whatever value they last had.
    ''' </summary>
    Public customerName As String = ""
    Public eventuuid As String = ""
    Public eventbody As String = ""
    Public selectedTableName As String = ""
    Public selectedType As Integer
    ''' <summary>
    ''' When True, clicking a table whose isOccupied flag is clear finishes the selection in
    ''' selectedTable. Closing the form then brings the POS form back if varShowLayoutFirst is also
    ''' set.
    ''' </summary>
    Public selectMode As Boolean = False

    Private populatingFloor As Boolean = False
    Private floorButton(255) As Button
    Private selectedReceiptNumber As String = ""

    Private Sub frm2ndDisplayLayout3x_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The POS form is shown again only when the layout was opened for picking a table.
        If selectMode = True And WELSALIXAdmin3x.varShowLayoutFirst Then
            getPOSfrm().Show()
        End If

        ' The size is stored on every close and reapplied in Load, so the window reopens at the
        ' size it was left.
        My.Settings.layout_width = Me.Width
        My.Settings.layout_height = Me.Height

        My.Settings.Save()

    End Sub

    Private Sub frm2ndDisplayLayout3x_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Stopping the timer here keeps a tick from running tableOccupied or a screen capture
        ' while the form is being torn down.
        Timer1.Stop()

    End Sub

    Private Sub frm2ndDisplayLayout3x_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Items are created before the window is first shown. A stored width of 0 or less counts
        ' as no saved size, and in that case the designer size is kept.
        populateFloorBtn()
        If My.Settings.layout_width > 0 Then
            Me.Width = My.Settings.layout_width
            Me.Height = My.Settings.layout_height
        End If
    End Sub

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Creates one table item at (x, y) with the current theme's images and adds its picture box to
    ''' ContentPanel; calls beyond max_table items do nothing. item_index stores the array slot, so
    ''' selectedTable can match the index the item reports through getSelectedIndex. item_No and
    ''' item_uuid keep the database identity.
    ''' </summary>
    Sub newTable(x As Integer, y As Integer, flip As Boolean, mirror As Boolean, itemNo As Integer, itemName As String, itemuuid As String, item_color As String)
        If i_table < max_table Then
            Dim myObj As PictureBox
            ' frmLayout3x.picTable is the source picture box. Shown sets its image to the theme's
            ' normal image.
            table(i_table) = New Class3x.clslayoutItem3x(frmLayout3x.picTable, getLayoutTheme("normal"), getLayoutTheme("selected"), x, y, flip, mirror, Me.ClientRectangle)
            With table(i_table)
                .item_index = i_table
                .moveable = False
                .printNo = False
                .printName = True
                ' Only tables print a receipt number and time; tableOccupied fills both from
                ' unpaid receipts.
                .printReceiptNo = True
                .printTime = True
                .occupiedImage = getLayoutTheme("occupied")
                .occupiedImage_selected = getLayoutTheme("occupied_selected")
                .item_name = itemName
                .item_No = itemNo
                .item_uuid = itemuuid
                .item_color = item_color
            End With

            If selectMode Then
                table(i_table).moveable = False
            End If
            myObj = table(i_table).picBox

            ' The picture box is widened to twice its created width, so tables take double the
            ' horizontal space that cashiers and doors do.
            myObj.Width = myObj.Width * 2
            Me.ContentPanel.Controls.Add(myObj)
            ' The item raises getSelectedIndex with its slot index. selectedTable uses that index
            ' to select this table and clear the others.
            AddHandler table(i_table).getSelectedIndex, AddressOf selectedTable
            i_table = i_table + 1

        End If
    End Sub

    ''' <summary>
    ''' Builds a cashier item the same way newTable builds a table. It uses fixed counter images
    ''' that ignore the theme, sets no color and keeps the created width.
    ''' </summary>
    Sub newCashier(x As Integer, y As Integer, flip As Boolean, mirror As Boolean, itemNo As Integer, itemName As String, itemuuid As String)
        If i_cashier < max_cashier Then
            cashier(i_cashier) = New Class3x.clslayoutItem3x(frmLayout3x.picCashier, My.Resources.welsalix_pos_counter, My.Resources.welsalix_pos_counter_selected, x, y, flip, mirror, Me.ClientRectangle)
            With cashier(i_cashier)
                .item_index = i_cashier
                .printNo = False
                .printName = True
                .moveable = False
                .item_name = itemName
                .item_No = itemNo
                .item_uuid = itemuuid
            End With
            If selectMode Then
                cashier(i_cashier).moveable = False
            End If
            Me.ContentPanel.Controls.Add(cashier(i_cashier).picBox)
            AddHandler cashier(i_cashier).getSelectedIndex, AddressOf selectedCashier
            i_cashier = i_cashier + 1

        End If
    End Sub

    ''' <summary>
    ''' Builds a door item with fixed door images. It follows the same slot, limit and event rules
    ''' as newCashier.
    ''' </summary>
    Sub newDoor(x As Integer, y As Integer, flip As Boolean, mirror As Boolean, itemNo As Integer, itemName As String, itemuuid As String)
        If i_door < max_door Then
            door(i_door) = New Class3x.clslayoutItem3x(frmLayout3x.picDoor1, My.Resources.welsalix_pos_door, My.Resources.welsalix_pos_door_selected, x, y, flip, mirror, Me.ClientRectangle)
            With door(i_door)
                .item_index = i_door
                .printNo = False
                .printName = True
                .moveable = False
                .item_name = itemName
                .item_No = itemNo
                .item_uuid = itemuuid
            End With
            If selectMode Then
                door(i_door).moveable = False
            End If

            Me.ContentPanel.Controls.Add(door(i_door).picBox)
            AddHandler door(i_door).getSelectedIndex, AddressOf selectedDoor
            i_door = i_door + 1
        End If
    End Sub

    ''' <summary>
    ''' Maps the configured theme and icon size to an image for one state: "selected", "occupied",
    ''' "occupied_selected", or any other string, which gives the plain image. Only the exact size
    ''' text "128x64" selects the _128 images; every other size value gives the _64 ones. For
    ''' example, theme "Hotel" with type "occupied" and a size other than "128x64" returns
    ''' hotel_bed_occupied_64.
    ''' </summary>
    Private Function getLayoutTheme(type As String) As Bitmap
        If WELSALIXAdmin3x.varLayoutTheme = "Massage" Then
            If type = "selected" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.spa_massage_bed_selected_128
                Else
                    Return My.Resources.spa_massage_bed_selected_64
                End If
            ElseIf type = "occupied" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.spa_massage_bed_occupied_128
                Else
                    Return My.Resources.spa_massage_bed_occupied_64
                End If
            ElseIf type = "occupied_selected" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.spa_massage_bed_occupied_selected_128
                Else
                    Return My.Resources.spa_massage_bed_occupied_selected_64
                End If
            Else
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.spa_massage_bed_128
                Else
                    Return My.Resources.spa_massage_bed_64
                End If
            End If
        ElseIf WELSALIXAdmin3x.varLayoutTheme = "Hair Salon" Then
            If type = "selected" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.hair_salon_chair_selected_128
                Else
                    Return My.Resources.hair_salon_chair_selected_64
                End If
            ElseIf type = "occupied" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.hair_salon_chair_occupied_128
                Else
                    Return My.Resources.hair_salon_chair_occupied_64
                End If
            ElseIf type = "occupied_selected" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.hair_salon_chair_occupied_selected_128
                Else
                    Return My.Resources.hair_salon_chair_occupied_selected_64
                End If
            Else
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.hair_salon_chair_128
                Else
                    Return My.Resources.hair_salon_chair_64
                End If
            End If
        ElseIf WELSALIXAdmin3x.varLayoutTheme = "Car Wash" Then
            If type = "selected" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.car_wash_selected_128
                Else
                    Return My.Resources.car_wash_selected_64
                End If
            ElseIf type = "occupied" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.car_wash_occupied_128
                Else
                    Return My.Resources.car_wash_occupied_64
                End If
            ElseIf type = "occupied_selected" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.car_wash_occupied_selected_128
                Else
                    Return My.Resources.car_wash_occupied_selected_64
                End If
            Else
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.car_wash_128
                Else
                    Return My.Resources.car_wash_64
                End If
            End If
        ElseIf WELSALIXAdmin3x.varLayoutTheme = "Hotel" Then
            If type = "selected" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.hotel_bed_selected_128
                Else
                    Return My.Resources.hotel_bed_selected_64
                End If
            ElseIf type = "occupied" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.hotel_bed_occupied_128
                Else
                    Return My.Resources.hotel_bed_occupied_64
                End If
            ElseIf type = "occupied_selected" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.hotel_bed_occupied_selected_128
                Else
                    Return My.Resources.hotel_bed_occupied_selected_64
                End If
            Else
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.hotel_bed_128
                Else
                    Return My.Resources.hotel_bed_64
                End If
            End If
        ElseIf WELSALIXAdmin3x.varLayoutTheme = "Bicycle" Then
            If type = "selected" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.bicycle_rent_selected_128
                Else
                    Return My.Resources.bicycle_rent_selected_64
                End If
            ElseIf type = "occupied" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.bicycle_rent_occupied_128
                Else
                    Return My.Resources.bicycle_rent_occupied_64
                End If
            ElseIf type = "occupied_selected" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.bicycle_rent_occupied_selected_128
                Else
                    Return My.Resources.bicycle_rent_occupied_selected_64
                End If
            Else
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.bicycle_rent_128
                Else
                    Return My.Resources.bicycle_rent_64
                End If
            End If
        ElseIf WELSALIXAdmin3x.varLayoutTheme = "Workshop" Then
            If type = "selected" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.servis_car_empty_garrage_selected_128
                Else
                    Return My.Resources.servis_car_empty_garrage_selected_64
                End If
            ElseIf type = "occupied" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.servis_car_occupied_garrage_128
                Else
                    Return My.Resources.servis_car_occupied_garrage_64
                End If
            ElseIf type = "occupied_selected" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.servis_car_occupied_garrage_selected_128
                Else
                    Return My.Resources.servis_car_occupied_garrage_selected_64
                End If
            Else
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.servis_car_empty_garrage_128
                Else
                    Return My.Resources.servis_car_empty_garrage_64
                End If
            End If
        Else
            ' Any theme not matched above uses the POS table images. Here the normal and selected
            ' images come in a single size, and only the two occupied states follow varIconSize.
            If type = "selected" Then
                Return My.Resources.POS_table_hover
            ElseIf type = "occupied" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.pos_table_occupied_128
                Else
                    Return My.Resources.pos_table_occupied_64
                End If
            ElseIf type = "occupied_selected" Then
                If WELSALIXAdmin3x.varIconSize = "128x64" Then
                    Return My.Resources.pos_table_occupied_selected_128
                Else
                    Return My.Resources.pos_table_occupied_selected_64

                End If
            Else
                Return My.Resources.POS_table
            End If
        End If
    End Function

    ''' <summary>
    ''' Proposes the next layout id for the current branch as the highest pos_layout_id plus one.
    ''' For example, a highest id of 42 gives 43, and a branch with no rows gives 1. Scrapped rows
    ''' count toward the highest id because the query does not filter on pos_layout_scrapped.
    ''' </summary>
    Public Function getLayoutNumber() As Integer

        Dim returndt As New DataTable

        Dim new_layout_no As Integer = 1

        Dim cmd_txt As String = ""

        cmd_txt = "select top(1) pos_layout_id from pos_layout where branchuuid = @branchuuid order by pos_layout_id desc;"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(cmd_txt)
        adp.SelectCommand.Parameters.AddWithValue("@branchuuid", WELSALIX3x.currentBranchUUID)
        adp.Fill(returndt)
        If returndt.Rows.Count > 0 Then
            new_layout_no = returndt(0).Item("pos_layout_id") + 1

        End If

        Return new_layout_no


    End Function

    ''' <summary>
    ''' Marks only the cashier whose slot index equals idx as selected, clears every other cashier
    ''' and publishes the chosen one's item_No and color. The Nothing checks skip the unused slots
    ''' of the fixed-size array.
    ''' </summary>
    Private Sub selectedCashier(idx As Integer)
        Try
            For Each p In cashier
                If Not p Is Nothing AndAlso idx = p.item_index Then
                    p.selected = True
                    selectedidx = p.item_No
                    selectedColor = p.item_color
                Else
                    If Not p Is Nothing Then p.selected = False
                End If
            Next
        Catch ex As Exception

        End Try

        ' An exception during the scan is ignored, and selectedType and selectedItemidx are still
        ' set to the clicked item.
        selectedType = Class3x.clslayoutItem3x.poslayout.poscashier
        selectedItemidx = idx

    End Sub

    ''' <summary>
    ''' Applies the same selection rule as selectedCashier, but to doors.
    ''' </summary>
    Private Sub selectedDoor(idx As Integer)
        Try
            For Each p In door
                If Not p Is Nothing AndAlso idx = p.item_index Then
                    p.selected = True
                    selectedidx = p.item_No
                    selectedColor = p.item_color
                Else
                    If Not p Is Nothing Then p.selected = False
                End If
            Next
        Catch ex As Exception

        End Try
        selectedType = Class3x.clslayoutItem3x.poslayout.posdoor
        selectedItemidx = idx
    End Sub

    ''' <summary>
    ''' Handles a click on a table by finding the table at slot idx, clearing every other table and
    ''' publishing the picked table's number, color and name. A reserved table needs a Yes from the
    ''' user before it is selected. Answering No leaves it unselected, but the other tables are
    ''' still cleared.
    ''' </summary>
    Private Sub selectedTable(idx As Integer)
        Dim closeform As Boolean = False
        Dim found As Boolean = False
        Try
            For Each p In table
                If Not p Is Nothing AndAlso idx = p.item_index Then
                    found = True
                    If p.table_status = "reserved" Then
                        Dim intValue As Integer
                        intValue = MessageBox.Show("This table is reserved, please confirm that the owner is here", "caption", MessageBoxButtons.YesNo)
                        If intValue = DialogResult.No Then
                            closeform = True

                        ElseIf intValue = DialogResult.Yes Then
                            ' Confirming copies the reservation's customer and event fields, which
                            ' tableOccupied loaded from appointment data, into the public fields
                            ' for the caller.
                            p.selected = True

                            selectedidx = p.item_No
                            selectedColor = p.item_color

                            customerName = p.customer_name
                            eventuuid = p.event_uuid
                            eventbody = p.event_body
                            selectedTableName = p.item_name

                        End If
                    Else
                        p.selected = True
                        selectedidx = p.item_No
                        selectedColor = p.item_color
                        selectedTableName = p.item_name
                        ' The click finishes the selection only in select mode and only for a
                        ' table whose isOccupied flag is not set. With varKeepLayoutOpen the form
                        ' stays open and the receipt action runs; otherwise the form closes, and
                        ' FormClosed restores the POS form.
                        If Not p.isOccupied And selectMode And Not closeform Then
                            If WELSALIXAdmin3x.varKeepLayoutOpen Then
                                pos_cls.pos_btnReceiptLayoutClick2()
                            Else
                                Me.Close()
                            End If
                        End If
                    End If

                Else
                    ' Every other non-empty slot is deselected, so at most one table shows as
                    ' selected.
                    If Not p Is Nothing Then p.selected = False
                End If
            Next
        Catch ex As Exception

        End Try
        selectedType = Class3x.clslayoutItem3x.poslayout.postable
        selectedItemidx = idx
    End Sub

    ''' <summary>
    ''' Loads the non-scrapped layout rows for the current branch and the given floor, and creates
    ''' one item per row by pos_layout_type: "tbl" goes to newTable, "dor" to newDoor and "csh" to
    ''' newCashier. Any other type code is skipped. Items are appended after those already present,
    ''' so Reset has to run first or the new floor is drawn on top of the old one.
    ''' </summary>
    Sub Populate(floor As String, Optional str As String = "")
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        Dim reader_department2 As SqlClient.SqlDataReader
        ' ExecuteReader needs an open connection; the method closes it again after the last row is
        ' read.
        cmd2.Connection.Open()

        Dim c2 As SqlClient.SqlCommand = cmd2
        c2.CommandText = "select pos_layout_uuid, pos_layout_id, pos_layout_type, pos_layout_flip, pos_layout_mirror, pos_layout_x, pos_layout_y, pos_layout_name, color " &
                         "from pos_layout where pos_layout_scrapped = '0' and branchuuid = @branchuuid" &
                         " and pos_floor = @floor;"
        c2.Parameters.AddWithValue("@branchuuid", WELSALIX3x.currentBranchUUID)
        c2.Parameters.AddWithValue("@floor", floor)

        reader_department2 = cmd2.ExecuteReader()

        Dim type As String
        Dim flip As Integer
        Dim mirror As Integer
        Dim x_pos As Integer
        Dim y_pos As Integer
        Dim item_no As Integer
        Dim item_name As String
        Dim item_uuid As String
        Dim item_color As String

        While reader_department2.Read
            type = reader_department2.Item("pos_layout_type")
            ' Val turns the stored flip, mirror, coordinate and id values into numbers, and text
            ' it cannot read becomes 0. The flip and mirror integers are later passed as Boolean
            ' parameters, so any non-zero value means True.
            flip = Val(reader_department2.Item("pos_layout_flip"))
            mirror = Val(reader_department2.Item("pos_layout_mirror"))
            x_pos = Val(reader_department2.Item("pos_layout_x"))
            y_pos = Val(reader_department2.Item("pos_layout_y"))
            item_no = Val(reader_department2.Item("pos_layout_id"))
            ' ToString turns a DBNull name, uuid or color into an empty string, so a missing value
            ' does not fail the assignment.
            item_name = reader_department2.Item("pos_layout_name").ToString()
            item_uuid = reader_department2.Item("pos_layout_uuid").ToString()
            item_color = reader_department2.Item("color").ToString()

            If type = "tbl" Then
                newTable(x_pos, y_pos, flip, mirror, item_no, item_name, item_uuid, item_color)
            ElseIf type = "dor" Then
                newDoor(x_pos, y_pos, flip, mirror, item_no, item_name, item_uuid)
            ElseIf type = "csh" Then
                newCashier(x_pos, y_pos, flip, mirror, item_no, item_name, item_uuid)

            End If
        End While
        cmd2.Connection.Close()
    End Sub


    ''' <summary>
    ''' Removes every item's picture box from ContentPanel, then empties the three arrays and sets
    ''' the counters back to 0, so the next Populate fills from slot 0. tableOccupied stops at the
    ''' first empty slot, so it depends on items being packed from slot 0 with no gaps, and
    ''' restarting the counters keeps that true.
    ''' </summary>
    Sub Reset()
        Try
            For Each p In cashier
                If Not p Is Nothing Then
                    Me.ContentPanel.Controls.Remove(p.picBox)
                    p = Nothing

                End If
            Next

            For Each p In table
                If Not p Is Nothing Then
                    Me.ContentPanel.Controls.Remove(p.picBox)
                    p = Nothing
                End If
            Next

            For Each p In door
                If Not p Is Nothing Then
                    Me.ContentPanel.Controls.Remove(p.picBox)
                    p = Nothing
                End If
            Next
        Catch ex As Exception

        End Try
        ' The array slots are emptied here with Array.Clear, because the loop variable p above is
        ' only a copy of each element.
        Array.Clear(cashier, 0, cashier.Length)
        Array.Clear(table, 0, table.Length)
        Array.Clear(door, 0, door.Length)

        i_cashier = 0
        i_table = 0
        i_door = 0

    End Sub

    Private Sub frm2ndDisplayLayout3x_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Centers the form in the working area. For example, a 1920-wide area and a 1001-wide form
        ' give 919 / 2 = 459.5, which the conversion to Integer for Point rounds to 460.
        Me.Location = New Point(Math.Floor(My.Computer.Screen.WorkingArea.Width - Me.Width) / 2, Math.Floor(My.Computer.Screen.WorkingArea.Height - Me.Height) / 2)


        ' These images go onto frmLayout3x's picture boxes, which are the same boxes that
        ' newTable, newCashier and newDoor pass to the item constructor.
        frmLayout3x.picCashier.Image = My.Resources.welsalix_pos_counter

        Dim flip As System.Drawing.Image = My.Resources.welsalix_pos_counter ' Your image object


        ' RotateFlip mirrors the image left to right in place, so picCashier1 receives a mirrored
        ' counter.
        flip.RotateFlip(RotateFlipType.RotateNoneFlipX)

        frmLayout3x.picCashier1.Image = flip
        frmLayout3x.picDoor2.Image = My.Resources.welsalix_pos_door
        Dim flip2 As System.Drawing.Image = My.Resources.welsalix_pos_door ' Your image object
        flip2.RotateFlip(RotateFlipType.RotateNoneFlipX)
        ' picDoor2 first gets the plain door image and then the mirrored copy, so it ends up
        ' showing the mirrored door.
        frmLayout3x.picDoor2.Image = flip2
        frmLayout3x.picTable.Image = getLayoutTheme("normal")


        ' Occupancy is refreshed once right away, so statuses appear without waiting for the first
        ' tick.
        Me.tableOccupied()
        Timer1.Interval = 7000

        ' With varDualScreenLayoutCentralizeMonitor set, the refresh period comes from a setting
        ' in seconds; for example, "15" gives 15000 ms. Without it the period is 7 seconds.
        If WELSALIXAdmin3x.varDualScreenLayoutCentralizeMonitor Then
            Timer1.Interval = Val(WELSALIXAdmin3x.varDualScreenLayoutCentralizeMonitorSeconds) * 1000
        Else
            Timer1.Interval = 7000
        End If
        Timer1.Enabled = True
        Timer1.Start()

    End Sub

    ''' <summary>
    ''' Empties p_floor and lists the distinct floors that have non-scrapped layout rows, sorted by
    ''' floor. Only the first floor is loaded: Reset and Populate run when i is 0, and later rows
    ''' are only counted.
    ''' </summary>
    Private Sub populateFloorBtn(Optional search As String = "")
        p_floor.Controls.Clear()

        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        Dim reader_department2 As SqlClient.SqlDataReader
        cmd2.Connection.Open()
        Dim i As Integer
        Dim sqlstr As String = ""
        Dim c2 As SqlClient.SqlCommand = cmd2
        If search <> "" Then
            sqlstr = " and admin.usercode like '%" & search & "%' "
        End If
        c2.CommandText = "select pos_floor from pos_layout where pos_layout_scrapped = '0' group by pos_floor order by pos_floor;"
        reader_department2 = cmd2.ExecuteReader()
        i = 0

        'showing records----------------------
        While reader_department2.Read
            ' The loop reads at most 254 floor rows.
            If i = 254 Then
                Exit While
            End If

            If i = 0 Then
                Reset()
                Populate(reader_department2.Item("pos_floor").ToString)
            End If
            i += 1

        End While
        reader_department2.Close()
        cmd2.Connection.Close()
    End Sub


    ''' <summary>
    ''' Set while a tick's work is running, so a tick that arrives before the previous one has
    ''' finished is skipped rather than nested.
    ''' </summary>
    Private timerRunning As Boolean = False

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        If timerRunning = False Then
            timerRunning = True
            tableOccupied()
            If WELSALIXAdmin3x.varDualScreenLayoutCentralizeMonitor Then
                ' The window is captured and uploaded only when the centralize-monitor setting is
                ' on, right after the statuses are refreshed.
                captureScreen()
            End If
            timerRunning = False
        End If

    End Sub


    ''' <summary>
    ''' Refreshes every table in two passes. The first pass joins the item_No values into a comma
    ''' list, so tables 3, 7 and 12 give "3,7,12". That list fetches unpaid receipts and
    ''' appointments for all tables at once. The second pass looks up each table in those two
    ''' results, and an unpaid receipt takes precedence over any appointment.
    ''' </summary>
    Private Sub tableOccupied()

        Dim tableList As String = ""
        Dim table_no As Integer

        For Each p In table
            If Not p Is Nothing Then
                table_no = p.item_No
                If tableList = "" Then
                    ' Assigning the Integer to the String stores its decimal text.
                    tableList = table_no
                Else
                    tableList = tableList & "," & table_no

                End If

            End If
        Next
        ' Any exception, whether while fetching or on one table, ends the refresh for the
        ' remaining tables until the next tick.
        Try
            Dim dt_recepitalltable As New DataTable
            dt_recepitalltable = runningReceipt3x.findReceiptByTableList_notpaid(tableList)

            Dim dt_eventalltable As New DataTable
            dt_eventalltable = runningReceipt3x.findAppointmentByTableList(tableList)

            For Each p In table
                If p Is Nothing Then
                    ' The second pass stops at the first empty slot. It relies on tables being
                    ' packed from slot 0, which newTable and Reset keep.
                    Exit For
                Else
                    table_no = p.item_No

                    ' Items with an item_No of 0 or less are left unchanged.
                    If table_no > 0 Then
                        Dim unpaid_recepit_no As String = ""
                        unpaid_recepit_no = runningReceipt3x.findReceiptByTable_notpaid_dt(dt_recepitalltable, table_no)

                        Dim event_array As String()
                        event_array = runningReceipt3x.findAppointmentByTableList_dt(dt_eventalltable, table_no)

                        If unpaid_recepit_no <> "" Then
                            Dim recepit_content As String()
                            Dim receipt_no As String
                            Dim receipt_adddatetime As DateTime
                            Dim fullypaid As String

                            Dim posdetail_count As Integer
                            Dim customer_name As String
                            ' The receipt summary is a comma-separated string read by position: 0
                            ' receipt number, 1 start time, 2 fully-paid flag, 4 customer name and
                            ' 5 detail count. Position 3 is not read here.
                            recepit_content = runningReceipt3x.getReceiptNoAndTime(unpaid_recepit_no).Split(",")
                            receipt_no = recepit_content(0)
                            receipt_adddatetime = recepit_content(1)
                            fullypaid = recepit_content(2)

                            Dim nowtime As DateTime = Date.Now

                            ' diffResult is how long the receipt has been open. For example, a
                            ' receipt opened 45 minutes ago sets printRedSquare when reminders are
                            ' on and varReminderMinu is below 45.
                            Dim diffResult = nowtime.Subtract(receipt_adddatetime)

                            customer_name = recepit_content(4)
                            posdetail_count = Val(recepit_content(5))

                            ' Only the Workshop theme fetches a registration number for the unpaid
                            ' receipt.
                            If WELSALIXAdmin3x.varLayoutTheme = "Workshop" Then

                                Dim vehiclecls As New clsVehicle
                                p.reg_no = vehiclecls.getVehiclenoViaposuuid(unpaid_recepit_no)
                            End If

                            p.receipt_no = receipt_no
                            p.starttime = receipt_adddatetime
                            p.fullyPaid = fullypaid
                            p.customer_name = customer_name
                            p.posdetail_count = posdetail_count
                            If WELSALIXAdmin3x.varLayoutReminder And diffResult.TotalMinutes > WELSALIXAdmin3x.varReminderMinu Then
                                p.printRedSquare = True
                            Else
                                p.printRedSquare = False
                            End If
                            ' This method only ever sets isOccupied to True and never clears it.
                            p.isOccupied = True
                        Else
                            ' Appointment data is read by position: 0 event uuid, 1 status, 2
                            ' customer name and 3 event body; an empty uuid means no appointment.
                            ' A reserved status fills these fields without marking the table
                            ' occupied, which is what lets selectedTable ask for confirmation.
                            If Not event_array(0) = "" Then
                                If event_array(1) = "reserved" Then
                                    p.table_status = event_array(1)
                                    p.customer_name = event_array(2)
                                    p.event_uuid = event_array(0)
                                    p.event_body = event_array(3)
                                ElseIf event_array(1) = "occupied" Or event_array(1) = "check in" Or event_array(1) = "house keeping" Then
                                    p.table_status = event_array(1)
                                    p.customer_name = event_array(2)
                                    p.event_uuid = event_array(0)
                                    p.event_body = event_array(3)
                                    p.isOccupied = True
                                End If
                            Else
                                ' With neither a receipt nor an appointment, only receipt_no is
                                ' cleared, and fields set by earlier ticks keep their values.
                                p.receipt_no = ""
                            End If
                        End If

                    End If
                End If

            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves an image of this window as a JPEG under generalImgPath, named after the branch id;
    ''' branch id "B01" gives "B01layout.jpeg". It then passes the file and the branch id to
    ''' uploadLayoutImg. The same name is reused each time, so each capture replaces the previous
    ''' one.
    ''' </summary>
    Private Sub captureScreen()
        Dim path As String = generalImgPath & "\" + WELSALIXAdmin3x.getBranchID() + "layout.jpeg"
        Dim objScreenCapture As New ixlavel.ScreenCapture
        objScreenCapture.CaptureWindowToFile(Me.Handle, path, System.Drawing.Imaging.ImageFormat.Jpeg)
        WELSALIX3x.uploadLayoutImg(WELSALIXAdmin3x.getBranchID(), path)
    End Sub

End Class
