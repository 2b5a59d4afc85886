' Provides a form for creating, editing, printing and receiving stock issues that move items from
' one inventory location to another. Items can be started blank, from a stock request, or from an
' existing issue. Details are collected in a grid whose column order is fixed by
' layoutStockIssueDtl, and every row array added elsewhere must follow that order. Saving
' validates the header and rows, derives a Completed or Pending status, stores through clsStock,
' and then reloads the stored issue into the form. Receiving writes straight to the database for
' the issue, its request and any serials, and then closes the form.
Imports ixlavel
Imports ixlavel.WelsalixOnline
Imports System.Data.SqlClient
Public Class frmStockIssueNew
    ''' <summary>
    ''' Shared helper for issue numbers, receive numbers, location lists and loading or saving
    ''' issues and requests. It is built once per form with the global connection.
    ''' </summary>
    Dim stock_cls As New ixlavel.clsStock(WELSALIX3x, db_conn)
    ''' <summary>
    ''' The issue currently shown. Load, save, print and receive all read its issueuuid, and a save
    ''' replaces it with the record reloaded from storage.
    ''' </summary>
    Public selected_stockIssue As stockIssue = Nothing
    ''' <summary>
    ''' The item last picked through search or a grid click. Insert reads its uuid, name and unit,
    ''' and the serial search passes its uuid to the serial picker.
    ''' </summary>
    Dim selected_item As clsInventory3x.item
    ''' <summary>
    ''' Set by the caller before the form loads so that Load copies that stock request into a new
    ''' issue. Load then resets it to empty.
    ''' </summary>
    Public selected_stockRequestuuid As String = ""
    ''' <summary>
    ''' When set, Load opens the Receive tab with the receive group enabled, so an existing issue
    ''' can be received.
    ''' </summary>
    Public receive As Boolean = False

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        ' With the SI_REQ setting at "Y", an issue can only be saved once a stock request is
        ' attached, which means txtStockRequestNo.Tag holds the request uuid.
        If WELSALIX3x.getConfigPara("SI_REQ") = "Y" And txtStockRequestNo.Tag = "" Then
            clsTopMostMessageBox.Show("", "Stock request required to issue stock", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Header checks run first and list every problem together. Row-level quantity and serial
        ' checks follow later in populateStockIssueDtl, which stops at the first failing row.
        Dim err As String = saveCompulsoryFieldCheck()
        If err <> "" Then
            err = "The following error(s) were detected: " & vbCrLf & err
            clsTopMostMessageBox.Show("", err, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The header is built before the rows. Whether it is new or existing depends on
        ' txtStockIssueNo still showing "<<New>>".
        selected_stockIssue = populateStockIssue()
        Dim issueItemTotal As Double = 0
        Dim issueuuid As String
        Dim requestItemTotal As Double = 0

        ' The two totals are passed ByRef and summed by populateStockIssueDtl over accepted rows.
        ' A Nothing result means that method has already shown an error.
        Dim dtl() As stockIssueDtl = populateStockIssueDtl(issueItemTotal, requestItemTotal)
        If dtl Is Nothing Then
            Exit Sub
        End If

        ' An issue tied to a request is Completed only when the summed issued quantity equals the
        ' summed requested quantity. For example, requests of 5 and 3 (8) with issues of 5 and 3
        ' give Completed, but issues of 5 and 2 (7) leave it Pending. Issues without a request are
        ' always Pending.
        If selected_stockIssue.requestuuid <> "" Then
            If issueItemTotal = requestItemTotal Then
                selected_stockIssue.status = "Completed"
            Else
                selected_stockIssue.status = "Pending"
            End If
        Else
            selected_stockIssue.status = "Pending"
        End If

        ' An empty uuid from saveStockIssue means the save failed.
        issueuuid = stock_cls.saveStockIssue(selected_stockIssue, dtl)
        If issueuuid <> "" Then
            MsgBox("Stock successfully issued")
            ' The form is reset and then refilled from the stored record. The real issue number
            ' replaces "<<New>>", so a later save carries the issueuuid instead of creating
            ' another issue.
            clear()
            clearDtl()
            selected_stockIssue = stock_cls.getStockIssue(issueuuid)
            populateStockIssueToTextBox(selected_stockIssue)
            populateStockIssueDtlToDgw(stock_cls.getStockIssueDtl(issueuuid))
        Else
            MsgBox("Stock issue failed")
        End If
    End Sub

    Private Sub tsBtnClose_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnClose.Click
        Me.Close()
    End Sub

    Private Sub btnClear_Click(sender As System.Object, e As System.EventArgs) Handles btnClear.Click
        clearDtl()
    End Sub

    Private Sub clear()
        ' The number is only displayed here as the next possible one. It is fetched with False,
        ' while receiving fetches its number with True.
        Dim siNo As String = stock_cls.getNewStockIssueNo(False)
        txtStockIssueNo.Text = "<<New>>"
        lblNextPossibleSI.Text = "Next Possible No: " & siNo
        ' The defaults are the logged-in admin as issuer and the login location as the source. The
        ' destination is left unselected so the user must pick it.
        cboIssuePerson.SelectedValue = WELSALIX3x.currentAdminUUID
        cboFromLocation.SelectedValue = WELSALIX3x.locuuid
        cboToLocation.SelectedIndex = -1
        dtpStockIssueDate.Value = Now
        txtDesc.Text = ""
        chkForInternal.Checked = False
        txtStockRequestNo.Text = ""
        ' Clearing the Tag detaches any stock request, which lifts the insert and delete
        ' restrictions that depend on it.
        txtStockRequestNo.Tag = ""
    End Sub

    ''' <summary>
    ''' This resets the item entry fields to the blank "Insert" state and refreshes the receive
    ''' section.
    ''' </summary>
    Private Sub clearDtl()
        btnInsert.Text = "Insert"
        txtItemCode.Text = ""
        txtQty.Text = ""
        txtUnit.Text = ""
        txtRemark.Text = ""
        ' Onhand starts at "0", so Insert's onhand check cannot pass until an item is picked.
        txtOnhand.Text = "0"
        txtSerialCtrl.Text = ""
        txtRequested.Text = ""
        ' The list's Tag holds the serial uuids returned by the serial picker, while its Items
        ' hold the readable serial numbers.
        lstSerialList.Tag = ""
        lstSerialList.Items.Clear()

        ' The receive group stays disabled after any reset, because receiving only applies to a
        ' saved issue opened with the receive flag.
        gbReceiveItem.Enabled = False
        gbReceiveItem.Text = "Receive Information (Please save stock issue and receive at target location)"
        Dim srNo As String = stock_cls.getNewStockReceiveNo(False)
        txtReceiveNo.Text = "<<New>>"
        lblNextPossibleSR.Text = "Next Possible No: " & srNo
        ' The receiver shown is the current admin's user code, resolved from the admin ID.
        txtReceivePerson.Text = WELSALIX3x.getAdminUserCodeFromAdminID(WELSALIX3x.currentAdminID)
    End Sub

    Private Sub btnInsert_Click(sender As System.Object, e As System.EventArgs) Handles btnInsert.Click
        ' Any edit to the detail rows disables receiving again until the issue is saved and
        ' reopened.
        gbReceiveItem.Enabled = False
        gbReceiveItem.Text = "Receive Information (Please save stock issue and receive at target location)"

        ' Val treats empty text as 0, so an empty quantity passes the onhand check. Without a
        ' picked item, or when the quantity exceeds onhand, no row is added or changed.
        If selected_item.itemuuid IsNot Nothing And Val(txtOnhand.Text) >= Val(txtQty.Text) Then
            Dim serialuuid As String = lstSerialList.Tag
            Dim serialno As String = ""
            ' The serial numbers from the list are joined with commas. CellClick splits them back
            ' on commas to refill the list.
            For Each s In lstSerialList.Items
                If serialno = "" Then
                    serialno = s
                Else
                    serialno = serialno & "," & s
                End If
            Next
            ' A row is accepted only when serial state and control match: no serial uuids for
            ' control "0", or some serial uuids for control "1". A control "0" item that still
            ' carries serial uuids is silently ignored.
            If (txtSerialCtrl.Text = "0" And serialuuid = "") Or (txtSerialCtrl.Text = "1" And serialuuid <> "") Then
                ' The button text decides the mode. CellClick switches it to "Update", and
                ' clearDtl resets it to "Insert".
                If btnInsert.Text = "Insert" And selected_item.itemuuid <> "" Then
                    ' New rows cannot be added to an issue built from a stock request, so its rows
                    ' stay exactly those of the request.
                    If txtStockRequestNo.Tag = "" Then
                        ' This uses the same 13-value column order as layoutStockIssueDtl. The
                        ' "no" cell starts as "0" and is fixed by reNumber, and the empty
                        ' issuedtluuid marks the row as not yet saved.
                        Dim row() As String = {"0", selected_item.itemuuid, selected_item.name, txtQty.Text, selected_item.unituuid, selected_item.unitName, serialuuid, txtSerialCtrl.Text, serialno, txtRemark.Text, txtOnhand.Text, txtRequested.Text, ""}
                        dgwStockIssueDtl.Rows.Add(row)
                    Else
                        clsTopMostMessageBox.Show("", "Insert not allowed for stock issue with stock request", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    ' Update overwrites the current row in place, keeping its hidden issuedtluuid.
                    ' Rows tied to a stock request may still be updated this way.
                    dgwStockIssueDtl.Item("itemuuid", dgwStockIssueDtl.CurrentRow.Index).Value = selected_item.itemuuid
                    dgwStockIssueDtl.Item("itemcode", dgwStockIssueDtl.CurrentRow.Index).Value = selected_item.name
                    dgwStockIssueDtl.Item("itemqty", dgwStockIssueDtl.CurrentRow.Index).Value = txtQty.Text
                    dgwStockIssueDtl.Item("qtyunituuid", dgwStockIssueDtl.CurrentRow.Index).Value = selected_item.unituuid
                    dgwStockIssueDtl.Item("unitname", dgwStockIssueDtl.CurrentRow.Index).Value = selected_item.unitName
                    dgwStockIssueDtl.Item("serialuuid", dgwStockIssueDtl.CurrentRow.Index).Value = serialuuid
                    dgwStockIssueDtl.Item("serialctrl", dgwStockIssueDtl.CurrentRow.Index).Value = txtSerialCtrl.Text
                    dgwStockIssueDtl.Item("serial", dgwStockIssueDtl.CurrentRow.Index).Value = serialno
                    dgwStockIssueDtl.Item("remark", dgwStockIssueDtl.CurrentRow.Index).Value = txtRemark.Text
                    dgwStockIssueDtl.Item("onhand", dgwStockIssueDtl.CurrentRow.Index).Value = txtOnhand.Text
                    dgwStockIssueDtl.Item("requested", dgwStockIssueDtl.CurrentRow.Index).Value = txtRequested.Text
                End If

                ' The order matters: clearing the entry fields and then renumbering keeps the "No"
                ' column at 1..n after an insert.
                clearDtl()
                reNumber()
            ElseIf txtSerialCtrl.Text = "1" And serialuuid = "" Then
                clsTopMostMessageBox.Show("", "No serial selected for serial controlled item", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        ElseIf Val(txtOnhand.Text) < Val(txtQty.Text) Then
            clsTopMostMessageBox.Show("", "Not enough onhand quantity", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        ' Rows tied to a stock request cannot be deleted, matching the insert restriction.
        If txtStockRequestNo.Tag = "" Then 'only allowed to delete if not tied to stock request
            Dim msgboxResult = MsgBox("Are you sure you want to delete the row?", MsgBoxStyle.OkCancel)

            If msgboxResult = MsgBoxResult.Ok Then
                Try
                    ' When the grid has no current row, reading CurrentRow.Index throws. The empty
                    ' catch ignores that, and nothing is removed.
                    If dgwStockIssueDtl.CurrentRow.Index >= 0 Then
                        dgwStockIssueDtl.Rows.RemoveAt(dgwStockIssueDtl.CurrentRow.Index)
                    End If
                Catch ex As Exception

                End Try
            End If
        Else
            clsTopMostMessageBox.Show("", "Delete not allowed for stock issue with stock request", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ' Renumbering and clearing run even when the delete was refused or cancelled.
        reNumber()
        clearDtl()
    End Sub

    Private Sub frmStockIssueNew_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim invclass As New clsInvoice
        invclass.populateEmployeeToCbo(cboIssuePerson)
        cboIssuePerson.SelectedValue = WELSALIX3x.currentAdminUUID

        ' Any SI_ISSUE_READONLY value other than "N" or empty locks the issuer list on the
        ' defaulted admin.
        Dim readonly_str As String = WELSALIX3x.getConfigPara("SI_ISSUE_READONLY")
        If readonly_str = "N" Or readonly_str = "" Then
            cboIssuePerson.Enabled = True
        Else
            cboIssuePerson.Enabled = False
        End If

        ' The source list is loaded with the login location passed in, and both lists are limited
        ' by the current group's permissions. They must be filled before any SelectedValue is
        ' assigned below.
        stock_cls.loadInvLocGroupPermFrom(WELSALIX3x.currentGroupPermissionuuid, cboFromLocation, WELSALIX3x.locuuid)
        stock_cls.loadInvLocGroupPermTo(WELSALIX3x.currentGroupPermissionuuid, cboToLocation)
        ' There are three start modes. With no issue and no request the form is blank. With a
        ' request uuid the request is copied into a new issue. Otherwise the existing issue named
        ' by selected_stockIssue is reloaded from storage.
        If selected_stockIssue.issueuuid = "" And selected_stockRequestuuid = "" Then
            clear()
            clearDtl()
            layoutStockIssueDtl()
            tcItemDetail.SelectTab("tDetail")
        ElseIf selected_stockRequestuuid <> "" Then
            clear()
            clearDtl()
            layoutStockIssueDtl()
            ' The request header sets both locations and the request link. Its detail lines become
            ' grid rows whose issue quantity starts at the requested quantity.
            Dim sr As ixlavel.stockRequest = stock_cls.getStockRequest(selected_stockRequestuuid)
            Dim srdtl() As ixlavel.stockRequestDtl = stock_cls.getStockRequestDtl(selected_stockRequestuuid)

            cboFromLocation.SelectedValue = sr.fr_locuuid
            cboToLocation.SelectedValue = sr.to_locuuid
            txtStockRequestNo.Text = sr.requestno
            txtStockRequestNo.Tag = sr.requestuuid
            populateStockRequestDtlToStockIssueDtl(srdtl)
            tcItemDetail.SelectTab("tDetail")
            ' This is reset so that a later load of the same form instance does not copy the
            ' request again.
            selected_stockRequestuuid = ""
        Else
            ' An existing issue has no next-number hint. The hint set by clear() is cleared again
            ' by populateStockIssueToTextBox.
            lblNextPossibleSI.Text = ""
            clear()
            clearDtl()
            selected_stockIssue = stock_cls.getStockIssue(selected_stockIssue.issueuuid)
            populateStockIssueToTextBox(selected_stockIssue)
            populateStockIssueDtlToDgw(stock_cls.getStockIssueDtl(selected_stockIssue.issueuuid))
            If receive Then
                tcItemDetail.SelectTab("tReceive")
                gbReceiveItem.Enabled = True
                gbReceiveItem.Text = "Receive Information"
            Else
                tcItemDetail.SelectTab("tDetail")
                gbReceiveItem.Enabled = False
                gbReceiveItem.Text = "Receive Information (Please save stock issue and receive at target location)"
            End If
        End If
    End Sub

    ''' <summary>
    ''' This rebuilds the grid from nothing, which also removes every row. The visible and hidden
    ''' columns listed here are what the row arrays and the named cell lookups elsewhere rely on.
    ''' </summary>
    Private Sub layoutStockIssueDtl()
        dgwStockIssueDtl.Rows.Clear()
        dgwStockIssueDtl.Columns.Clear()
        dgwStockIssueDtl.Columns.Add("no", "No")
        dgwStockIssueDtl.Columns("no").Width = 50
        dgwStockIssueDtl.Columns("no").Visible = True

        ' Hidden columns carry the uuids and the saved detail id needed for saving and receiving,
        ' while the visible ones show codes, names and quantities.
        dgwStockIssueDtl.Columns.Add("itemuuid", "itemuuid")
        dgwStockIssueDtl.Columns("itemuuid").Visible = False

        dgwStockIssueDtl.Columns.Add("itemcode", "item")
        dgwStockIssueDtl.Columns("itemcode").Width = 100
        dgwStockIssueDtl.Columns("itemcode").Visible = True

        dgwStockIssueDtl.Columns.Add("itemqty", "Qty")
        dgwStockIssueDtl.Columns("itemqty").Width = 50
        dgwStockIssueDtl.Columns("itemqty").Visible = True

        dgwStockIssueDtl.Columns.Add("qtyunituuid", "Unit")
        dgwStockIssueDtl.Columns("qtyunituuid").Visible = False

        dgwStockIssueDtl.Columns.Add("unitname", "Unit")
        dgwStockIssueDtl.Columns("unitname").Width = 80
        dgwStockIssueDtl.Columns("unitname").Visible = True

        dgwStockIssueDtl.Columns.Add("serialuuid", "serialuuid")
        dgwStockIssueDtl.Columns("serialuuid").Visible = False

        dgwStockIssueDtl.Columns.Add("serialctrl", "Serial Ctrl")
        dgwStockIssueDtl.Columns("serialctrl").Width = 50
        dgwStockIssueDtl.Columns("serialctrl").Visible = True

        dgwStockIssueDtl.Columns.Add("serial", "Serial")
        dgwStockIssueDtl.Columns("serial").Width = 200
        dgwStockIssueDtl.Columns("serial").Visible = True

        dgwStockIssueDtl.Columns.Add("remark", "Remark")
        dgwStockIssueDtl.Columns("remark").Width = 200
        dgwStockIssueDtl.Columns("remark").Visible = True

        dgwStockIssueDtl.Columns.Add("onhand", "On Hand")
        dgwStockIssueDtl.Columns("onhand").Width = 50
        dgwStockIssueDtl.Columns("onhand").Visible = True

        dgwStockIssueDtl.Columns.Add("requested", "Requested")
        dgwStockIssueDtl.Columns("requested").Width = 50
        dgwStockIssueDtl.Columns("requested").Visible = True

        ' This is empty for rows that have not been saved yet. After a reload it holds the stored
        ' detail id, and btnReceive passes it to receiveItem.
        dgwStockIssueDtl.Columns.Add("issuedtluuid", "issuedtluuid")
        dgwStockIssueDtl.Columns("issuedtluuid").Visible = False
    End Sub

    ''' <summary>
    ''' This builds the header record from the form. Fields that are not entered here are set to
    ''' empty strings, zero or the 1900-01-01 placeholder date, and the status is set again by
    ''' btnSave_Click.
    ''' </summary>
    Private Function populateStockIssue() As stockIssue
        Dim emp As New clsEmployee3x
        Dim si As New stockIssue
        ' "<<New>>" means the issue is unsaved, so issueuuid is left unset and the save creates a
        ' new issue. Any other number reuses the loaded uuid.
        If txtStockIssueNo.Text <> "<<New>>" Then
            si.issueuuid = selected_stockIssue.issueuuid
        End If
        si.branchuuid = WELSALIX3x.currentBranchUUID
        si.issueno = txtStockIssueNo.Text
        si.issuedate = dtpStockIssueDate.Value
        ' The combo holds the admin uuid, but the record stores the admin ID, converted through
        ' clsEmployee3x. populateStockIssueToTextBox converts it back.
        si.issueperson = emp.getAdminID(cboIssuePerson.SelectedValue)
        si.receiveno = ""
        si.receivedate = "1900-01-01 00:00:00"
        si.receiveperson = ""
        si.requestno = txtStockRequestNo.Text
        si.requestuuid = txtStockRequestNo.Tag
        si.requestdate = "1900-01-01 00:00:00"
        si.requestperson = 0
        si.salesorderno = ""
        si.souuid = ""
        si.fr_locuuid = cboFromLocation.SelectedValue
        si.to_locuuid = cboToLocation.SelectedValue
        si.description = txtDesc.Text
        si.notes = ""
        si.status = "Pending"
        If chkForInternal.Checked = True Then
            si.internal_use = 1
        Else
            si.internal_use = 0
        End If
        si.stock_recovery_alert = "1900-01-01 00:00:00"
        si.stock_recover_by_adminuuid = ""
        si.stock_recover_received_by = ""
        si.stock_recovery_refno = ""
        si.stock_recovery_refuuid = ""
        si.stock_recovered_date = "1900-01-01 00:00:00"
        si.stock_recovery_remark = ""

        Return si
    End Function

    ''' <summary>
    ''' This turns grid rows into detail records, one array slot per row, with zero rows giving an
    ''' empty array. It returns Nothing after the first row that breaks a check it reports, having
    ''' shown that message.
    ''' </summary>
    Private Function populateStockIssueDtl(ByRef issueItemTotal As Double, ByRef requestItemTotal As Double) As stockIssueDtl()
        Dim iRow As Integer = dgwStockIssueDtl.Rows.Count
        Dim dtl(iRow - 1) As stockIssueDtl
        If iRow > 0 Then
            For r As Integer = 0 To iRow - 1
                ' A row is accepted when three conditions all hold. Its quantity must be no more
                ' than requested, or there is no request number. Its quantity must be no more than
                ' onhand. Its serial state must be valid (control "0", or control "1" with serial
                ' uuids). For example, a row with a quantity of 4, 5 requested and 3 onhand fails
                ' the onhand check.
                If ((txtStockRequestNo.Text = "" Or (Val(dgwStockIssueDtl.Item("itemqty", r).Value.ToString) <= Val(dgwStockIssueDtl.Item("requested", r).Value.ToString)))) And _
                    Val(dgwStockIssueDtl.Item("itemqty", r).Value.ToString) <= Val(dgwStockIssueDtl.Item("onhand", r).Value.ToString) And _
                    (dgwStockIssueDtl.Item("serialctrl", r).Value.ToString = "0" Or (dgwStockIssueDtl.Item("serialctrl", r).Value.ToString = "1" And dgwStockIssueDtl.Item("serialuuid", r).Value.ToString <> "")) Then

                    dtl(r).itemuuid = dgwStockIssueDtl.Item("itemuuid", r).Value.ToString
                    dtl(r).itemqty = dgwStockIssueDtl.Item("itemqty", r).Value.ToString
                    dtl(r).qtyunituuid = dgwStockIssueDtl.Item("qtyunituuid", r).Value.ToString
                    ' The price stored on each detail line is the item's cost from inventory, not
                    ' anything shown in the grid.
                    dtl(r).itemprice = inventory3x_cls.getItemCost(dgwStockIssueDtl.Item("itemuuid", r).Value.ToString)
                    dtl(r).remark = dgwStockIssueDtl.Item("remark", r).Value.ToString
                    dtl(r).fr_locuuid = cboFromLocation.SelectedValue
                    dtl(r).to_locuuid = cboToLocation.SelectedValue
                    dtl(r).serialctrl = dgwStockIssueDtl.Item("serialctrl", r).Value.ToString
                    dtl(r).serialuuid = dgwStockIssueDtl.Item("serialuuid", r).Value.ToString
                    dtl(r).requestuuid = txtStockRequestNo.Tag
                    ' These totals feed the Completed or Pending choice in btnSave_Click. Only
                    ' accepted rows add to them.
                    issueItemTotal = issueItemTotal + Val(dgwStockIssueDtl.Item("itemqty", r).Value.ToString)
                    requestItemTotal = requestItemTotal + Val(dgwStockIssueDtl.Item("requested", r).Value.ToString)
                Else
                    ' The checks run in order, so a row that breaks several of them reports only
                    ' the first.
                    If Val(dgwStockIssueDtl.Item("itemqty", r).Value.ToString) > Val(dgwStockIssueDtl.Item("requested", r).Value.ToString) And txtStockRequestNo.Tag <> "" Then
                        clsTopMostMessageBox.Show("", "Issue quantity cannot be more than requested quantity", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return Nothing
                    End If
                    If Val(dgwStockIssueDtl.Item("itemqty", r).Value.ToString) > Val(dgwStockIssueDtl.Item("onhand", r).Value.ToString) Then
                        clsTopMostMessageBox.Show("", "Not enough quantity onhand", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return Nothing
                    End If
                    If dgwStockIssueDtl.Item("serialctrl", r).Value.ToString = "1" And dgwStockIssueDtl.Item("serialuuid", r).Value.ToString <> "" Then
                        clsTopMostMessageBox.Show("", "Serial required for item with serial control", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return Nothing
                    End If
                End If
            Next
        End If
        Return dtl
    End Function

    Private Sub reNumber()
        ' Row numbers are rewritten as 1..n from the current row order after every insert, update
        ' or delete.
        For r As Integer = 0 To dgwStockIssueDtl.Rows.Count - 1
            dgwStockIssueDtl.Item("No", r).Value = (r + 1).ToString
        Next
    End Sub

    Private Sub btnSearchItemCode_Click(sender As System.Object, e As System.EventArgs) Handles btnSearchItemCode.Click
        ' Typed text filters the item list by code before the list opens. With no text the list
        ' opens unfiltered. In both cases the chosen uuid and price uuid are read from the list
        ' form after it closes.
        If txtItemCode.Text <> "" Then
            Dim itemCount As Integer = inventory3x_cls.getItemCount(txtItemCode.Text)
            If itemCount >= 1 Then
                frmItemList3x.search_itemcode = txtItemCode.Text
                frmItemList3x.ShowDialog()

                Dim itemuuid As String, itemcode As String, itempriceuuid As String
                itemuuid = frmItemList3x.selectedItemuuid
                itemcode = frmItemList3x.selectedItemcode
                itempriceuuid = frmItemList3x.selectedItemPriceuuid

                If itemuuid <> "" Then
                    Dim item As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemuuid, itempriceuuid, True)
                    ' VB's And binds tighter than Or. So an item is refused when it has online
                    ' serial control, or when it is serial controlled and the user holds the
                    ' online-serial permission.
                    If item.serialctrlOnline = "1" Or item.serialctrl = "1" And WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online) Then
                        clsTopMostMessageBox.Show("", "Item serial control is online, please issue at online", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Else
                        ' Only items that pass the online-serial test reach the entry fields and
                        ' selected_item.
                        populateItemDetailtextbox(item)
                    End If
                End If
            ElseIf itemCount = 1 Then
                Dim item As clsInventory3x.item

                ' This path looks the item up directly by code and uses its selling price uuid
                ' instead of opening the list.
                Dim itemuuid As String = inventory3x_cls.getItemUUIDviaItemCode(txtItemCode.Text)
                Dim itempriceuuid As String = inventory3x_cls.getSelllingPriceUUID(itemuuid)
                item = inventory3x_cls.getItemViaUUID(itemuuid, itempriceuuid, True)

                If item.serialctrlOnline = "1" Or item.serialctrl = "1" And WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online) Then
                    clsTopMostMessageBox.Show("", "Item serial control is online, please issue at online", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Else
                    populateItemDetailtextbox(item)
                End If
            End If
        Else
            frmItemList3x.ShowDialog()

            Dim itemuuid As String, itemcode As String, itempriceuuid As String
            itemuuid = frmItemList3x.selectedItemuuid
            itemcode = frmItemList3x.selectedItemcode
            itempriceuuid = frmItemList3x.selectedItemPriceuuid

            If itemuuid <> "" Then
                Dim item As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemuuid, itempriceuuid, True)
                If item.serialctrlOnline = "1" Or item.serialctrl = "1" And WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online) Then
                    clsTopMostMessageBox.Show("", "Item serial control is online, please issue at online", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Else
                    populateItemDetailtextbox(item)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This loads an item into the entry fields and makes it the selected item. The onhand value is
    ''' read live from inventory at this point.
    ''' </summary>
    Private Sub populateItemDetailtextbox(item As clsInventory3x.item)
        selected_item = item
        txtItemCode.Text = item.name & " - " & item.desc
        txtUnit.Text = item.unitName
        txtOnhand.Text = inventory3x_cls.getOnHand(item.itemuuid)
        txtSerialCtrl.Text = item.serialctrl
        ' Serial-controlled items start at quantity 0 with typing disabled, and the quantity is
        ' then set from the number of serials picked in btnSearchSerial_Click. Other items start
        ' at 1 and can be typed.
        If item.serialctrl = "1" Then
            txtQty.Enabled = False
            txtQty.Text = "0"
            btnSearchSerial.Enabled = True
        Else
            txtQty.Enabled = True
            txtQty.Text = "1"
            btnSearchSerial.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This resets the whole form to a blank new issue, including the grid layout.
    ''' </summary>
    Private Sub NewVendorBillToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NewVendorBillToolStripMenuItem.Click
        clear()
        clearDtl()
        layoutStockIssueDtl()
    End Sub

    Private Sub populateStockIssueToTextBox(si As stockIssue)
        Dim emp As New clsEmployee3x
        txtStockIssueNo.Text = si.issueno
        lblNextPossibleSI.Text = ""
        If si.internal_use = 1 Then
            chkForInternal.Checked = True
        Else
            chkForInternal.Checked = False
        End If
        ' The stored issuer admin ID is mapped back to the admin uuid used as the combo value.
        cboIssuePerson.SelectedValue = emp.getAdminUUID(si.issueperson)
        cboFromLocation.SelectedValue = si.fr_locuuid
        cboToLocation.SelectedValue = si.to_locuuid
        dtpStockIssueDate.Value = si.issuedate
        txtDesc.Text = si.description
        txtStockRequestNo.Text = si.requestno
        ' Restoring the request uuid in the Tag brings back the insert and delete restrictions for
        ' request-based issues.
        txtStockRequestNo.Tag = si.requestuuid
    End Sub


    ''' <summary>
    ''' This rebuilds the grid from stored detail lines. Lines with an empty itemuuid are skipped
    ''' and do not use up a row number.
    ''' </summary>
    Private Sub populateStockIssueDtlToDgw(sidtl() As stockIssueDtl)
        layoutStockIssueDtl()
        Dim iRow As Integer = 1
        For Each d As stockIssueDtl In sidtl
            If d.itemuuid <> "" Then
                Dim itemuuid As String = d.itemuuid
                Dim item As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemuuid, "", True)
                ' Onhand is read live when the issue is reloaded, so it can differ from its value
                ' at save time.
                Dim onhand As String = inventory3x_cls.getOnHand(item.itemuuid)

                ' The serial control comes from the current item record, and issuedtluuid keeps
                ' each row linked to its stored line for receiving.
                Dim row() As String = {iRow.ToString, d.itemuuid, item.name, d.itemqty, item.unituuid, item.unitName, d.serialuuid, item.serialctrl, d.serialno, d.remark, onhand, d.requestedqty, d.issuedtluuid}
                dgwStockIssueDtl.Rows.Add(row)

                iRow = iRow + 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clicking a row loads it back into the entry fields and switches Insert to Update, so the
    ''' next Insert click overwrites this row.
    ''' </summary>
    Private Sub dgwStockIssueDtl_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwStockIssueDtl.CellClick
        If dgwStockIssueDtl.Rows.Count > 0 And e.RowIndex >= 0 Then
            btnInsert.Text = "Update"
            Dim itemuuid As String = dgwStockIssueDtl.Item("itemuuid", dgwStockIssueDtl.CurrentRow.Index).Value.ToString
            Dim item As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemuuid, "", True)
            ' This must run before the row values below, because it resets the quantity and onhand
            ' that the row values then replace.
            populateItemDetailtextbox(item)
            txtQty.Text = dgwStockIssueDtl.Item("itemqty", dgwStockIssueDtl.CurrentRow.Index).Value.ToString
            lstSerialList.Tag = dgwStockIssueDtl.Item("serialuuid", dgwStockIssueDtl.CurrentRow.Index).Value.ToString
            Dim serialnoTemp As String = dgwStockIssueDtl.Item("serial", dgwStockIssueDtl.CurrentRow.Index).Value.ToString
            ' The comma-joined serial numbers are split back into list items. For example, "S1,
            ' S2" becomes "S1" and "S2" after trimming.
            Dim splitSerial() As String = serialnoTemp.Split(",")
            lstSerialList.Items.Clear()
            For Each serial In splitSerial
                lstSerialList.Items.Add(serial.Trim)
            Next
            txtSerialCtrl.Text = dgwStockIssueDtl.Item("serialctrl", dgwStockIssueDtl.CurrentRow.Index).Value.ToString
            txtRemark.Text = dgwStockIssueDtl.Item("remark", dgwStockIssueDtl.CurrentRow.Index).Value.ToString
            ' Onhand comes from the grid row, not from a fresh inventory read.
            txtOnhand.Text = dgwStockIssueDtl.Item("onhand", dgwStockIssueDtl.CurrentRow.Index).Value.ToString
            txtRequested.Text = dgwStockIssueDtl.Item("requested", dgwStockIssueDtl.CurrentRow.Index).Value.ToString
        End If
    End Sub

    ''' <summary>
    ''' This opens the serial picker for the selected item with the uuids already chosen. The
    ''' picker's returned uuids and comma-separated numbers replace the current ones.
    ''' </summary>
    Private Sub btnSearchSerial_Click(sender As System.Object, e As System.EventArgs) Handles btnSearchSerial.Click
        Dim serialuuidTemp As String = lstSerialList.Tag
        frmSerial3x.itemuuid = selected_item.itemuuid
        frmSerial3x.serialUUID = serialuuidTemp
        frmSerial3x.currentCellcol = 0
        frmSerial3x.currentCellrow = 0
        frmSerial3x.current_uuidCellcol = 0
        frmSerial3x.current_uuidCellrow = 0

        ' The picker is placed at the POS form's horizontal position and 200 pixels from the top.
        frmSerial3x.Location = New Point(getPOSfrm.Location.X, 200)
        frmSerial3x.ShowDialog()

        lstSerialList.Tag = frmSerial3x.serialUUID
        Dim serialNoTemp As String = frmSerial3x.serialNo
        Dim splitSerial() As String = serialNoTemp.Split(",")

        lstSerialList.Items.Clear()
        For Each serial In splitSerial
            lstSerialList.Items.Add(serial.Trim)
        Next
        ' For serial items the quantity equals the number of serials picked. For example, three
        ' numbers give "3".
        txtQty.Text = lstSerialList.Items.Count.ToString
    End Sub

    ''' <summary>
    ''' Each request line becomes a new grid row with no serials and no issue detail id. The issue
    ''' quantity starts equal to the requested quantity, and onhand is read live.
    ''' </summary>
    Private Sub populateStockRequestDtlToStockIssueDtl(srdtl() As ixlavel.stockRequestDtl)
        layoutStockIssueDtl()
        Dim iRow As Integer = 1
        For Each d As ixlavel.stockRequestDtl In srdtl
            Dim itemuuid As String = d.itemuuid
            Dim item As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemuuid, "", True)
            Dim onhand As String = inventory3x_cls.getOnHand(item.itemuuid)
            Dim requestedqty As String = d.itemqty
            Dim row() As String = {iRow.ToString, d.itemuuid, item.name, d.itemqty, item.unituuid, item.unitName, "", item.serialctrl, "", d.remark, onhand, requestedqty, ""}
            dgwStockIssueDtl.Rows.Add(row)

            iRow = iRow + 1
        Next
    End Sub

    Private Sub btnSearchStockRequest_Click(sender As System.Object, e As System.EventArgs) Handles btnSearchStockRequest.Click

    End Sub

    ''' <summary>
    ''' This returns every header problem as a bulleted block, or an empty string when none is
    ''' found. The serial check reports only once however many rows lack serials.
    ''' </summary>
    Private Function saveCompulsoryFieldCheck() As String
        Dim err As String = ""

        If cboIssuePerson.SelectedValue = "" Then
            err = err & "* Please select issue person" & vbCrLf
        End If
        If cboFromLocation.SelectedValue = "" Then
            err = err & "* Please select from location" & vbCrLf
        End If
        If cboToLocation.SelectedValue = "" Then
            err = err & "* Please select to location" & vbCrLf
        End If
        ' An empty grid is reported here, so populateStockIssueDtl is never reached with zero rows
        ' on this path.
        If dgwStockIssueDtl.Rows.Count = 0 Then
            err = err & "* No item selected" & vbCrLf
        End If

        For iRow As Integer = 0 To dgwStockIssueDtl.Rows.Count - 1
            ' This tests the visible serial numbers column, while populateStockIssueDtl tests the
            ' hidden serial uuid column.
            If dgwStockIssueDtl.Item("serialctrl", iRow).Value = "1" And dgwStockIssueDtl.Item("serial", iRow).Value = "" Then
                err = err & "* No serial selected for item with serial control" + vbCrLf
                Exit For
            End If
        Next

        Return err
    End Function

    Private Sub tsBtnPrint_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnPrint.Click
        ' Saving runs first so the report is produced from the stored issue in
        ' selected_stockIssue.
        btnSave.PerformClick()

        Dim printer_cls As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim rpt_str As String = ""
        ' The receive-note report text is built for the issue's uuid and handed to both the
        ' printer helper and the preview form before the preview opens.
        rpt_str = reportprinter_dll.prepareStockIssue(ixlavel.clsReportPrinter.rptType_selection.StockIssueReceiveNote, selected_stockIssue.issueuuid)

        printer_cls.g_dataToPrint = rpt_str
        frmReportPreview.g_dataToPrint = printer_cls.g_dataToPrint
        frmReportPreview.prtPreview.Document = printer_cls.printDoc
        printer_cls.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    Private Sub btnReceive_Click(sender As System.Object, e As System.EventArgs) Handles btnReceive.Click
        ' A single command and connection are reused for every update below, each time with its
        ' parameters cleared first.
        Dim sql_cmd As SqlCommand = getCmd()
        sql_cmd.Connection.Open()
        ' The receive number is fetched with True here, unlike the preview fetch in clearDtl.
        Dim receiveno As String = stock_cls.getNewStockReceiveNo(True)
        Dim sql_str As String = ""
        ' The issue is marked Received with its receive number, the date taken from the receive
        ' date picker, and the current admin ID as the receiver.
        sql_str = "UPDATE stockissue SET status = 'Received', receiveno = @receiveno, receivedate = @receivedate, receiveperson = @receiveperson, offline = '2' WHERE issueuuid = @issueuuid;"
        sql_cmd.CommandText = sql_str
        sql_cmd.Parameters.Clear()
        sql_cmd.Parameters.AddWithValue("@receiveno", If(receiveno, ""))
        sql_cmd.Parameters.AddWithValue("@receivedate", dtpReceiveDate.Value.ToString("yyyy-MM-dd HH:mm:ss"))
        sql_cmd.Parameters.AddWithValue("@receiveperson", If(WELSALIX3x.currentAdminID, ""))
        sql_cmd.Parameters.AddWithValue("@issueuuid", If(selected_stockIssue.issueuuid, ""))
        sql_cmd.ExecuteNonQuery()

        ' A linked stock request is marked Received together with the issue.
        If selected_stockIssue.requestuuid <> "" Then
            sql_str = "UPDATE stockrequest SET status = 'Received', offline = '2' WHERE requestuuid = @requestuuid;"
            sql_cmd.CommandText = sql_str
            sql_cmd.Parameters.Clear()
            sql_cmd.Parameters.AddWithValue("@requestuuid", selected_stockIssue.requestuuid)
            sql_cmd.ExecuteNonQuery()
        End If

        For iRow As Integer = 0 To dgwStockIssueDtl.Rows.Count - 1
            ' Rows with a quantity of zero or less are skipped and received into no stock.
            If Val(dgwStockIssueDtl.Item("itemqty", iRow).Value.ToString) > 0 Then
                Dim balanceUUID As String = ""
                Dim serialUUIDtemp As String = ""
                ' Stock is received at WELSALIX3x.locuuid, the location the user is logged in at,
                ' not the issue's to_locuuid. That is why receiving must be done at the target
                ' location. The hidden issuedtluuid ties each receipt to its saved issue detail
                ' row.
                inventory3x_cls.receiveItem(dgwStockIssueDtl.Item("itemuuid", iRow).Value.ToString, WELSALIX3x.locuuid, Val(dgwStockIssueDtl.Item("itemqty", iRow).Value.ToString), 0, "Stock Issue Receive " & receiveno, Nothing, Nothing, serialUUIDtemp, "", balanceUUID, "", Nothing, 0, "", "", "", "", Nothing, "", "", Nothing, "", "", Nothing, dgwStockIssueDtl.Item("issuedtluuid", iRow).Value.ToString)
                ' For serial-controlled rows, the stored serial uuids are split on "|~|". Each
                ' barcode is then activated and tied to the balance uuid that receiveItem returned
                ' ByRef.
                If dgwStockIssueDtl.Item("serialctrl", iRow).Value.ToString = "1" Then
                    Dim splitSerialUUID() As String = Split(dgwStockIssueDtl.Item("serialuuid", iRow).Value.ToString, "|~|")
                    For Each serialuuid In splitSerialUUID
                        sql_str = "UPDATE inventory_barcode SET status = 'active', balanceuuid = @balanceuuid, dateupdate = @dateupdate, offline = '2' WHERE serialuuid = @serialuuid;"
                        sql_cmd.CommandText = sql_str
                        sql_cmd.Parameters.Clear()
                        sql_cmd.Parameters.AddWithValue("@balanceuuid", If(balanceUUID, ""))
                        sql_cmd.Parameters.AddWithValue("@dateupdate", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                        sql_cmd.Parameters.AddWithValue("@serialuuid", If(serialuuid, ""))
                        sql_cmd.ExecuteNonQuery()
                    Next
                End If
            End If
        Next

        ' The connection is closed only after every update. The form then closes, so it must be
        ' reopened to show the Received state.
        clsTopMostMessageBox.Show("", "Stock issue successfully received", MessageBoxButtons.OK, MessageBoxIcon.Information)
        sql_cmd.Connection.Close()
        Me.Close()
    End Sub
End Class
