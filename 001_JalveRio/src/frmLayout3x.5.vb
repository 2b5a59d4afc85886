' Partial form class for a point-of-sale floor layout: it edits layout rows in pos_layout, builds
' one button per floor, and acts on the table the user picks. Floor buttons carry the floor name
' in Tag, and clicking one redraws the view with Reset followed by Populate. The toolbar handlers
' turn the picked layout item (selectedItemidx) into shared selection fields such as selectedidx,
' selectedColor, selectedTableName and the event details, which other forms read after this one
' hands over or closes. Table changes, combining, printing, voiding and clearing act on the
' selected receipt number or event uuid, then redraw, and the second display is redrawn the same
' way when dual-screen layout is on. Handlers that query the database open the connection from
' getCmd themselves and close it when done.
Imports System.Data.SqlClient
Imports DevExpress.XtraTreeList.Nodes
Imports ixlavel.BmoOnline

Partial Public Class frmLayout3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Inserts a new layout row of type 'tbl' for the first non-null entry in table only, because
    ''' Exit For stops the loop after one insert. It then refreshes the floor combo so that a new
    ''' floor name typed in txtFloor appears there.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim scmd As SqlCommand = getCmd()
        scmd.Connection.Open()
        Dim sql As String = ""
        For Each itm As clslayoutItem3x In table
            If Not itm Is Nothing Then
                ' Each insert gets a fresh GUID as its key and a number from getLayoutNumber, and
                ' that number is also the fallback name set below.
                Dim uuid As String = System.Guid.NewGuid.ToString
                Dim layoutNo As Integer = getLayoutNumber()
                With scmd
                    ' The row starts as not scrapped ('0') with offline set to '1'. Flip and
                    ' mirror are stored as Boolean text ("True"/"False"), and created_on is local
                    ' time in yyyy-MM-dd HH:mm:ss form.
                    .CommandText = "insert into pos_layout(pos_layout_uuid, pos_layout_id, companyid, branchuuid, pos_layout_type, " & _
                                                "pos_layout_flip, pos_layout_mirror, pos_layout_x, pos_layout_y, pos_layout_name, " & _
                                                "pos_layout_scrapped, created_by, created_on, pos_floor, offline) values('" & _
                                                uuid & "', '" & _
                                                layoutNo & "', '" & _
                                                WELSALIX3x.companyid & "', '" & _
                                                WELSALIX3x.currentBranchUUID & "', " & _
                                                "'tbl', '" & _
                                                itm.isFlip.ToString & "', '" & _
                                                itm.isMirror.ToString & "', '" & _
                                                itm.currentX.ToString & "', " & _
                                                "'" & _
                                                itm.currentY.ToString & "', " & _
                                                "@name, '0', '" & _
                                                WELSALIX3x.currentAdminID & "', " & _
                                                "'" & _
                                                Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @floor, '1')"
                    .Parameters.Clear()
                    ' The name is the floor text followed by the item name, or by the layout
                    ' number when the item has no name: floor "A", an empty name and layout number
                    ' 7 give "A7".
                    .Parameters.AddWithValue("@name", txtFloor.Text & If(itm.item_name = "", layoutNo, itm.item_name))
                    .Parameters.AddWithValue("@floor", txtFloor.Text)
                    .ExecuteNonQuery()
                End With
                Exit For
            End If
        Next

        scmd.Connection.Close()

        populateFloorCbo()
    End Sub

    ''' <summary>
    ''' Moves the selected layout item to the floor typed in txtFloor. Nothing happens when no item
    ''' is selected (selectedItemidx below 0) or when the selected item has an empty uuid.
    ''' </summary>
    Private Sub btnSetTo_Click(sender As Object, e As EventArgs) Handles btnSetTo.Click
        If Not selectedItemidx < 0 Then
            Dim selecteduuid As String = table(selectedItemidx).item_uuid
            If Not selecteduuid = "" Then
                Dim scmd As SqlCommand = getCmd()
                scmd.Connection.Open()
                Dim sql As String = ""

                With scmd
                    sql = "update pos_layout set pos_floor = @floor where pos_layout_uuid = @uuid;"
                    .CommandText = sql
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@floor", txtFloor.Text)
                    .Parameters.AddWithValue("@uuid", selecteduuid)
                    .ExecuteNonQuery()
                End With
                scmd.Connection.Close()

                ' The floor combo is refreshed first so that a newly named floor exists in it. The
                ' view is then cleared and redrawn for whichever floor the combo now has selected.
                populateFloorCbo()
                Reset()
                Populate(cboFloor.SelectedValue, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the floor buttons in p_floor from the distinct pos_floor values of non-scrapped
    ''' layouts. Each button has the floor name as both its text and its Tag.
    ''' </summary>
    Private Sub populateFloorBtn(Optional search As String = "")
        ' The old buttons are removed first so that repeated calls don't stack duplicates in the
        ' panel.
        p_floor.Controls.Clear()

        Dim sCmd As SqlCommand = getCmd()
        sCmd.Connection.Open()
        Dim sWhere As String = ""
        If Not search = "" Then sWhere = " and admin.usercode like '%" & search & "%' "
        sCmd.CommandText = "select pos_floor from pos_layout where pos_layout_scrapped = '0' group by pos_floor;"
        Dim dr As SqlDataReader = sCmd.ExecuteReader
        Dim idx As Integer = 0
        While dr.Read
            ' Stops after 254 floors, so the index passed to newFloorButton stays between 0 and
            ' 253.
            If idx = 254 Then Exit While
            newFloorButton(dr("pos_floor").ToString, dr("pos_floor").ToString, idx)
            idx += 1
        End While
        dr.Close()
        sCmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Creates one floor button with the size and font of the btnFloor template and stores it at
    ''' floorButton(flooridx). It is wired to btnFloor_idx_Click, which reads the floor back from
    ''' Tag.
    ''' </summary>
    Private Sub newFloorButton(ByVal text As String, tag As String, flooridx As Integer)
        Try
            Me.floorButton(flooridx) = New Button
            With Me.floorButton(flooridx)
                .BackColor = Color.Transparent
                .Width = btnFloor.Width
                .Height = btnFloor.Height
                .Text = text
                .Tag = tag
                .Font = btnFloor.Font
                .BringToFront()
                AddHandler Me.floorButton(flooridx).Click, AddressOf btnFloor_idx_Click
            End With
            p_floor.Controls.Add(Me.floorButton(flooridx))

        Catch ex As Exception
            ' A failure is only shown in a message box, and the remaining steps are skipped,
            ' including adding the button to p_floor.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the view to the floor held in the clicked button's Tag, which lands in tableNo and
    ''' currentFloor. Clicks are ignored while populatingFloor is True.
    ''' </summary>
    Private Sub btnFloor_idx_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim tableNo As String = sender.tag

        If Not populatingFloor Then
            currentFloor = tableNo
            ' Reset clears the current view before Populate draws the new floor, and tableOccupied
            ' runs only after the items are drawn. The second display repeats Reset and Populate
            ' when dual-screen layout is on.
            Reset()
            Populate(tableNo, "")
            tableOccupied()
            If WELSALIXAdmin3x.varDualScreenLayout Then
                frm2ndDisplayLayout3x.Reset()
                frm2ndDisplayLayout3x.Populate(tableNo, "")
            End If
        End If
    End Sub


    ''' <summary>
    ''' Disposing the default settings instance first means Show builds a fresh form. The "Shop
    ''' Layout" node is then focused and its page opened through ShopLayout. Errors are swallowed,
    ''' so a missing node gives no message.
    ''' </summary>
    Private Sub btnSetting_Click(sender As Object, e As EventArgs) Handles btnSetting.Click
        frmSetting3x.Dispose()
        Try
            frmSetting3x.Show()
            Dim tn As TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Shop Layout")
            If Not tn Is Nothing Then
                frmSetting3x.SettingList.FocusedNode = tn
                frmSetting3x.ShopLayout()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets the shared selection to -1 and an empty color before closing, so code that reads
    ''' selectedidx after the form closes sees no table chosen.
    ''' </summary>
    Private Sub tsBtnClose_Click(sender As Object, e As EventArgs) Handles tsBtnClose.Click
        selectedidx = -1
        selectedItemidx = -1
        selectedColor = ""
        Me.Close()
    End Sub
    ''' <summary>
    ''' Marks the item whose item_index equals selectedItemidx as selected and clears the selected
    ''' flag on every other item. The chosen item's number and name are copied into the shared
    ''' selection fields.
    ''' </summary>
    Private Sub tsNewReceipt_Click(sender As Object, e As EventArgs) Handles tsNewReceipt.Click
        Dim bln_close As Boolean = False
        Try
            For Each itm As clslayoutItem3x In table
                If Not itm Is Nothing Then
                    If itm.item_index = selectedItemidx Then

                        ' A reserved table needs the user's confirmation. Answering No sets
                        ' bln_close, which skips the hand-over below and leaves the item
                        ' unselected. Answering Yes also copies the reservation's customer name
                        ' and event details.
                        If itm.table_status = "reserved" Then
                            Dim result As Integer = MessageBox.Show("This table is reserved, please confirm that the owner is here", "caption", MessageBoxButtons.YesNo)
                            If result = DialogResult.No Then
                                bln_close = True
                            ElseIf result = DialogResult.Yes Then
                                itm.selected = True
                                selectedidx = itm.item_No
                                customerName = itm.customer_name
                                eventuuid = itm.event_uuid
                                eventbody = itm.event_body
                                selectedTableName = itm.item_name
                            End If
                        Else
                            ' Unlike the open-receipt and select-table handlers, this one does not
                            ' copy selectedColor.
                            itm.selected = True
                            selectedidx = itm.item_No
                            selectedTableName = itm.item_name
                        End If

                    Else
                        itm.selected = False
                    End If
                End If
            Next

        Catch ex As Exception
        End Try

        ' Runs only when the form was opened in selectMode and the user didn't decline a reserved
        ' table. pos_btnClearClick is called first, then varKeepLayoutOpen decides between staying
        ' open through pos_btnReceiptLayoutClick2 and closing.
        If selectMode And Not bln_close Then
            pos_cls.pos_btnClearClick(False, False)
            If WELSALIXAdmin3x.varKeepLayoutOpen Then
                pos_cls.pos_btnReceiptLayoutClick2()
            Else
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same selection pass as tsNewReceipt, but also copies the item's color and leaves
    ''' out the pos_btnClearClick call before the hand-over.
    ''' </summary>
    Private Sub tsOpenReceipt_Click(sender As Object, e As EventArgs) Handles tsOpenReceipt.Click
        Dim bln_close As Boolean = False
        Try
            For Each itm As clslayoutItem3x In table
                If Not itm Is Nothing Then
                    If itm.item_index = selectedItemidx Then

                        If itm.table_status = "reserved" Then
                            Dim result As Integer = MessageBox.Show("This table is reserved, please confirm that the owner is here", "caption", MessageBoxButtons.YesNo)
                            If result = DialogResult.No Then
                                bln_close = True
                            ElseIf result = DialogResult.Yes Then
                                itm.selected = True
                                selectedidx = itm.item_No
                                selectedColor = itm.item_color
                                customerName = itm.customer_name
                                eventuuid = itm.event_uuid
                                eventbody = itm.event_body
                                selectedTableName = itm.item_name
                            End If
                        Else
                            itm.selected = True
                            selectedidx = itm.item_No
                            selectedColor = itm.item_color
                            selectedTableName = itm.item_name
                        End If

                    Else
                        itm.selected = False
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

        If selectMode And Not bln_close Then
            If WELSALIXAdmin3x.varKeepLayoutOpen Then
                pos_cls.pos_btnReceiptLayoutClick2()
            Else
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps as tsOpenReceipt, including the color, and has no clear call.
    ''' </summary>
    Private Sub tsSelectTable_Click(sender As Object, e As EventArgs) Handles tsSelectTable.Click
        Dim bln_close As Boolean = False
        Try
            For Each itm As clslayoutItem3x In table
                If Not itm Is Nothing Then
                    If itm.item_index = selectedItemidx Then
                        If itm.table_status = "reserved" Then
                            Dim result As Integer = MessageBox.Show("This table is reserved, please confirm that the owner is here", "caption", MessageBoxButtons.YesNo)
                            If result = DialogResult.No Then
                                bln_close = True
                            ElseIf result = DialogResult.Yes Then
                                itm.selected = True
                                selectedidx = itm.item_No
                                selectedColor = itm.item_color
                                customerName = itm.customer_name
                                eventuuid = itm.event_uuid
                                eventbody = itm.event_body
                                selectedTableName = itm.item_name
                            End If
                        Else
                            itm.selected = True
                            selectedidx = itm.item_No
                            selectedColor = itm.item_color
                            selectedTableName = itm.item_name
                        End If
                    Else
                        itm.selected = False
                    End If
                End If
            Next

        Catch ex As Exception
        End Try

        If selectMode And Not bln_close Then
            If WELSALIXAdmin3x.varKeepLayoutOpen Then
                pos_cls.pos_btnReceiptLayoutClick2()
            Else
                Me.Close()
            End If
        End If
    End Sub

    Private Sub tsChangeTable_Click(sender As Object, e As EventArgs) Handles tsChangeTable.Click
        If Not selectedItemidx < 0 Then
            ' The box is placed to the right of the toolbar, past the visible select, new, open
            ' and print items. For example, a toolbar 100 wide with select 80 visible, new hidden,
            ' open 90 and print 70 puts it at x 340, always at y 3.
            gbChangeTable.Location = New Point(ToolStrip1.Width + If(tsSelectTable.Visible, tsSelectTable.Width, 0) + If(tsNewReceipt.Visible, tsNewReceipt.Width, 0) + If(tsOpenReceipt.Visible, tsOpenReceipt.Width, 0) + If(tsPrintReceipt.Visible, tsPrintReceipt.Width, 0), 3)
            gbChangeTable.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Moves the current receipt or reservation to the table picked in cboChangeTable. It needs a
    ''' picked value above 0 plus either a receipt number or an event uuid, and the box is hidden
    ''' afterward in every case.
    ''' </summary>
    Private Sub btnChange_Click(sender As Object, e As EventArgs) Handles btnChange.Click
        If cboChangeTable.SelectedValue > 0 AndAlso (Not selectedReceiptNumber = "" Or Not eventuuid = "") Then
            Dim scmd As SqlCommand = getCmd()
            scmd.Connection.Open()
            Dim sql As String = ""
            If Not selectedReceiptNumber = "" Then
                ' An unpaid receipt already on the target table means that table is occupied, so
                ' the move becomes an offer to combine the two receipts.
                Dim tableReceiptTransno As String = runningReceipt3x.findReceiptByTable_notpaid(cboChangeTable.SelectedValue, "", "")
                If Not tableReceiptTransno = "" Then
                    Dim prompt As MsgBoxResult = MsgBox("The selected table is occupied, would you like to combine?", MsgBoxStyle.YesNo, "Confirmation")
                    If prompt = MsgBoxResult.Yes Then
                        'combine
                        Dim receiptNo2 As String = pos_cls.getPosuuidFromReceiptNo(selectedReceiptNumber)

                        Dim receiptNo1 As String = tableReceiptTransno

                        ' frmTableOperation3x is set up for combine mode: the target table's
                        ' receipt is side 1 and the current table's receipt is side 2. The move,
                        ' split and save-open buttons are hidden and only the combine save is
                        ' offered. ShowDialog blocks until the user finishes.
                        frmTableOperation3x.posuuid1 = receiptNo1
                        frmTableOperation3x.tableNo1 = cboChangeTable.SelectedValue
                        frmTableOperation3x.txtTableName1.Text = cboChangeTable.Text
                        frmTableOperation3x.posuuid2 = receiptNo2
                        frmTableOperation3x.tableNo2 = selectedidx
                        frmTableOperation3x.txtTableName2.Text = selectedTableName
                        frmTableOperation3x.btnLoadReceipt2.Visible = True
                        frmTableOperation3x.btnSave.Visible = False
                        frmTableOperation3x.btnCombineSave.Visible = True
                        frmTableOperation3x.btnCombineSave.Enabled = True
                        frmTableOperation3x.btnToLeft.Visible = False
                        frmTableOperation3x.btnToRight.Visible = False
                        frmTableOperation3x.btnAllLeft.Visible = False
                        frmTableOperation3x.btnAllRight.Visible = False
                        frmTableOperation3x.btnSplitItemQty.Visible = False
                        frmTableOperation3x.btnSaveOpen1.Visible = False
                        frmTableOperation3x.btnSaveOpen2.Visible = False
                        frmTableOperation3x.Text = "Combine Receipt"
                        frmTableOperation3x.ShowDialog()

                        ' After combining, the selection is cleared, unoccupied layouts are
                        ' scrapped, the POS table-name list is refreshed and the form closes.
                        ' Answering No skips all of this and moves nothing.
                        selectedidx = -1
                        selectedColor = ""

                        layout_cls.scrappedUnoccupiedLayouts()
                        pos_cls.populateTableNameCbo(getPOSfrm.txtTableName)

                        Me.Close()
                    End If
                Else

                    ' For a free target table, the old and new table numbers are captured first so
                    ' that the layout log and the kitchen outputs can name both. pos.tableno is
                    ' then updated for the receipt.
                    Dim receiptNo As String = pos_cls.getPosuuidFromReceiptNo(selectedReceiptNumber)
                    Dim tableNoNow As Integer = selectedidx
                    Dim tableNoChanged As Integer = cboChangeTable.SelectedValue
                    pos_cls.savePosLayoutLog(receiptNo, cboChangeTable.SelectedValue)

                    sql = "update pos set tableno = @tableno where transno = @transno;"
                    scmd.CommandText = sql
                    scmd.Parameters.Clear()
                    scmd.Parameters.AddWithValue("@tableno", CStr(cboChangeTable.SelectedValue))
                    scmd.Parameters.AddWithValue("@transno", selectedReceiptNumber)
                    scmd.ExecuteNonQuery()

                    ' Two separate kitchen outputs are produced, each controlled by its own
                    ' setting: a full item reprint, and a short change-table notice printed at
                    ' varItemFontSize.
                    If WELSALIXAdmin3x.varFullItemPrint Then
                        Dim reportPrinter As clsReportPrinter3x = New clsReportPrinter3x(WELSALIXAdmin3x.varItemPrinterSetting)
                        reportPrinter.prepareFullKitchenItemString(WELSALIXAdmin3x.varItemPrinterSetting, receiptNo, tableNoNow, tableNoChanged)
                    End If

                    If WELSALIXAdmin3x.varNotifyKitchenChangeTable Then
                        Dim reportPrinter As clsReportPrinter3x = New clsReportPrinter3x(WELSALIXAdmin3x.varItemPrinterSetting)
                        reportPrinter.fontsize = WELSALIXAdmin3x.varItemFontSize
                        reportPrinter.g_dataToPrint = reportPrinter.prepareKitchenChangeTable(receiptNo, tableNoNow, tableNoChanged)
                        reportPrinter.print()
                    End If
                    layout_cls.scrappedUnoccupiedLayouts()
                    pos_cls.populateTableNameCbo(getPOSfrm.txtTableName)
                End If

            ElseIf Not eventuuid = "" Then
                ' When only a reservation is selected, just the event's reserved table number
                ' changes, and no receipt or kitchen step runs.
                sql = "update events set reserve_table_no = @tableno where events_uuid = @uuid;"
                scmd.CommandText = sql
                scmd.Parameters.Clear()
                scmd.Parameters.AddWithValue("@tableno", CStr(cboChangeTable.SelectedValue))
                scmd.Parameters.AddWithValue("@uuid", eventuuid)
                scmd.ExecuteNonQuery()
            End If


            scmd.Connection.Close()
            Reset()
            ' The view jumps to the floor that holds the target table, found through
            ' getTableFloorByTableID, and the second display follows when it is enabled.
            Populate(layout_cls.getTableFloorByTableID(cboChangeTable.SelectedValue), "")
            If WELSALIXAdmin3x.varDualScreenLayout Then
                frm2ndDisplayLayout3x.Reset()
                frm2ndDisplayLayout3x.Populate(layout_cls.getTableFloorByTableID(cboChangeTable.SelectedValue), "")
            End If
        End If
        gbChangeTable.Visible = False
    End Sub

    Private Sub btnCancelChgTable_Click(sender As Object, e As EventArgs) Handles btnCancelChgTable.Click
        gbChangeTable.Visible = False
    End Sub

    Private Sub tsPrintReceipt_Click(sender As Object, e As EventArgs) Handles tsPrintReceipt.Click
        ' Only a receipt number leads to printing. With only an event uuid set, or when the number
        ' maps to no posuuid, nothing is printed.
        If Not selectedReceiptNumber = "" Or Not eventuuid = "" Then
            Dim posuuid As String = ""
            Dim receiptNo As String = ""
            If Not selectedReceiptNumber = "" Then
                receiptNo = pos_cls.getPosuuidFromReceiptNo(selectedReceiptNumber)
                If Not receiptNo = "" Then
                    Dim content As clsReportPrinter3x.receiptContent
                    ' Every section of the receipt is requested, and only the logo depends on the
                    ' varUseLogoOrder setting.
                    content.Logo = WELSALIXAdmin3x.varUseLogoOrder
                    content.Header = True
                    content.TransInfo = True
                    content.ItemDetails = True
                    content.PaymentInfo = True
                    content.Footer = True

                    Dim reportPrinter As clsReportPrinter3x = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
                    Dim dataTemp As String = ""

                    ' prepareReceipt80Layout returns either printable text or the marker "Custom
                    ' Layout", and an empty result prints nothing.
                    dataTemp = reportPrinter.prepareReceipt80Layout(receiptNo, content, False, False)

                    If Not dataTemp = "" Then
                        If dataTemp = "Custom Layout" Then
                            Dim reportDB As clsReportDB = New clsReportDB
                            ' For a custom layout, the XtraReport file named by
                            ' varReceiptCustomLayout80 is loaded and its data filtered to this
                            ' posuuid. The report is then printed straight to the receipt printer
                            ' by name.
                            Dim xtrareports As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayout80, True)
                            reportDB.setReportDataSource(xtrareports, " and p.posuuid = '" & receiptNo & "'", "", Nothing, "")
                            Dim printTool As DevExpress.XtraReports.UI.ReportPrintTool = New DevExpress.XtraReports.UI.ReportPrintTool(xtrareports)
                            printTool.Print(WELSALIXAdmin3x.varReceiptPrinterSetting.PrinterName)
                        Else
                            reportPrinter.g_dataToPrint = dataTemp
                            reportPrinter.print()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub tsRefresh_Click(sender As Object, e As EventArgs) Handles tsRefresh.Click
        tableOccupied()
    End Sub

    ''' <summary>
    ''' Runs the same selection pass as the other toolbar handlers, then voids the unpaid receipt on
    ''' the selected table.
    ''' </summary>
    Private Sub tsVoidReceipt_Click(sender As Object, e As EventArgs) Handles tsVoidReceipt.Click
        Dim bln_close As Boolean = True
        Try
            For Each itm As clslayoutItem3x In table
                If Not itm Is Nothing Then
                    If itm.item_index = selectedItemidx Then

                        If itm.table_status = "reserved" Then
                            Dim result As Integer = MessageBox.Show("This table is reserved, please confirm that the owner is here", "caption", MessageBoxButtons.YesNo)
                            If result = DialogResult.No Then
                                bln_close = True
                            ElseIf result = DialogResult.Yes Then
                                itm.selected = True
                                selectedidx = itm.item_No
                                selectedColor = itm.item_color
                                customerName = itm.customer_name
                                eventuuid = itm.event_uuid
                                eventbody = itm.event_body
                                selectedTableName = itm.item_name
                            End If
                        Else
                            itm.selected = True
                            selectedidx = itm.item_No
                            selectedColor = itm.item_color
                            selectedTableName = itm.item_name
                        End If
                    Else
                        itm.selected = False
                    End If
                End If
            Next

        Catch ex As Exception

        End Try

        If selectMode And Not bln_close Then
            If WELSALIXAdmin3x.varKeepLayoutOpen Then
                pos_cls.pos_btnReceiptLayoutClick2()
                Reset()
                Populate(cboFloor.SelectedValue, "")
            Else
                Me.Close()
            End If
        End If


        ' A void is attempted only when a table is selected and findReceiptByTable_notpaid returns
        ' an unpaid receipt for it. Afterward the floor chosen in cboFloor is redrawn.
        If selectedidx > -1 Then
            Dim receiptNo As String = runningReceipt3x.findReceiptByTable_notpaid(selectedidx, "", "")
            If Not receiptNo = "" Then
                ' TopMost is dropped while voidReceipt runs so that any window it opens can appear
                ' above this form, then restored from varTopMost.
                Me.TopMost = False
                runningReceipt3x.voidReceipt(receiptNo)
                Me.TopMost = WELSALIXAdmin3x.varTopMost
                Reset()
                Populate(cboFloor.SelectedValue, "")
            End If
        End If
    End Sub

    Private Sub btnColor_Click(sender As Object, e As EventArgs) Handles btnColor.Click
        Dim col As New ColorDialog()

        ' The dialog opens on Label1's color, while the result goes to lblColor.
        col.Color = Label1.BackColor

        If col.ShowDialog() = DialogResult.OK Then
            ' The chosen color is then rebuilt from its packed ARGB integer, which keeps the same
            ' components: opaque red packs to -65536 and comes back as opaque red.
            lblColor.BackColor = col.Color

            ' Get Color Value
            lblColor.BackColor = Color.FromArgb(Val(col.Color.ToArgb().ToString()))
        End If
    End Sub

    ''' <summary>
    ''' Marks the selected receipt's table as free in pos_ext (table_occupied '0', offline '2')
    ''' without changing the receipt itself. It works only when varManualClearTable is on, and
    ''' otherwise shows an information message.
    ''' </summary>
    Private Sub tsClearTable_Click(sender As Object, e As EventArgs) Handles tsClearTable.Click
        If WELSALIXAdmin3x.varManualClearTable Then
            If Not selectedReceiptNumber = "" Or Not eventuuid = "" Then
                Dim posuuid As String = ""
                Dim receiptNo As String = ""
                If Not selectedReceiptNumber = "" Then
                    posuuid = pos_cls.getPosuuidFromReceiptNo(selectedReceiptNumber)
                    If Not posuuid = "" Then
                        ' With table sharing enabled, the shared-table record for this receipt and
                        ' table is updated before the occupied flag is cleared.
                        If WELSALIXAdmin3x.varAbleShareTable Then
                            runningReceipt3x.updateShareTableReceipt(posuuid, selectedidx, True)
                        End If
                        Dim scmd As SqlCommand = getCmd()
                        scmd.Connection.Open()
                        receiptNo = "update pos_ext set table_occupied = '0', offline = '2' where posuuid = @posuuid;"
                        scmd.CommandText = receiptNo
                        scmd.Parameters.Clear()
                        scmd.Parameters.AddWithValue("@posuuid", posuuid)
                        scmd.ExecuteNonQuery()
                        scmd.Connection.Close()
                        ' The current floor is redrawn, then occupancy is checked again with
                        ' timerRunning held True only for the length of that call.
                        Reset()
                        Populate(currentFloor, "")

                        timerRunning = True
                        tableOccupied()
                        timerRunning = False
                    End If
                End If
            End If
        Else
            clsTopMostMessageBox.Show("", "Function only works if manual clear table enabled with fully paid receipt.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Steps the dashed-line angle by 45, giving 0, 45, 90, 135 and back to 0 at 180. VB's "/" is
    ''' floating division, so 45/90 is 0.5 and falls through to the /45 checks. Angle 0 shows
    ''' dashed_line_d as is, 45 shows dashed_line_h, 90 shows dashed_line_d turned 90 degrees, and
    ''' 135 shows dashed_line_h turned 90 degrees.
    ''' </summary>
    Private Sub btnRotate_Click(sender As Object, e As EventArgs) Handles btnRotate.Click
        i_dashedRotate += 45
        If i_dashedRotate = 180 Then i_dashedRotate = 0
        If i_dashedRotate / 90 = 0 Then
            Dim myNewImage As Image = My.Resources.dashed_line_d
            picDashedLine.Image = myNewImage
        ElseIf i_dashedRotate / 90 = 1 Then

            Dim myNewImage As Image = My.Resources.dashed_line_d
            myNewImage.RotateFlip(RotateFlipType.Rotate90FlipNone)
            picDashedLine.Image = myNewImage
        ElseIf i_dashedRotate / 45 = 1 Then

            Dim myNewImage As Image = My.Resources.dashed_line_h
            picDashedLine.Image = myNewImage
        ElseIf i_dashedRotate / 45 = 3 Then
            Dim myNewImage As Image = My.Resources.dashed_line_h
            myNewImage.RotateFlip(RotateFlipType.Rotate90FlipNone)
            picDashedLine.Image = myNewImage
        End If
    End Sub


    Private Sub picDashedLine_Click(sender As Object, e As EventArgs) Handles picDashedLine.Click
        ' Adds a new dashed line at 0,0 using the angle last chosen with btnRotate.
        newDashedLine(0, 0, False, False, 0, "", "", i_dashedRotate)
    End Sub

    ''' <summary>
    ''' Saves the setting as soon as the box changes, except while loadingForm is True.
    ''' </summary>
    Private Sub chkNotifyKitchenChangeTable_CheckedChanged(sender As Object, e As EventArgs) Handles chkNotifyKitchenChangeTable.CheckedChanged
        If Not loadingForm Then
            WELSALIXAdmin3x.varNotifyKitchenChangeTable = chkNotifyKitchenChangeTable.Checked
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Places gcAppointment below the floor buttons, counting each button's height plus 3-pixel
    ''' gaps. With btnFloor 40 high and 3 controls, y is 120 + 12 = 132 and the height is
    ''' TableLayoutPanel1.Height minus 142.
    ''' </summary>
    Private Sub frmLayout3x_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        gcAppointment.Location = New Point(p_floor.Location.X, btnFloor.Height * p_floor.Controls.Count + 3 * (p_floor.Controls.Count + 1))
        gcAppointment.Height = TableLayoutPanel1.Height - 10 - (btnFloor.Height * p_floor.Controls.Count + 3 * (p_floor.Controls.Count + 1))
    End Sub
End Class
