' Manages a service counter's queue from the receipt side and the number side. Clicking a receipt
' fills txtTextDisplay and txtQNo and loads its sale lines through showDetail. The Display and
' Undisplay buttons then resolve that receipt to a posuuid and claim or release it in
' queue_manager for this counter. The next-number and call buttons send "command(^|^)args<EOF>"
' messages, with arguments joined by "(^v^)", either through clsTCPClient or clsTcpAPI3x.
' btnCallQ.Tag carries the qno_hist_id that btnNextQ sets and btnCallQ sends, and a timer keeps
' reloading the waiting list and blinking the online-queue menu item.
Imports ixlavel.tsql_mysql
Partial Public Class frmQmng3x
    Inherits System.Windows.Forms.Form

    Public Const FLASHW_TIMERNOFG As Integer = 12 '   Flash continuously, until the window comes to the foreground. 

    ''' <summary>
    ''' The empty Catch swallows any failure, such as a click with no current row, so fields set
    ''' before the failure keep their new values and later ones keep their old values.
    ''' </summary>
    Private Sub dgwReceipt_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwReceipt.CellClick
        Try
            ' Column 3 of the receipt grid supplies the posuuid that showDetail filters on; an
            ' exception here skips both text box updates below.
            showDetail(dgwReceipt(3, dgwReceipt.CurrentRow.Index).Value)
            ' Column 1 goes to txtTextDisplay, which btnDisplay and btnUndisplay turn back into a
            ' posuuid with getPosuuidFromReceiptNo.
            txtTextDisplay.Text = dgwReceipt(1, dgwReceipt.CurrentRow.Index).Value.ToString

            ' The queue number is read by column name, and btnDisplay puts it on the LED row when
            ' varDisplayQNo is set.
            txtQNo.Text = dgwReceipt("Queue No", dgwReceipt.CurrentRow.Index).Value.ToString

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Binds the detail lines of one sale to dgwPosDetail, then walks the rows to number them and
    ''' fill voucher or serial text, and finally sets each column's header, width and visibility.
    ''' The query and fill sit outside the Try block, so their exceptions reach the caller, while
    ''' errors in the row loop or the column setup only show a message box.
    ''' </summary>
    Public Function showDetail(posuuid As String) As Boolean
        Dim strSQL As String = ""

        ' The grid code below addresses cells by index, so the select-list order is a contract: 0
        ' number, 1 itemcode, 2 price, 3 qty, 4 amount, 5 itemuuid, 6 discount, 7 percent, 8
        ' parent_itemuuid, 14 serial, 15 voucher, 16 serialuuid, 17 serial_ctrl, 18 posdetailuuid,
        ' 20 usercode, 21 setid. For example, price 10, qty 3 and discount 6 give amount 24 and
        ' percent 20. A zero price or zero qty yields 0 instead of dividing by zero, and the inner
        ' join drops lines with no inventoryitem match.
        strSQL = "Select '', i.itemcode, posdtl.price, posdtl.itemqty,(posdtl.price*posdtl.itemqty- posdtl.discount) as amount ," & _
        "posdtl.itemuuid, posdtl.discount,CASE WHEN posdtl.price = 0 THEN 0 WHEN posdtl.price = NULL THEN 0 WHEN posdtl.price = '' THEN 0 WHEN posdtl.itemqty = 0 THEN 0 ELSE ROUND(posdtl.discount/posdtl.price/posdtl.itemqty*100,5) END as [percent]," & _
        "posdtl.parent_itemuuid, posdtl.locuuid, posdtl.unituuid, posdtl.remark, '' as options,'' as optionuuid,'' as serial ,c.voucher ,'' as serialuuid, i.serial_ctrl, posdtl.posdetailuuid, dtlext.adminuuid, admin.usercode,posdtl.setid " & _
        "From posdetail posdtl " & _
        "Inner Join inventoryitem i On posdtl.itemuuid = i.itemuuid " & _
        "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " & _
        "Left Join pos_detail_ext dtlext On posdtl.posdetailuuid = dtlext.posdtluuid " & _
        "Left Join admin On dtlext.adminuuid = admin.adminuuid " & _
        "where posdtl.companyid=@companyid and posdtl.posuuid=@posuuid order by posdtl.itemid_drink"

        ' The statement goes through t_my_select from the imported tsql_mysql module before
        ' execution, so the text above is its input form.
        strSQL = t_my_select(strSQL)

        ' Layout is suspended while rows are post-processed and columns configured; the matching
        ' ResumeLayout comes at the end of the Try block.
        dgwPosDetail.SuspendLayout()
        Dim posDetailTbl As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(strSQL)
        ' If(x, "") turns Nothing into an empty string so the parameter always carries a value; an
        ' empty companyid or posuuid simply matches no rows.
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@posuuid", If(posuuid, ""))

        adp.Fill(posDetailTbl)

        ' Binding the DataTable generates the 22 grid columns whose indices the loop and the
        ' formatting below depend on.
        dgwPosDetail.DataSource = posDetailTbl
        Try
            Dim response As Integer = 1
            Dim total_amount As Double = 0

            ' Running line number for the visible "No" column, starting at 1.
            Dim counter As Integer = 1
            For c = 0 To dgwPosDetail.RowCount - 1 Step 1
                ' Only top-level lines, those with an empty parent_itemuuid (DBNull.ToString also
                ' gives ""), get a number, and child lines keep the blank from the query. Among
                ' top-level lines, setid "0", "" or "3" gets the next number and any other setid
                ' gets a blank. For example, setids 0, 5, then a child line, then 0 are shown as
                ' "1", "", "", "2".
                If Trim(dgwPosDetail(8, c).Value.ToString) = "" Then
                    Dim set_id As String = dgwPosDetail(21, c).Value.ToString
                    If set_id = "0" Or set_id = "" Or set_id = "3" Then
                        dgwPosDetail(0, c).Value = counter.ToString
                        counter = counter + 1
                    Else
                        dgwPosDetail(0, c).Value = ""
                    End If
                End If

                ' serial starts empty for each row; after a lookup its value goes to the hidden
                ' serialuuid column 16, and the lookup's return value goes to the serial column
                ' 14.
                Dim serial As String = ""
                ' A voucher category flag of "1" triggers a lookup keyed by posuuid and itemuuid
                ' (column 5); the voucher-online permission decides whether the online or the
                ' offline lookup is used.
                If dgwPosDetail(15, c).Value.ToString = "1" Then

                    If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) Then
                        dgwPosDetail(14, c).Value = voucher3x_cls.getVoucherSerialOnline(posuuid, dgwPosDetail(5, c).Value.ToString, serial)
                        dgwPosDetail(16, c).Value = serial
                    Else
                        dgwPosDetail(14, c).Value = voucher3x_cls.getVoucherSerialOffline(posuuid, dgwPosDetail(5, c).Value.ToString, serial)
                        dgwPosDetail(16, c).Value = serial
                    End If

                End If

                ' With serial_ctrl "1", a lookup by posdetailuuid (column 18) runs only under the
                ' online serial permission. If a row also had the voucher flag set, this lookup
                ' overwrites columns 14 and 16.
                If dgwPosDetail(17, c).Value.ToString = "1" Then

                    If WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online) Then 'online
                        dgwPosDetail(14, c).Value = inventory3x_cls.getSerialOnline(dgwPosDetail(18, c).Value.ToString, serial)
                        dgwPosDetail(16, c).Value = serial
                    End If
                End If

                ' Val reads the leading number of the amount text, so an empty or non-numeric cell
                ' adds 0.
                total_amount = total_amount + Val(dgwPosDetail(4, c).Value.ToString)
            Next

            ' Hidden columns still hold the data the loop above reads. Of the visible columns,
            ' Price, Qty, Remark and Option are left editable, and the others are set read-only.
            dgwPosDetail.Columns(0).HeaderText = "No"
            dgwPosDetail.Columns(0).Width = 35
            dgwPosDetail.Columns(0).ReadOnly = True

            dgwPosDetail.Columns(1).HeaderText = "Item"
            dgwPosDetail.Columns(1).Width = 70
            dgwPosDetail.Columns(1).ReadOnly = True
            dgwPosDetail.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True

            dgwPosDetail.Columns(2).HeaderText = "Price"
            dgwPosDetail.Columns(2).Width = 50
            dgwPosDetail.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgwPosDetail.Columns(2).DefaultCellStyle.WrapMode = DataGridViewTriState.True

            dgwPosDetail.Columns(3).HeaderText = "Qty"
            dgwPosDetail.Columns(3).Width = 40
            dgwPosDetail.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            dgwPosDetail.Columns(4).HeaderText = "Amount"
            dgwPosDetail.Columns(4).Width = 50
            dgwPosDetail.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgwPosDetail.Columns(4).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            dgwPosDetail.Columns(4).ReadOnly = True

            dgwPosDetail.Columns(5).HeaderText = "itemuuid"
            dgwPosDetail.Columns(5).Width = 90
            dgwPosDetail.Columns(5).Visible = False

            dgwPosDetail.Columns(6).HeaderText = "Disc"
            dgwPosDetail.Columns(6).Width = 45
            dgwPosDetail.Columns(6).Visible = True
            dgwPosDetail.Columns(6).ReadOnly = True

            dgwPosDetail.Columns(7).HeaderText = "%"
            dgwPosDetail.Columns(7).Width = 45
            dgwPosDetail.Columns(7).Visible = True
            dgwPosDetail.Columns(7).ReadOnly = True

            dgwPosDetail.Columns(8).HeaderText = "parent_itemuuid"
            dgwPosDetail.Columns(8).Width = 70
            dgwPosDetail.Columns(8).Visible = False

            dgwPosDetail.Columns(9).HeaderText = "locuuid"
            dgwPosDetail.Columns(9).Width = 70
            dgwPosDetail.Columns(9).Visible = False

            dgwPosDetail.Columns(10).HeaderText = "unituuid"
            dgwPosDetail.Columns(10).Width = 70
            dgwPosDetail.Columns(10).Visible = False

            dgwPosDetail.Columns(11).HeaderText = "Remark"
            dgwPosDetail.Columns(11).Width = 45
            dgwPosDetail.Columns(11).Visible = True
            dgwPosDetail.Columns(11).DefaultCellStyle.WrapMode = DataGridViewTriState.True

            dgwPosDetail.Columns(12).HeaderText = "Option"
            dgwPosDetail.Columns(12).Width = 50
            dgwPosDetail.Columns(12).Visible = True
            dgwPosDetail.Columns(12).DefaultCellStyle.WrapMode = DataGridViewTriState.True

            dgwPosDetail.Columns(13).HeaderText = "optionuuid"
            dgwPosDetail.Columns(13).Width = 80
            dgwPosDetail.Columns(13).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            dgwPosDetail.Columns(13).ReadOnly = True
            dgwPosDetail.Columns(13).Visible = False

            dgwPosDetail.Columns(14).HeaderText = "serial"
            dgwPosDetail.Columns(14).Width = 60
            dgwPosDetail.Columns(14).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            dgwPosDetail.Columns(14).ReadOnly = True
            dgwPosDetail.Columns(14).Visible = True

            dgwPosDetail.Columns(15).HeaderText = "voucher"
            dgwPosDetail.Columns(15).Width = 90
            dgwPosDetail.Columns(15).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            dgwPosDetail.Columns(15).ReadOnly = True
            dgwPosDetail.Columns(15).Visible = False

            dgwPosDetail.Columns(16).HeaderText = "serialuuid"
            dgwPosDetail.Columns(16).Width = 90
            dgwPosDetail.Columns(16).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            dgwPosDetail.Columns(16).ReadOnly = True
            dgwPosDetail.Columns(16).Visible = False

            dgwPosDetail.Columns(17).HeaderText = "serial_ctrl"
            dgwPosDetail.Columns(17).Width = 90
            dgwPosDetail.Columns(17).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            dgwPosDetail.Columns(17).ReadOnly = True
            dgwPosDetail.Columns(17).Visible = False

            dgwPosDetail.Columns(18).HeaderText = "dtluuid"
            dgwPosDetail.Columns(18).Width = 90
            dgwPosDetail.Columns(18).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            dgwPosDetail.Columns(18).ReadOnly = True
            dgwPosDetail.Columns(18).Visible = False

            dgwPosDetail.Columns(19).HeaderText = "adminuuid"
            dgwPosDetail.Columns(19).Width = 90
            dgwPosDetail.Columns(19).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            dgwPosDetail.Columns(19).ReadOnly = True
            dgwPosDetail.Columns(19).Visible = False

            dgwPosDetail.Columns(20).HeaderText = "Serv By"
            dgwPosDetail.Columns(20).Width = 90
            dgwPosDetail.Columns(20).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            dgwPosDetail.Columns(20).ReadOnly = True
            dgwPosDetail.Columns(20).Visible = True

            dgwPosDetail.Columns(21).HeaderText = "setid"
            dgwPosDetail.Columns(21).Width = 90
            dgwPosDetail.Columns(21).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            dgwPosDetail.Columns(21).ReadOnly = True
            dgwPosDetail.Columns(21).Visible = False

            dgwPosDetail.ResumeLayout()
        Catch ex As Exception
            ' Only the row loop and the column setup are covered here; the message shows the
            ' exception text.
            MsgBox(ex.Message)
        End Try
        ' True is returned whenever the query and fill succeed, even if the block above reported
        ' an error.
        Return True
    End Function
    ''' <summary>
    ''' With a selection, String.Replace swaps every occurrence of the selected text, not only the
    ''' selected span: "A12A" with "A" selected and "B" inserted becomes "B12B". With no selection,
    ''' the text is appended.
    ''' </summary>
    Private Sub changeText(ByVal text2Ins As String)
        Dim origText As String = txtTextDisplay.Text

        If Not txtTextDisplay.SelectedText = "" Then
            origText = origText.Replace(txtTextDisplay.SelectedText, text2Ins)
        Else
            origText = origText & text2Ins
        End If
        txtTextDisplay.Text = origText
    End Sub

    ''' <summary>
    ''' Emptying the box makes btnDisplay and btnUndisplay skip the receipt lookup and do nothing
    ''' until a receipt is picked again.
    ''' </summary>
    Private Sub btnClear_Click(sender As System.Object, e As System.EventArgs)
        txtTextDisplay.Text = ""
    End Sub
    Private Sub btnRefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnRefresh.Click
        ' The binding is cleared first so the history grid rebinds to the table loadQhist
        ' produces; the filter is a raw WHERE fragment that uses the alias h.
        gcQHist.DataSource = Nothing
        loadQhist(" where h.serve_done = 0 and serving = 0 ") 'customer confirmed and not call and not finish the queue
    End Sub
    Private Sub btnDisplay_Click(sender As System.Object, e As System.EventArgs) Handles btnDisplay.Click

        ' Stays empty when the box is blank or the receipt number resolves to nothing, and in that
        ' case the handler does nothing at all.
        Dim posuuid As String = ""

        If Not txtTextDisplay.Text = "" Then
            posuuid = pos_cls.getPosuuidFromReceiptNo(txtTextDisplay.Text)
        End If

        If Not posuuid = "" Then

            ' checkMultipleSubmit is true while this counter already holds a receipt with
            ' displayed = '0', so only one undisplayed claim per counter is allowed at a time.
            If Not checkMultipleSubmit() Then

                'mark as "display"
                If WELSALIXAdmin3x.varQueueDisplayLayout = "LED Display" And Not WELSALIXAdmin3x.varQueueLedPort = "" And pos_cls.ledCommQueue Then
                    ' In LED mode the receipt is claimed with displayed = "1" and, if the claim
                    ' succeeds, a label is queued on ledQueueDisplay1stRow. For example, receipt
                    ' text R1 at counter 3 gives "R1->3", or the queue number is used instead when
                    ' varDisplayQNo is set.
                    If Not checkQueue(posuuid, "1") Then
                        MsgBox("Receipt submitted by other counter")
                    Else
                        If WELSALIXAdmin3x.varDisplayQNo Then
                            pos_cls.ledQueueDisplay1stRow.Add(txtQNo.Text & "->" & WELSALIXAdmin3x.varCounterNumber)
                        Else
                            pos_cls.ledQueueDisplay1stRow.Add(txtTextDisplay.Text & "->" & WELSALIXAdmin3x.varCounterNumber)
                        End If
                    End If
                Else
                    ' Outside LED mode the claim uses displayed = "0", the state
                    ' checkMultipleSubmit counts, so this counter stays blocked until Undisplay
                    ' sets it to "1".
                    If Not checkQueue(posuuid, "0") Then
                        MsgBox("Receipt submitted by other counter")
                    End If
                End If
            Else
                MsgBox("You are already waiting to serve this or another customer")
            End If

            ' The receipt list is reloaded whether the claim succeeded, was refused, or was
            ' blocked.
            populateReceipt()
        End If
    End Sub

    ''' <summary>
    ''' Claims posuuid for this counter through addIntoQueue and reports whether the claim was
    ''' allowed. Rows with countername '0' or NULL are excluded by the != test, so such receipts
    ''' count as unclaimed. A row owned by another counter blocks the claim unless
    ''' varEnableCallXCounter is set, and only the first returned row is checked.
    ''' </summary>
    Private Function checkQueue(posuuid As String, Optional displayed As String = "0") As Boolean
        Dim dt As New DataTable
        Dim strSQL As String = ""

        strSQL = "select posuuid, COALESCE(countername, '') as countername from queue_manager where posuuid = @posuuid and countername != '0';"

        Dim adp As SqlClient.SqlDataAdapter = getAdp(strSQL)
        adp.SelectCommand.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        adp.Fill(dt)

        ' Starts as not allowed; each branch below sets the final result.
        checkQueue = False

        If dt.Rows.Count > 0 Then
            If dt.Rows(0).Item("countername").ToString = WELSALIXAdmin3x.varCounterNumber Or WELSALIXAdmin3x.varEnableCallXCounter Then
                addIntoQueue(posuuid, displayed)
                checkQueue = True
            Else
                checkQueue = False
            End If
        Else
            addIntoQueue(posuuid, displayed)
            checkQueue = True
        End If
    End Function

    ''' <summary>
    ''' Writes this counter's number and the displayed flag onto the receipt's existing
    ''' queue_manager row. When no row exists for the posuuid, zero rows change and nothing is
    ''' inserted.
    ''' </summary>
    Private Sub addIntoQueue(posuuid As String, displayed As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim strSQL As String = ""
        strSQL = "update queue_manager set countername = @countername, displayed = @displayed where posuuid = @posuuid;"
        cmd.CommandText = strSQL
        cmd.Parameters.AddWithValue("@countername", If(WELSALIXAdmin3x.varCounterNumber, ""))
        cmd.Parameters.AddWithValue("@displayed", If(displayed, ""))
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub

    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click
        ' Reuses the refresh handler, so it applies the same fixed filter and reads no search
        ' text.
        btnRefresh.PerformClick()
    End Sub
    Private Sub btnUndisplay_Click(sender As System.Object, e As System.EventArgs) Handles btnUndisplay.Click
        Dim posuuid As String = ""

        If Not txtTextDisplay.Text = "" Then
            posuuid = pos_cls.getPosuuidFromReceiptNo(txtTextDisplay.Text)
        End If

        If Not posuuid = "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()

            Dim strSQL As String = ""
            ' Only displayed changes and countername is kept, which removes the row from
            ' checkMultipleSubmit's count and frees the counter to claim another receipt.
            strSQL = "update queue_manager set displayed = '1' where posuuid = @posuuid;"
            cmd.CommandText = strSQL
            cmd.Parameters.AddWithValue("@posuuid", posuuid)
            cmd.ExecuteNonQuery()

            cmd.Connection.Close()

            populateReceipt()
        End If
    End Sub

    ''' <summary>
    ''' Counts this counter's queue_manager rows that are claimed but still have displayed = '0'.
    ''' Val turns the count cell into a number, so a count of 1 makes the result True and btnDisplay
    ''' refuses a new claim.
    ''' </summary>
    Private Function checkMultipleSubmit() As Boolean
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim strSQL As String = ""
        strSQL = "select count(posuuid) from queue_manager where countername = @countername and displayed = '0';"

        Dim adp As SqlClient.SqlDataAdapter = getAdp(strSQL)
        adp.SelectCommand.Parameters.AddWithValue("@countername", If(WELSALIXAdmin3x.varCounterNumber, ""))
        Dim dt As New DataTable
        adp.Fill(dt)

        If Val(dt(0)(0)) > 0 Then
            checkMultipleSubmit = True
        Else
            checkMultipleSubmit = False
        End If
        cmd.Connection.Close()
    End Function
    ''' <summary>
    ''' Reads every qcall row and, for rows whose action is "call", runs a second reader on a fresh
    ''' DB.getlzcmd command to fetch the matching qnumber_hist row by qno_hist_id.
    ''' </summary>
    Private Function getQCall()
        Dim sqlcmd As SqlClient.SqlCommand = DB.getlzcmd
        sqlcmd.Connection.Open()
        Dim str As String = "Select * from qcall"
        sqlcmd.CommandText = str
        Dim lzdr As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        While lzdr.Read
            Dim action As Object = lzdr("action")
            ' action is typed Object, so under late binding the comparison with "call" is done as
            ' a string comparison at run time.
            If action = "call" Then

                Dim qnoHistId As String = lzdr("qno_hist_id").ToString

                ' CONVERT style 100 returns create_date as text such as "Jan  1 2000 10:30AM"
                ' rather than as a datetime value.
                Dim qcallstr As String = "SELECT qno_hist_id, qnoid, qno, qno_format, prefix, customeruuid, convert(nvarchar, create_date, 100) as create_date, served_date, next_serve_no, transuuid, serve_by_adminid, serve_by_counter, companyid, served_by, serve_done, serving FROM qnumber_hist where qno_hist_id = @qno_hist_id"
                Dim qcallcmd As SqlClient.SqlCommand = DB.getlzcmd
                qcallcmd.Connection.Open()
                qcallcmd.CommandText = qcallstr
                qcallcmd.Parameters.AddWithValue("@qno_hist_id", qnoHistId)
                Dim qcalllzdr As SqlClient.SqlDataReader = qcallcmd.ExecuteReader

                qcalllzdr.Read()
                qcalllzdr.Close()


            End If
        End While

        lzdr.Close()
    End Function
    Private Sub tAutoRefresh_Tick(sender As System.Object, e As System.EventArgs) Handles tAutoRefresh.Tick
        ' Runs the same filter as the Refresh button but does not clear the DataSource first.
        loadQhist(" where h.serve_done = 0 and serving = 0 ") 'customer confirmed and not call and not finish the queue

        'just update the color on the menu
        Dim queueClass As New clsQueue
        ' While online customers are waiting, each tick toggles the menu between Orange and
        ' OrangeRed to make it blink; for example, a count of 3 shows "Queue (3)". A count of 0
        ' restores the text and copies the Setting menu's color.
        Dim Count As Integer = queueClass.onlineQueueCount
        If Count > 0 Then
            mnuOnline.Text = "Queue (" & Count.ToString & ")"
            If mnuOnline.BackColor = Color.Orange Then
                mnuOnline.BackColor = Color.OrangeRed
            Else
                mnuOnline.BackColor = Color.Orange
            End If
        Else
            mnuOnline.Text = "Queue"
            mnuOnline.BackColor = SettingToolStripMenuItem.BackColor
        End If
    End Sub

    Private Sub btnNextQ_Click(sender As System.Object, e As System.EventArgs) Handles btnNextQ.Click
        'Get the type of number
        Dim qtype As Integer = cboType.SelectedValue
        ' The Tag holds the id of the previously fetched number, so the server learns which number
        ' this counter is moving on from; before the first fetch it adds nothing to the message.
        Dim prev_qno_hist_id As String = btnCallQ.Tag

        'get the next number in the list
        Dim counterStr As String = counterno & "(^v^)" & qtype.ToString & "(^v^)" & prev_qno_hist_id
        Dim client As New clsTcpAPI3x
        Dim apiKey1 As String = "getQueueNext(^|^)" & counterStr & "<EOF>"
        Dim data As String = ""
        ' tcpClient picks a direct socket to qnoip:qnoport or the clsTcpAPI3x channel; both return
        ' raw text that getDataTable parses.
        If tcpClient Then
            Dim tcp3x As New clsTCPClient(qnoip, qnoport)
            data = tcp3x.sendMsg(apiKey1)
        Else
            data = client.apiMsg(apiKey1)
        End If
        Dim response3xTable As DataTable = client.getDataTable(data)
        ' An empty reply leaves the button, Tag and history untouched.
        If response3xTable.Rows.Count = 0 Then
            MsgBox("No next queue.", MsgBoxStyle.OkOnly, "Queue")
            Exit Sub
        End If

        Dim no As Integer
        Dim newqno As String
        Dim qno_hist_id As String
        Dim qno_hist_uuid As String
        Dim prev_qno_hist_uuid As String
        Dim qnouuid As String
        ' Each row overwrites the variables, so if more than one row arrived the last one's values
        ' are used.
        For Each dr As DataRow In response3xTable.Rows  '1 row only
            no = dr("qno")
            newqno = dr("qno_format")
            qno_hist_id = dr("qno_hist_id").ToString
            qno_hist_uuid = dr("qno_hist_uuid").ToString
            prev_qno_hist_uuid = dr("prev_qno_hist_uuid").ToString
            qnouuid = dr("qnouuid").ToString
        Next

        ' The Tag written here is both the previous id for the next getQueueNext and the id that
        ' btnCallQ sends.
        currentno = newqno
        btnCallQ.Text = "Call " & newqno
        btnCallQ.Tag = qno_hist_id

        'this is just add into the call center list
        Dim drHist As DataRow = dtHist.NewRow
        ' Adds the new number to the local history table and scrolls the grid so the new last row
        ' is visible.
        drHist("No.") = newqno
        drHist("Date") = Now
        drHist("id") = qno_hist_id
        drHist("color") = ""
        dtHist.Rows.Add(drHist)
        gvHist.MakeRowVisible(dtHist.Rows.Count - 1)
        'add to next call list
        lstHistory.Items.Add(newqno)
        lblLstHistCount.Text = lstHistory.Items.Count

        Dim online As Boolean
        Try
            ' qbmo_online is read from qsett with NULL treated as 0; any exception is swallowed
            ' and online stays False.
            Dim sda As SqlClient.SqlDataAdapter = DB.getlzadp() 'online DB
            Dim onelineTbl As New DataTable
            sda.SelectCommand.CommandText = "select coalesce(qbmo_online, 0) as qbmo_online from qsett"
            sda.Fill(onelineTbl)
            If onelineTbl.Rows.Count > 0 Then
                online = If(onelineTbl(0)("qbmo_online") = 0, False, True)
            Else
                online = False
            End If
        Catch ex As Exception

        End Try

        ' Taken from the first reply row, which is the same row the loop used when one row came
        ' back.
        Dim currentQueueuuid As String = response3xTable.Rows(0).Item("qno_hist_uuid")
        'update current queue as done

        Dim serverStatus As String = "not using"
        ' The new number's uuid and the fixed status make a message such as "u1(^v^)not using".
        counterStr = currentQueueuuid & "(^v^)" & serverStatus.ToString
        Dim apiKey4 As String = "setQueueAfterX(^|^)" & counterStr & "<EOF>"
        Dim data4 As String = ""

        ' The reply to setQueueAfterX replaces data, and its fields drive the SMS prompt below.
        If tcpClient Then
            Dim tcp3x As New clsTCPClient(qnoip, qnoport)
            data = tcp3x.sendMsg(apiKey4)
        Else
            data = client.apiMsg(apiKey4)
        End If

        data = data.Replace("<EOF>", "")

        Dim retData As String()
        ' The reply must contain "(^|^)", and the part after it must have five "~~" fields;
        ' otherwise the indexing below throws, and nothing here catches it. For example,
        ' "x(^|^)p~~b~~b1~~bc~~Go to [1]" gives phone "p" and the message "Go to b1" after
        ' substitution.
        retData = Split(data, "(^|^)")
        Dim response4() As String
        response4 = Split(retData(1), "~~")

        Dim phoneno As String = response4(0)
        Dim box_name As String = response4(1)
        Dim box_name1 As String = response4(2)
        Dim box_name_chi As String = response4(3)
        Dim msg_enabled As String = response4(4)

        ' An SMS is offered only when the server returned a phone number; a label replaces the To
        ' box at the same spot so the number is shown but cannot be edited.
        If phoneno <> "" Then
            frmQSMS.lblTo.Text = phoneno
            frmQSMS.lblTo.Visible = True
            frmQSMS.lblTo.Location = frmQSMS.txtTo.Location
            frmQSMS.txtTo.Visible = False

            ' Placeholders map as [1] to box_name1, [2] to box_name_chi and [3] to box_name.
            msg_enabled = msg_enabled.Replace("[1]", box_name1)
            msg_enabled = msg_enabled.Replace("[2]", box_name_chi)
            msg_enabled = msg_enabled.Replace("[3]", box_name)
            frmQSMS.txtSMS.Text = msg_enabled

            ' The dialog is modal, so bool_sendSMS holds the user's choice once it closes.
            frmQSMS.ShowDialog()

            If frmQSMS.bool_sendSMS Then
                '--> send SMS to this customer
                Dim agent3xuuid As String = ""
                Dim agent3xphone As String = phoneno
                Dim agent3xmsg As String = frmQSMS.txtSMS.Text
                ' agent3xuuid is empty, so the message starts with the separator:
                ' "setQueueSMS(^|^)(^v^)phone(^v^)text<EOF>".
                counterStr = agent3xuuid & "(^v^)" & agent3xphone & "(^v^)" & agent3xmsg
                apiKey4 = "setQueueSMS(^|^)" & counterStr & "<EOF>"
                If tcpClient Then
                    Dim tcp3x As New clsTCPClient(qnoip, qnoport)
                    data = tcp3x.sendMsg(apiKey4)
                Else
                    data = client.apiMsg(apiKey4)
                End If
            End If
        End If
        ' The waiting list is reloaded after every successful fetch, whether or not an SMS was
        ' offered.
        loadQhist(" where h.serve_done = 0 and serving = 0 ")

    End Sub

    ''' <summary>
    ''' Posts the serving state of one queue number as a form-encoded body to the
    ''' update_que_record.php path under varWELSALIXLink. The estimated time and serve_done are
    ''' always sent as 0, and the serve time is the local clock in yyyy-MM-dd HH:mm:ss format.
    ''' </summary>
    Private Sub updateOnlineQueue(currentQueueuuid As String, prevQueueuuid As String, counterno As String, qnoid As Integer, qnouuid As String, qno_format As String)
        Dim sendReq As System.Net.WebRequest = System.Net.WebRequest.Create(WELSALIXAdmin3x.varWELSALIXLink + "API/update_que_record.php")
        sendReq.ContentType = "application/x-www-form-urlencoded"
        sendReq.Method = "POST"
        Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        Dim bys As Byte() = encoding.GetBytes("key=" & WELSALIXAdmin3x.varAPIKey & "&branchid=" & WELSALIXAdmin3x.getBranchID() & "&que_category_id=" & qnoid & "&que_category_uuid=" & qnouuid & "&que_serving=" & qno_format & "&que_detail_uuid=" & currentQueueuuid & "&prev_que_detail_uuid=" & prevQueueuuid & "&que_est_time=0" & "&serve_time=" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "&serve_done=0")
        Dim sendStream As System.IO.Stream = Nothing
        ' ContentLength has to be set from the encoded byte count before the request stream is
        ' opened.
        sendReq.ContentLength = bys.Length
        sendStream = sendReq.GetRequestStream()
        sendStream.Write(bys, 0, bys.Length)

        Dim sendResp As System.Net.WebResponse
        sendResp = sendReq.GetResponse()
        Dim lslsleRes As System.IO.StreamReader = New System.IO.StreamReader(sendResp.GetResponseStream)
        Dim trimres As String
        ' The reply is read to the end, trimmed, passed through Strip and trimmed again.
        trimres = New ixlavel.String_func().Strip(lslsleRes.ReadToEnd.Trim).Trim
        Try

            sendStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub btnCallQ_Click(sender As System.Object, e As System.EventArgs) Handles btnCallQ.Click
        'Get the current selected qno in use
        Dim qno_hist_id As String = btnCallQ.Tag
        ' Val of an empty or non-numeric Tag is 0, so calling is refused until btnNextQ has stored
        ' an id.
        If Val(qno_hist_id) = 0 Then
            frmTopMsgBox.showMsg("Please select a number to call", True, "", False, "", False, "", False, 1000, True, True)
            Exit Sub
        End If
        ' For example, counter "2" and id "15" send "setQueueCall(^|^)2(^v^)15<EOF>"; the reply in
        ' data3 is not inspected.
        Dim counterStr As String = counterno & "(^v^)" & qno_hist_id
        Dim client As New clsTcpAPI3x
        Dim apiKey3 As String = "setQueueCall(^|^)" & counterStr & "<EOF>"
        Dim data3 As String = ""
        If tcpClient Then
            Dim tcp3x As New clsTCPClient(qnoip, qnoport)
            data3 = tcp3x.sendMsg(apiKey3)
        Else
            data3 = client.apiMsg(apiKey3)
        End If
        ' Confirms with the button text, which btnNextQ set to "Call " followed by the current
        ' number.
        frmTopMsgBox.showMsg(btnCallQ.Text, True, "", False, "", False, "", False, 1000, True, True)
    End Sub
End Class
