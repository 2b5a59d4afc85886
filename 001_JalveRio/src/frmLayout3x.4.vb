' Runs the floor-layout window: it lets the user place cashiers, doors, tables and dashed lines on
' a floor plan, edit their details, and mark saved items as scrapped in the pos_layout table. On
' Shown, the window sizes itself from stored settings, clears the canvas with Reset and redraws
' the chosen floor with Populate. It then starts a timer that keeps calling tableOccupied, unless
' layouts are refreshed by hand. Each placed item lives in a fixed-size array with a running
' count, and its picture box sits in ToolStripContainer1.ContentPanel. The flags populatingFloor
' and timerRunning stop event handlers and timer ticks from running while related work is still in
' progress.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Drawing.Design
Imports ixlavel
Imports ixlavel.clsPrinting
Imports MultiColumnComboBoxDemo
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Data
Partial Public Class frmLayout3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one dashed line at (x, y), using the next free slot of dashedLine, and does nothing
    ''' when i_dashedLine has reached max_dashedLine. The counter goes up only after the item is
    ''' built, wired up and added to the panel.
    ''' </summary>
    Private Sub newDashedLine(ByVal x As Integer, ByVal y As Integer, ByVal flip As Boolean, ByVal mirror As Boolean, ByVal itemNo As Integer, ByVal itemName As String, ByVal itemuuid As String, ByVal rotate As Integer)
        If i_dashedLine < max_dashedLine Then
            Dim newImage As Image = Nothing
            ' The angle picks the picture: 0 gives dashed_line_d, 90 gives dashed_line_d turned 90
            ' degrees, 45 gives dashed_line_h (45/90 = 0.5, so the first two tests fail), and 135
            ' gives dashed_line_h turned (135/45 = 3). Any other angle, such as 180, matches no
            ' branch, so newImage stays Nothing when it reaches the constructor.
            If (rotate / 90) = 0 Then
                newImage = My.Resources.dashed_line_d
            ElseIf (rotate / 90) = 1 Then
                newImage = My.Resources.dashed_line_d
                newImage.RotateFlip(Drawing.RotateFlipType.Rotate90FlipNone)
            ElseIf (rotate / 45) = 1 Then
                newImage = My.Resources.dashed_line_h
            ElseIf (rotate / 45) = 3 Then
                newImage = My.Resources.dashed_line_h
                newImage.RotateFlip(Drawing.RotateFlipType.Rotate90FlipNone)
            End If

            ' The same image is passed twice to the item constructor, together with the form's
            ' client rectangle.
            dashedLine(i_dashedLine) = New clslayoutItem3x(picDashedLine, newImage, newImage, x, y, flip, mirror, Me.ClientRectangle, rotate)
            With dashedLine(i_dashedLine)
                ' item_index records the array slot, so selectedDashedLine can tell which line
                ' raised getSelectedIndex.
                .item_index = i_dashedLine
                .printNo = False
                .printName = True
                .moveable = True
                .item_name = itemName
                .item_No = itemNo
                .item_uuid = itemuuid
                .rotate = rotate
            End With
            ' In select mode, lines cannot be dragged, as with the other item kinds.
            If selectMode Then
                dashedLine(i_dashedLine).moveable = False
            End If
            ToolStripContainer1.ContentPanel.Controls.Add(dashedLine(i_dashedLine).picBox)
            AddHandler dashedLine(i_dashedLine).getSelectedIndex, AddressOf selectedDashedLine
            i_dashedLine = i_dashedLine + 1
        End If
    End Sub

    Private Sub picCashier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picCashier.Click
        ' Places an unflipped cashier at the origin with no number, name or uuid; the user then
        ' drags it and fills in its details.
        newCashier(0, 0, False, False, 0, "", "")
    End Sub

    Private Sub picCashier1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picCashier1.Click
        ' Same as picCashier, but flipped, to match the mirrored palette image set up in
        ' frmLayout_Shown.
        newCashier(0, 0, True, False, 0, "", "")
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Re-entry guard: if a tick fires while tableOccupied is still running from an earlier
        ' tick, the new tick is skipped, so occupancy updates never overlap.
        If timerRunning Then
            Exit Sub
        Else
            timerRunning = True
            tableOccupied()
            timerRunning = False
        End If
    End Sub

    ''' <summary>
    ''' Copies the edit panel's number, name and colour into the item chosen by selectedType and
    ''' selectedItemidx. Only tables also get scanID, and selected dashed lines are not changed
    ''' here. The colour is saved as the ARGB integer in text form, so pure red becomes "-65536".
    ''' </summary>
    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        Dim selectedName As String
        If selectedType = clslayoutItem3x.poslayout.poscashier Then
            cashier(selectedItemidx).item_No = nuTableNo.Value
            cashier(selectedItemidx).item_name = txtItemName.Text
            cashier(selectedItemidx).item_color = lblColor.BackColor.ToArgb.ToString
        ElseIf selectedType = clslayoutItem3x.poslayout.postable Then
            selectedName = txtItemName.Text
            table(selectedItemidx).item_No = nuTableNo.Value
            table(selectedItemidx).item_name = txtItemName.Text
            table(selectedItemidx).item_color = lblColor.BackColor.ToArgb.ToString
            table(selectedItemidx).scanID = txtScanID.Text
        ElseIf selectedType = clslayoutItem3x.poslayout.posdoor Then
            door(selectedItemidx).item_No = nuTableNo.Value
            door(selectedItemidx).item_name = txtItemName.Text
            door(selectedItemidx).item_color = lblColor.BackColor.ToArgb.ToString
        End If
    End Sub

    Private Sub frmLayout_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Dim screen As System.Drawing.Rectangle
        Dim x, y As Integer
        screen = My.Computer.Screen.WorkingArea
        ' Centres the form in the working area. For example, a width of 1920 with a 1077-wide form
        ' gives 843 / 2 = 421.5, which CInt rounds to 422.
        x = CInt(Floor(screen.Width - Me.Width) / 2)
        screen = My.Computer.Screen.WorkingArea
        y = CInt(Floor(screen.Height - Me.Height) / 2)
        Dim p As New System.Drawing.Point(x, y)
        Me.Location = p

        ' picCashier shows the counter image as it is. picCashier1 gets a copy flipped
        ' horizontally, matching the flip=True that its click handler passes to newCashier.
        picCashier.Image = My.Resources.welsalix_pos_counter
        Dim myimage As Image
        myimage = My.Resources.welsalix_pos_counter
        myimage.RotateFlip(Drawing.RotateFlipType.RotateNoneFlipX)  'Flips the image horizontally
        picCashier1.Image = myimage

        picDoor2.Image = My.Resources.welsalix_pos_door
        Dim doorimg As Image
        doorimg = My.Resources.welsalix_pos_door
        doorimg.RotateFlip(Drawing.RotateFlipType.RotateNoneFlipX)  'Flips the image horizontally
        picDoor2.Image = doorimg

        ' The palette's table picture follows the theme and icon size; getLayoutTheme also renames
        ' the table menu items as a side effect.
        picTable.Image = getLayoutTheme("normal")

        'clear all items
        Reset()

        'populate all items

        currentFloor = cboFloor.SelectedValue.ToString()
        Populate(cboFloor.SelectedValue.ToString, "")

        ' Default window size, used when frm_setting has no row for this form.
        Dim scaleH As Integer = 1077
        Dim scaleV As Integer = 739

        Dim tempCmd As SqlCommand
        Dim tempRdr As SqlDataReader
        Dim frm_name As String

        tempCmd = DB.getlzcmd()
        tempCmd.Connection.Open()

        frm_name = "frmLayout3x"
        ' Only frm_width and frm_height are read from the selected columns; they become the form's
        ' width and height below.
        tempCmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm_name & "'"
        tempRdr = tempCmd.ExecuteReader
        If tempRdr.Read Then
            scaleH = tempRdr("frm_width")
            scaleV = tempRdr("frm_height")
        End If
        tempRdr.Close()
        tempCmd.Connection.Close()

        ' Select mode hides the editing group and shows the floor button panel filled to its area.
        ' The form gets 150 extra pixels and the right column is widened to 355, so the
        ' appointment grid fits below the floor buttons.
        If selectMode Then
            grpControl.Visible = False
            btnokSelect.Visible = False
            p_floor.Visible = True
            p_floor.Dock = DockStyle.Fill
            gcAppointment.BringToFront()
            Me.Width = scaleH + 150
            TableLayoutPanel1.ColumnStyles(1).Width = 355
            gcAppointment.Width = 349
            ' The grid's top is the height of all floor buttons plus a 3-pixel gap around each.
            ' For example, 3 buttons of height 40 give 120 + 3 × 4 = 132. This takes every control
            ' in p_floor to be as tall as btnFloor.
            gcAppointment.Location = New System.Drawing.Point(p_floor.Location.X, btnFloor.Height * p_floor.Controls.Count + (3 * (p_floor.Controls.Count + 1)))
            ' The grid fills the rest of the layout panel's height, with a 10-pixel margin at the
            ' bottom.
            gcAppointment.Height = TableLayoutPanel1.Height - 10 - (btnFloor.Height * p_floor.Controls.Count + (3 * (p_floor.Controls.Count + 1)))
        Else
            Me.Width = scaleH
            TableLayoutPanel1.ColumnStyles(1).Width = 205
            grpControl.Visible = True
            btnokSelect.Visible = False
            p_floor.Visible = False
            gcAppointment.SendToBack()
        End If
        Me.Height = scaleV

        ' With manual refresh, occupancy is not polled, and tsRefresh is enabled in
        ' frmLayout3x_Load instead. Otherwise occupancy is loaded once now and then every 7
        ' seconds.
        If WELSALIXAdmin3x.varRefreshLayoutManually Then
            Timer1.Enabled = False
        Else
            tableOccupied()
            Timer1.Interval = 7000
            Timer1.Enabled = True
            Timer1.Start()
        End If

    End Sub

    Private Sub picDoor1_Click(sender As Object, e As EventArgs) Handles picDoor1.Click
        ' Places an unflipped door at the origin with empty details, for the user to position.
        newDoor(0, 0, False, False, 0, "", "")
    End Sub

    Private Sub picDoor2_Click(sender As Object, e As EventArgs) Handles picDoor2.Click
        ' Places a flipped door, matching the mirrored picDoor2 image.
        newDoor(0, 0, True, False, 0, "", "")
    End Sub
    ''' <summary>
    ''' Returns the item bitmap for a state: "selected", "occupied", "occupied_selected", or
    ''' anything else for the plain picture. The bitmap depends on varLayoutTheme, and varIconSize
    ''' "128x64" picks the 128 version while any other size picks the 64 version. Each named theme
    ''' also renames the three table menu items to its own noun.
    ''' </summary>
    Private Function getLayoutTheme(ByVal type As String) As Bitmap
        If WELSALIXAdmin3x.varLayoutTheme = "Massage" Then
            tsSelectTable.Text = "Select Bed"
            tsChangeTable.Text = "Change Bed"
            tsClearTable.Text = "Clear Bed"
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
            tsSelectTable.Text = "Select Chair"
            tsChangeTable.Text = "Change Chair"
            tsClearTable.Text = "Clear Chair"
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
            tsSelectTable.Text = "Select Car Machine"
            tsChangeTable.Text = "Change Car Machine"
            tsClearTable.Text = "Clear Car Machine"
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
            tsSelectTable.Text = "Select Bed"
            tsChangeTable.Text = "Change Bed"
            tsClearTable.Text = "Clear Bed"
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
            tsSelectTable.Text = "Select Bicycle"
            tsChangeTable.Text = "Change Bicycle"
            tsClearTable.Text = "Clear Bicycle"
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
            tsSelectTable.Text = "Select Garrage"
            tsChangeTable.Text = "Change Garrage"
            tsClearTable.Text = "Clear Garrage"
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
        End If

        ' Fallback for any theme not matched above, where the menu captions are left unchanged.
        ' Here the selected and plain pictures have a single size each, and only the occupied
        ' states follow varIconSize.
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
    End Function
    ''' <summary>
    ''' Returns the next pos_layout_id for the current branch: the highest existing id plus one, or
    ''' 1 when the branch has no rows. For example, a highest id of 41 gives 42.
    ''' </summary>
    Public Function getLayoutNumber() As Integer
        Dim dt As New DataTable
        Dim no As Integer = 1
        Dim sql, lzsql As String

        ' Single quotes in the branch UUID are doubled before being put into the SQL text. The
        ' statement then passes through ixlavel.tsql_mysql.t_my_select before it runs.
        sql = "select top(1) pos_layout_id from pos_layout where branchuuid = '" & Replace(WELSALIX3x.currentBranchUUID, "'", "''") & "' order by pos_layout_id desc;"
        lzsql = ixlavel.tsql_mysql.t_my_select(sql)

        Dim adp As SqlDataAdapter
        adp = getAdp(lzsql)
        adp.Fill(dt)
        If (dt.Rows.Count > 0) Then
            no = dt(0)("pos_layout_id") + 1
        End If

        Return no
    End Function

    ''' <summary>
    ''' After confirmation, marks each saved item on the canvas as scrapped (pos_layout_scrapped
    ''' '1', offline '2'), stamping who made the change and when. Items with an empty uuid were
    ''' never saved, so they are skipped along with empty slots. Afterwards, the canvas is cleared
    ''' and the current floor is reloaded from the database.
    ''' </summary>
    Private Sub btnDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAll.Click
        Dim msgResult As MsgBoxResult
        msgResult = MsgBox("WARNING: All table positions will be lost, continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information)

        If msgResult = MsgBoxResult.Yes Then
            ' One command and one open connection serve all four item arrays, so the parameters
            ' are cleared before each update.
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()

            For Each i As clslayoutItem3x In cashier
                If i Is Nothing Then
                Else
                    If Not i.item_uuid = "" Then
                        cmd.CommandText = "update pos_layout set pos_layout_scrapped = '1', offline = '2', updated_by = @updated_by, updated_on = @updated_on where pos_layout_uuid = @item_uuid;"
                        cmd.Parameters.Clear()
                        ' A missing admin ID is stored as an empty string instead of NULL.
                        cmd.Parameters.AddWithValue("@updated_by", If(WELSALIX3x.currentAdminID, ""))
                        ' The timestamp is formatted in text as yyyy-MM-dd HH:mm:ss, in local
                        ' time.
                        cmd.Parameters.AddWithValue("@updated_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                        cmd.Parameters.AddWithValue("@item_uuid", i.item_uuid)
                        cmd.ExecuteNonQuery()
                    End If
                End If
            Next
            For Each i As clslayoutItem3x In table
                If i Is Nothing Then
                Else
                    If Not i.item_uuid = "" Then
                        cmd.CommandText = "update pos_layout set pos_layout_scrapped = '1', offline = '2', updated_by = @updated_by, updated_on = @updated_on where pos_layout_uuid = @item_uuid;"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@updated_by", If(WELSALIX3x.currentAdminID, ""))
                        cmd.Parameters.AddWithValue("@updated_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                        cmd.Parameters.AddWithValue("@item_uuid", i.item_uuid)
                        cmd.ExecuteNonQuery()
                    End If
                End If
            Next
            For Each i As clslayoutItem3x In door
                If i Is Nothing Then
                Else
                    If Not i.item_uuid = "" Then
                        cmd.CommandText = "update pos_layout set pos_layout_scrapped = '1', offline = '2', updated_by = @updated_by, updated_on = @updated_on where pos_layout_uuid = @item_uuid;"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@updated_by", If(WELSALIX3x.currentAdminID, ""))
                        cmd.Parameters.AddWithValue("@updated_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                        cmd.Parameters.AddWithValue("@item_uuid", i.item_uuid)
                        cmd.ExecuteNonQuery()
                    End If
                End If
            Next
            For Each i As clslayoutItem3x In dashedLine
                If i Is Nothing Then
                Else
                    If Not i.item_uuid = "" Then
                        cmd.CommandText = "update pos_layout set pos_layout_scrapped = '1', offline = '2', updated_by = @updated_by, updated_on = @updated_on where pos_layout_uuid = @item_uuid;"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@updated_by", If(WELSALIX3x.currentAdminID, ""))
                        cmd.Parameters.AddWithValue("@updated_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                        cmd.Parameters.AddWithValue("@item_uuid", i.item_uuid)
                        cmd.ExecuteNonQuery()
                    End If
                End If
            Next
            cmd.Connection.Close()
            ' Reset and Populate run after the connection is closed, so the rows just scrapped
            ' drop out of the reload.
            Reset()
            Populate(CStr(cboFloor.SelectedValue), "")
        End If
    End Sub

    ''' <summary>
    ''' loadingForm is raised during setup so handlers fired by the changes below can tell the form
    ''' is still loading. Floors are loaded before the floor buttons, appointments and table-name
    ''' list.
    ''' </summary>
    Private Sub frmLayout3x_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' TopMost is applied only when the layout does not stay open alongside receipts.
        If Not WELSALIXAdmin3x.varKeepLayoutOpen Then
            Me.TopMost = WELSALIXAdmin3x.varTopMost
        End If
        Me.Text = Me.Text & setVersionName(Me.Text)
        loadingForm = True
        ' Fixed toolstrip widths; the table action strips stay hidden until needed.
        tsTableAction.Width = 701
        tsTableAction2.Width = 701
        ToolStrip1.Width = 147
        pos_cls.checkPosLayoutIntegrity()
        populateFloorCbo()
        populateFloorBtn("")
        populateAppointments()
        pos_cls.populateTableNameCbo(cboChangeTable)
        tsTableAction.Visible = False
        tsTableAction2.Visible = False


        ' The refresh button is enabled only in manual-refresh mode, where frmLayout_Shown does
        ' not start the timer.
        If WELSALIXAdmin3x.varRefreshLayoutManually Then
            tsRefresh.Enabled = True
        Else
            tsRefresh.Enabled = False
        End If

        ' The receipt buttons show only when the layout stays open.
        If WELSALIXAdmin3x.varKeepLayoutOpen Then
            tsNewReceipt.Visible = True
            tsOpenReceipt.Visible = True
        Else
            tsNewReceipt.Visible = False
            tsOpenReceipt.Visible = False

        End If

        chkNotifyKitchenChangeTable.Checked = WELSALIXAdmin3x.varNotifyKitchenChangeTable
        loadingForm = False
    End Sub
    ''' <summary>
    ''' Binds cboFloor to each distinct floor that still has items that are not scrapped. If there
    ''' are none, one blank row is inserted so that SelectedIndex = 0 is still valid.
    ''' </summary>
    Private Sub populateFloorCbo()
        ' Binding and selecting raise SelectedIndexChanged; this flag makes
        ' cboFloor_SelectedIndexChanged skip its reset and reload until binding is done.
        populatingFloor = True
        Dim adp As SqlDataAdapter
        Dim sql As String
        Dim newrow() As String
        Dim dt As New DataTable
        Dim r As DataRow
        sql = "select pos_floor from pos_layout where pos_layout_scrapped = '0' group by pos_floor;"
        adp = getAdp(sql)
        adp.Fill(dt)
        If dt.Rows.Count = 0 Then
            newrow = {""}
            r = dt.NewRow
            r.ItemArray = newrow
            dt.Rows.InsertAt(r, 0)
        End If
        cboFloor.DataSource = dt
        cboFloor.DisplayMember = "pos_floor"
        cboFloor.ValueMember = "pos_floor"
        cboFloor.SelectedIndex = 0
        cboFloor.Enabled = True

        populatingFloor = False
    End Sub
    Private Sub btnMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMove.Click
        ' generateLocStr gets the floor name typed in txtFloor. The floor list is rebuilt
        ' afterwards so it shows the rows as they stand after that call.
        generateLocStr(txtFloor.Text)
        populateFloorCbo()
    End Sub

    Private Sub cboFloor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFloor.SelectedIndexChanged
        ' Ignored while populateFloorCbo is rebinding; otherwise, the canvas is cleared and the
        ' chosen floor is drawn.
        If populatingFloor Then
        Else
            Reset()
            Populate(CStr(cboFloor.SelectedValue), "")
        End If
    End Sub
End Class
