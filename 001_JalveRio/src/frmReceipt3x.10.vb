' Lets staff act on the receipts listed in the receipt grid: emailing, printing, voiding, deleting
' and returning items, plus a few direct database edits. Most actions start from a right-click
' menu on the grid that is rebuilt on every click. Its items either forward to existing menu items
' with PerformClick or call the private helpers below. Every row-based action reads the selected
' grid row's "posuuid" as the receipt key. Database helpers open a command from getCmd and close
' it when finished. Layout resets keep populatingReceipt true while the grid layout is rebuilt.
Imports System.Windows.Forms
Imports ixlavel
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraSplashScreen


Partial Public Class frmReceipt3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Emails every selected receipt in selection order and drives a progress display. For 3
    ''' selected rows the bar shows 33, 66 and then 100. The third argument to emailReceipt is
    ''' always empty and the second is always False.
    ''' </summary>
    Private Sub EmailSelectedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmailSelectedToolStripMenuItem.Click
        Dim load As New clsLoading
        load.Showloading()
        Dim count As Integer
        count = 0
        For v As Integer = 0 To gvReceipt.SelectedRowsCount - 1
            load.display = "Processing receipt " & v + 1 & " of " & gvReceipt.SelectedRowsCount

            ' The value is floored, so the bar only reaches 100 on the last row; the check below
            ' sets the last row to 100 explicitly.
            Dim percentage As Integer = Math.Floor(((v + 1) * 100) / gvReceipt.SelectedRowsCount)
            If (gvReceipt.SelectedRowsCount = v + 1) Then
                percentage = 100
            End If
            load.ValueProgBetween1to100 = percentage
            pos_cls.emailReceipt(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(v)).Item("posuuid"), False, "")
        Next
        ' Clearing running closes the loading display before the top-most completion box is shown.
        load.running = False
        ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Operation completed", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End Sub

    ''' <summary>
    ''' Has no Handles clause; it runs from the grid's right-click "Return Item" entry. It works on
    ''' the first selected row only. The receipt must be voided, dated on or after a fixed cutoff,
    ''' and not yet fully returned. Then it returns all of the receipt's items, dated by either the
    ''' void date or today.
    ''' </summary>
    Private Sub btnReturnItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        If (expired) Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If gvReceipt.SelectedRowsCount > 0 Then
            ' Here a true result from the "disable return" permission means the action is
            ' restricted, so a password prompt is shown for that permission.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_return_item_manually) Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_return_item_manually
                frmPassword3x.ShowDialog()
            End If

            ' Blocks only when the restriction applies and the password form did not report
            ' success.
            If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_return_item_manually) Then
                MsgBox("You do not have permission to perform this action.", , "")
                Exit Sub
            End If

            Dim transuuid As String
            transuuid = gvReceipt.GetRowCellValue(gvReceipt.GetSelectedRows(0), "posuuid")

            ' Receipts dated before the cutoff are rejected before any database work happens.
            If CDate((gvReceipt.GetRowCellValue(gvReceipt.GetSelectedRows(0), "date"))) < CDate(Now.ToString("2016-11-1 00:00:00")) Then
                MsgBox("This function is only for receipt created after 2016-11-01.")
                Exit Sub

            End If

            If gvReceipt.GetRowCellValue(gvReceipt.GetSelectedRows(0), "void") <> 1 Then
                MsgBox("Only voided receipts are able to return items.")
                Exit Sub
            End If

            ' void_return holds "1" when every item is already back. It is null or empty when the
            ' state has not been checked yet, and "0" when it was checked and nothing has been
            ' returned.
            If gvReceipt.GetRowCellValue(gvReceipt.GetSelectedRows(0), "void") = 1 Then
                Dim check As String
                check = ""
                If IsDBNull(gvReceipt.GetRowCellValue(gvReceipt.GetSelectedRows(0), "void_return")) = False Then
                    check = gvReceipt.GetRowCellValue(gvReceipt.GetSelectedRows(0), "void_return")
                End If


                ' A "0" value skips both branches and goes straight to the confirmation dialog.
                If check = "1" Then
                    MsgBox("All items have been returned.")
                    Exit Sub

                ElseIf check = "" Then
                    Dim cmd As SqlClient.SqlCommand
                    cmd = getCmd()

                    cmd.Connection.Open()

                    ' Counts inventory transactions for this receipt whose description starts with
                    ' the text used for returns from voided receipts. This finds returns that were
                    ' done before the flag was stored.
                    cmd.CommandText = "select count(posuuid) from pos p left join inventoryitem_transaction it on p.posuuid=it.refuuid where posuuid = @posuuid and description like 'Item returned from voided receipt%'"
                    cmd.Parameters.AddWithValue("@posuuid", transuuid)
                    Dim count As Double = cmd.ExecuteScalar()
                    ' If a return is found, the flag is set to "1" and the method stops. Otherwise
                    ' the flag is set to "0", so later clicks skip this query.
                    If count > 0 Then
                        runningReceipt3x.updateReceiptVoidReturn(transuuid, "1")
                        cmd.ExecuteNonQuery()
                        cmd.Connection.Close()
                        MsgBox("All items have been returned.")
                        Exit Sub
                    Else
                        runningReceipt3x.updateReceiptVoidReturn(transuuid, "0")
                    End If

                    cmd.Connection.Close()
                End If
            End If


            ' Three-button confirm: clicked 1 is No, 2 returns items dated at the void date, and 3
            ' returns them dated today.
            Dim msg As New frmTopMsgBox
            msg.Label1.Text = "Are you sure you want to return all items?"
            msg.Label1.Visible = True
            msg.Button1.Visible = True
            msg.Button1.Text = "No"
            msg.Button2.Visible = True
            msg.Button2.Text = "Yes, based on void date"
            msg.Button3.Visible = True
            msg.Button3.Text = "Yes, based on today date"

            msg.Timer_autooff.Interval = 1500
            ' The auto-close timer is disabled so the dialog waits for the user's choice.
            msg.Timer_autooff.Enabled = False
            msg.ShowDialog()

            If msg.clicked = 2 Then
                Dim success As Boolean
                ' The voiddate cell is passed as the return date, and "late return" is the reason
                ' text.
                success = runningReceipt3x.return_all_item(transuuid, gvReceipt.GetRowCellValue(gvReceipt.GetSelectedRows(0), "voiddate"), "late return")

                If success Then
                    MsgBox("Successfully returned")


                    ' The fully-returned flag is stored only after a successful return. Clicking
                    ' Search afterwards reloads the grid so the row shows its new state.
                    runningReceipt3x.updateReceiptVoidReturn(transuuid, CStr(1))

                    btnSearch.PerformClick()
                Else
                    MsgBox("Fail to return")
                End If
            ElseIf msg.clicked = 3 Then
                Dim success As Boolean
                ' Passing Nothing instead of a date is the "today" choice.
                success = runningReceipt3x.return_all_item(transuuid, Nothing, "late return")

                If success Then
                    MsgBox("Successfully returned")
                    runningReceipt3x.updateReceiptVoidReturn(transuuid, "1")

                    btnSearch.PerformClick()
                Else
                    MsgBox("Fail to return")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' A new ContextMenuStrip is built on each right-click and shown at the cursor. Each entry's
    ''' Tag copies its caption, and click handlers are attached as lambdas.
    ''' </summary>
    Private Sub gcReceipt_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gcReceipt.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim cms As New ContextMenuStrip
            Dim toolStripItem As ToolStripItem
            Dim toolStripItem1 As ToolStripItem
            Dim toolStripItem2 As ToolStripItem
            Dim toolStripItem3 As ToolStripItem
            Dim toolStripItem4 As ToolStripItem
            Dim toolStripItem5 As ToolStripItem
            Dim toolStripItem6 As ToolStripItem
            Dim toolStripItem7 As ToolStripItem
            Dim toolStripItem8 As ToolStripItem

            toolStripItem = cms.Items.Add("Open Receipt")
            toolStripItem.Tag = "openReceipt"
            ' Open Receipt and the custom print entries call helpers directly. The 80mm, A4 and
            ' Void entries replay the form's existing menu items.
            AddHandler toolStripItem.Click, Sub() openReceipt()

            cms.Items.Add(New ToolStripSeparator)

            toolStripItem5 = cms.Items.Add("80mm Preview")
            toolStripItem5.Tag = "80mm Preview"
            AddHandler toolStripItem5.Click, Sub() MmPreviewToolStripMenuItem.PerformClick()

            toolStripItem6 = cms.Items.Add("80mm Print")
            toolStripItem6.Tag = "80mm Print"
            AddHandler toolStripItem6.Click, Sub() MmPrintToolStripMenuItem.PerformClick()

            toolStripItem1 = cms.Items.Add("A4 Preview")
            toolStripItem1.Tag = "A4 Preview"
            AddHandler toolStripItem1.Click, Sub() A4PreviewToolStripMenuItem.PerformClick()

            toolStripItem2 = cms.Items.Add("A4 Print")
            toolStripItem2.Tag = "A4 Print"
            AddHandler toolStripItem2.Click, Sub() A4PrintToolStripMenuItem.PerformClick()

            toolStripItem3 = cms.Items.Add("Custom Preview")
            toolStripItem3.Tag = "Custom Preview"
            AddHandler toolStripItem3.Click, Sub() customDesignPrint(True)

            toolStripItem4 = cms.Items.Add("Custom Print")
            toolStripItem4.Tag = "Custom Print"
            AddHandler toolStripItem4.Click, Sub() customDesignPrint(False)

            cms.Items.Add(New ToolStripSeparator)

            toolStripItem7 = cms.Items.Add("Void Receipt")
            toolStripItem7.Tag = "Void Receipt"
            AddHandler toolStripItem7.Click, Sub() VoidReceiptToolStripMenuItem.PerformClick()

            toolStripItem8 = cms.Items.Add("Return Item")
            toolStripItem8.Tag = "Return Item"

            ' The "hide return item" permission greys out the entry but still adds it to the menu.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_hide_return_item_manually) Then
                toolStripItem8.Enabled = False
            Else
                toolStripItem8.Enabled = True
            End If

            ' Attached by address, so the handler gets the menu item as sender;
            ' btnReturnItem_Click does not use it.
            AddHandler toolStripItem8.Click, AddressOf btnReturnItem_Click

            cms.Items.Add(New ToolStripSeparator)


            Dim loadLayaway As ToolStripItem
            loadLayaway = cms.Items.Add("Load All Receipts Discount")
            loadLayaway.Tag = "Load All Receipt Discount"
            AddHandler loadLayaway.Click, Sub() loadAllReceiptDisc_Click()

            cms.Items.Add(New ToolStripSeparator)

            ' toolStripItem is reused here; the handler already attached to the first entry is not
            ' affected.
            toolStripItem = cms.Items.Add("Set Paid To 0")
            toolStripItem.Tag = "Set Paid To 0"
            AddHandler toolStripItem.Click, Sub() setPaidtoZero()

            Dim setColumns As ToolStripItem
            setColumns = cms.Items.Add("Reset Columns")
            setColumns.Tag = "Reset Columns"
            AddHandler setColumns.Click, Sub() resetReceiptColumns()

            Dim pickupdateToday As ToolStripItem
            pickupdateToday = cms.Items.Add("Set Pickup Date Today")
            pickupdateToday.Tag = "Set Pickup Date Today"
            AddHandler pickupdateToday.Click, Sub() setPickupDateToday()

            cms.Show(gcReceipt, e.X, e.Y)
        End If

    End Sub

    ''' <summary>
    ''' Sets the first selected receipt's duedate to the current local time. It sends the time as a
    ''' "yyyy-MM-dd HH:mm:ss" string parameter and then shows a short notice.
    ''' </summary>
    Private Sub setPickupDateToday()
        If gvReceipt.SelectedRowsCount > 0 Then
            Dim currentDate As DateTime = DateTime.Now
            Dim strDate As String = currentDate.ToString("yyyy-MM-dd HH:mm:ss")
            Dim receiptno As String
            receiptno = gvReceipt.GetRowCellValue(gvReceipt.GetSelectedRows(0), "posuuid")

            Dim cmd As SqlClient.SqlCommand
            cmd = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update pos set duedate = @duedate where posuuid = @posuuid;"
            cmd.Parameters.AddWithValue("@duedate", strDate)
            cmd.Parameters.AddWithValue("@posuuid", receiptno)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            Dim msgbox As New frmTopMsgBox
            msgbox.showMsg("Pickup date set to " & strDate, True, "Ok", True, "", False, "", False, 1300, False, True)
        End If
    End Sub

    ''' <summary>
    ''' After a Yes/No confirmation, sets paidamount to 0 on every pos_payment row of the first
    ''' selected receipt. It then records an alert tagged with the current admin. The receipt number
    ''' comes from "transno" for the messages, and the key comes from "posuuid" for the update.
    ''' </summary>
    Private Sub setPaidtoZero()
        If gvReceipt.SelectedRowsCount > 0 Then
            Dim receiptno As String
            receiptno = gvReceipt.GetRowCellValue(gvReceipt.GetSelectedRows(0), "transno")

            Dim msg As New frmTopMsgBox
            msg.Label1.Visible = True
            msg.Timer_autooff.Interval = 1500
            msg.Timer_autooff.Enabled = False

            msg.Label1.Text = "Please confirm that you want to set paid amount of " & receiptno & " to 0"
            msg.Button1.Visible = True
            msg.Button1.Text = "No"
            msg.Button2.Visible = True
            msg.Button2.Text = "Yes"
            ' Focus starts on Yes, so pressing Enter confirms.
            msg.Button2.Select()
            msg.ShowDialog()

            ' clicked 2 corresponds to Button2, the "Yes" button.
            If msg.clicked = 2 Then
                'set paid amount to 0
                Dim transuuid As String = gvReceipt.GetRowCellValue(gvReceipt.GetSelectedRows(0), "posuuid")
                Dim cmd As SqlClient.SqlCommand
                cmd = getCmd()
                cmd.Connection.Open()

                cmd.CommandText = "update pos_payment set paidamount = '0' where posuuid = @posuuid;"
                cmd.Parameters.AddWithValue("@posuuid", transuuid)
                cmd.ExecuteNonQuery()

                cmd.Connection.Close()

                alert_dll.insertAlert("", transuuid, "", "Set paid to 0 triggered on receipt " & receiptno & ".", clsAlert3x.alertType.setPaidAmountTo0, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the stored layout for the receipt grid and then rebuilds the default columns.
    ''' populatingReceipt stays true until the rebuild is done.
    ''' </summary>
    Private Sub resetReceiptColumns()
        populatingReceipt = True
        Dim LayoutSettings As New clsLayoutSetting(SettingLoc)
        LayoutSettings.deleteLayout(gvReceipt, clsAdmin3x.gridType.receiptList)
        layoutReceiptGV()
        populatingReceipt = False
    End Sub

    ''' <summary>
    ''' Lets the user pick a .repx report file and binds it to the first selected receipt. It then
    ''' previews the report or prints it to the configured receipt printer, depending on
    ''' printPreview. If nothing is selected or the dialog is cancelled, nothing happens.
    ''' </summary>
    Private Sub customDesignPrint(ByVal printPreview As Boolean)
        If gvReceipt.SelectedRowsCount > 0 Then
            Dim ofd As New OpenFileDialog
            ofd.Filter = "supported files|*.repx|REPX (*.repx)|*.repx"
            If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
                If Not ofd.FileName = "" Then
                    Dim clsReport As New clsReportDB
                    Dim report As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(ofd.FileName, True)
                    ' The extra filter text is appended to the report's query to limit its data to
                    ' the selected receipt's posuuid.
                    clsReport.setReportDataSource(report, " and p.posuuid = '" & gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0)).Item("posuuid") & "'", "", Nothing, "")

                    Dim tool As New ReportPrintTool(report)

                    If printPreview Then
                        tool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
                    Else
                        tool.Print(WELSALIXAdmin3x.varReceiptPrinterSetting.PrinterName)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The detail grid's right-click menu offers only a column reset.
    ''' </summary>
    Private Sub gcReceiptDtl_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gcReceiptDtl.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim cms As New ContextMenuStrip

            Dim setColumns As ToolStripItem
            setColumns = cms.Items.Add("Reset Columns")
            setColumns.Tag = "Reset Columns"
            AddHandler setColumns.Click, Sub() resetReceiptDetailColumns()

            cms.Show(gcReceiptDtl, e.X, e.Y)
        End If

    End Sub

    ''' <summary>
    ''' Same reset sequence as the receipt grid, but for the detail grid's layout type and default
    ''' layout.
    ''' </summary>
    Private Sub resetReceiptDetailColumns()
        populatingReceipt = True
        Dim LayoutSettings As New clsLayoutSetting(SettingLoc)
        LayoutSettings.deleteLayout(gvReceiptDtl, clsAdmin3x.gridType.receiptDtl)
        layoutPosDetailGV()
        populatingReceipt = False
    End Sub

    ''' <summary>
    ''' Shows 1-based row numbers in the payment history indicator column. Negative handles, such as
    ''' group rows, keep their default text.
    ''' </summary>
    Private Sub gvPayHist_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvPayHist.CustomDrawRowIndicator
        If e.RowHandle >= 0 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString()
        End If
    End Sub

    ''' <summary>
    ''' The date pickers are loaded from the saved receipt-list range before searching, so the first
    ''' search uses that range.
    ''' </summary>
    Private Sub frmReceipt3x_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        dtpReceiptFrom.Value = CStr(env.receiptList_from.ToString("dd MMM yyyy HH:mm:ss"))
        dtpReceiptto.Value = CStr(env.receiptList_to.ToString("dd MMM yyyy HH:mm:ss"))

        btnSearch_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Unlike the return check, a false permission here triggers the password prompt. Access is
    ''' refused only if neither the permission nor the password succeeds.
    ''' </summary>
    Private Sub DeleteReceiptToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteReceiptToolStripMenuItem.Click
        If Not WELSALIX3x.getPermission(WELSALIX3x.perm_delete_receipt) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_delete_receipt
            frmPassword3x.ShowDialog()
        End If

        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_delete_receipt) = False Then
            MsgBox("You do not have permission to delete receipt.", , "")
            Exit Sub
        End If


        ' Copies transno and posuuid for every selected row into a new table. The table is handed
        ' to frmDeleteData, which does the deletion in its dialog.
        Dim selectedRows As Integer() = gvReceipt.GetSelectedRows()
        Dim DTpos As DataTable = New DataTable()
        DTpos.Columns.Add("transno", GetType(String))
        DTpos.Columns.Add("posuuid", GetType(String))
        Dim dr As DataRow
        Dim transno As String
        Dim posuuid As String
        For Each selectedRowIndex As Integer In selectedRows
            dr = gvReceipt.GetDataRow(selectedRowIndex)
            posuuid = dr("posuuid")
            transno = dr("transno")

            DTpos.Rows.Add(transno, posuuid)
        Next


        frmDeleteData.dtpos = DTpos
        frmDeleteData.ShowDialog()
    End Sub

    ''' <summary>
    ''' Recomputes the discount column for every row in receiptDT, including rows that are not
    ''' selected. It runs one query per row on a single open connection while a wait form shows
    ''' progress such as "(2/10)".
    ''' </summary>
    Private Sub loadAllReceiptDisc_Click()
        SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
        SplashScreenManager.Default.SetWaitFormDescription("Loading all receipts discount...")

        Dim i As Integer
        Dim posuuid As String
        Dim cmd As SqlClient.SqlCommand

        cmd = getCmd()

        cmd.Connection.Open()

        i = 1

        For Each dr As DataRow In receiptDT.Rows

            SplashScreenManager.Default.SetWaitFormDescription("Loading all receipts discount..." & "(" & i.ToString & "/" & receiptDT.Rows.Count & ")")

            posuuid = dr("posuuid")

            ' Adds the summed line discounts to the receipt-level payment discount, rounded to 2
            ' decimals. For example, line discounts 1.50 and 2.00 with one payment row carrying
            ' 0.50 give 4.00.
            cmd.CommandText = "Select Cast((sum(pd.discount) + max(pp.discount)) AS DEC(12, 2)) AS discount " & _
                " From pos " & _
                " Left Join posdetail pd On pos.posuuid = pd.posuuid " & _
                " Left Join pos_payment pp On pos.posuuid = pp.posuuid " & _
                " Where pos.posuuid = @posuuid " & _
                " GROUP BY pos.posuuid;"
            ' Parameters are cleared because the same command object is reused for every row.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@posuuid", posuuid)
            ' Val turns an empty string from a null result into 0.
            dr("discount") = Val(cmd.ExecuteScalar.ToString)

            i = i + 1
        Next

        cmd.Connection.Close()

        SplashScreenManager.CloseForm()
    End Sub


    ''' <summary>
    ''' Creates the book-keeping entries for the focused row's receipt. It uses the focused row, not
    ''' the selection.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Dim posuuid As String = gvReceipt.GetFocusedDataRow.Item("posuuid").ToString
        Dim bk As New BookKeeping(db_conn, WELSALIX3x)
        bk.bookKeeping_newPOSReceipt(posuuid)
        MsgBox("Done")
    End Sub

    Private Sub picCCTV1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picCCTV1.Click

    End Sub

    ''' <summary>
    ''' Each CCTV picture box gets an "Open" menu that launches its ImageLocation with the system's
    ''' default handler, but only when a location is set.
    ''' </summary>
    Private Sub picCCTV1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picCCTV1.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim cms As New ContextMenuStrip
            Dim toolStripItem As ToolStripItem

            toolStripItem = cms.Items.Add("Open")
            toolStripItem.Tag = "Open"
            AddHandler toolStripItem.Click, Sub()
                                                If (picCCTV1.ImageLocation IsNot Nothing) Then
                                                    Process.Start(picCCTV1.ImageLocation)
                                                End If
                                            End Sub

            cms.Show(picCCTV1, e.X, e.Y)
        End If
    End Sub

    Private Sub picCCTV2_MouseClick(sender As Object, e As MouseEventArgs) Handles picCCTV2.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim cms As New ContextMenuStrip
            Dim toolStripItem As ToolStripItem

            toolStripItem = cms.Items.Add("Open")
            toolStripItem.Tag = "Open"
            AddHandler toolStripItem.Click, Sub()
                                                If (picCCTV2.ImageLocation IsNot Nothing) Then
                                                    Process.Start(picCCTV2.ImageLocation)
                                                End If
                                            End Sub

            cms.Show(picCCTV2, e.X, e.Y)
        End If
    End Sub

    Private Sub picCCTV3_MouseClick(sender As Object, e As MouseEventArgs) Handles picCCTV3.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim cms As New ContextMenuStrip
            Dim toolStripItem As ToolStripItem

            toolStripItem = cms.Items.Add("Open")
            toolStripItem.Tag = "Open"
            AddHandler toolStripItem.Click, Sub()
                                                If (picCCTV3.ImageLocation IsNot Nothing) Then
                                                    Process.Start(picCCTV3.ImageLocation)
                                                End If
                                            End Sub

            cms.Show(picCCTV3, e.X, e.Y)
        End If
    End Sub

    Private Sub picCCTV4_MouseClick(sender As Object, e As MouseEventArgs) Handles picCCTV4.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim cms As New ContextMenuStrip
            Dim toolStripItem As ToolStripItem

            toolStripItem = cms.Items.Add("Open")
            toolStripItem.Tag = "Open"
            AddHandler toolStripItem.Click, Sub()
                                                If (picCCTV4.ImageLocation IsNot Nothing) Then
                                                    Process.Start(picCCTV4.ImageLocation)
                                                End If
                                            End Sub

            cms.Show(picCCTV4, e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' Prints the receipt grid itself, not a receipt.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click
        gvReceipt.ShowPrintPreview()
    End Sub

    ''' <summary>
    ''' Pressing Enter in the attachment box runs the search.
    ''' </summary>
    Private Sub txtAttach_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtAttach.KeyDown
        If (e.KeyCode = Keys.Enter) Then btnSearch.PerformClick()
    End Sub

End Class
