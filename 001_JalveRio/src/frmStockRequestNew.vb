' Windows form for creating or viewing a stock request, a header that moves items from one
' inventory location to another, plus a grid of item lines. The user finds an item through the
' item search, edits it in the detail text boxes, and pushes it into the grid with Insert or
' Update; Save reads the header controls and grid into stockRequest values and hands them to
' clsStock. After a successful save, or when the form opens with a requestuuid already set, the
' form reloads the request and its lines from the database, so the screen always shows the stored
' state. The form also opens the stock issue form for a pending request and prints the saved
' request.
Imports ixlavel
Imports ixlavel.WelsalixOnline
Public Class frmStockRequestNew
    ''' <summary>
    ''' Shared between callers and this form: a caller sets requestuuid before showing the form to
    ''' open an existing request, and Save, Stock Issue and Print all read it back.
    ''' </summary>
    Public selected_stockrequest As stockRequest
    Dim stock_cls As New clsStock(WELSALIX3x, db_conn)
    ''' <summary>
    ''' Item most recently chosen by search or grid click; Insert and Update copy its uuid, name and
    ''' unit into the grid, so it must be set before either runs.
    ''' </summary>
    Dim selected_item As clsInventory3x.item

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Dim empty_fields As String = saveCompulsoryFieldCheck()
        Dim stockrequestuuid As String

        ' saveCompulsoryFieldCheck returns one line per problem, so any non-empty result blocks
        ' the save and shows every problem at once.
        If empty_fields <> "" Then
            empty_fields = "The following error(s) were detected: " & vbNewLine & empty_fields
            clsTopMostMessageBox.Show("", empty_fields, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Header and lines are both rebuilt from the controls at save time; nothing edited on
        ' screen is written until this point.
        selected_stockrequest = populateStockRequest()
        Dim tmp_srDtl As stockRequestDtl() = populateStockRequestDtl()

        ' An empty returned uuid is treated as failure; on success the uuid is used to reload, so
        ' the screen shows the stored request number instead of "<<New>>".
        stockrequestuuid = stock_cls.saveStockRequest(selected_stockrequest, tmp_srDtl)

        If stockrequestuuid <> "" Then
            MsgBox("Stock request successfully issued")
            clear()
            clearDtl()
            selected_stockrequest = stock_cls.getStockRequest(stockrequestuuid)
            populateStockRequestToTextBox(selected_stockrequest)
            populateStockRequestDtlToDgw(stock_cls.getStockRequestDtl(stockrequestuuid))

        Else
            MsgBox("Stock request issue failed")
        End If
    End Sub

    Private Sub tsBtnClose_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnClose.Click
        Me.Close()
    End Sub

    Private Sub btnClear_Click(sender As System.Object, e As System.EventArgs) Handles btnClear.Click
        clearDtl()
    End Sub

    ''' <summary>
    ''' Resets the header to a new-request state; the real number is only known after saving, so the
    ''' label shows the next likely number while the box shows "&lt;&lt;New&gt;&gt;".
    ''' </summary>
    Private Sub clear()
        Dim sr_No As String
        Dim addTNCfromBranch As Boolean
        sr_No = stock_cls.getNewStockRequestNo(False)
        txtStockRequestNo.Text = "<<New>>"
        lblNextPossibleSRN.Text = "Next Possible No: " & sr_No
        cboRequestPerson.SelectedValue = WELSALIX3x.currentAdminUUID
        cboFromLocation.SelectedIndex = -1
        cboToLocation.SelectedIndex = -1
        dtpStockRequestDate.Value = Date.Now
        txtDesc.Text = ""
        ' Terms text comes from branch-level config when getBranchConfig is True and from global
        ' config otherwise, both under the "SRN_T&C" key.
        addTNCfromBranch = WELSALIX3x.getBranchConfig
        If addTNCfromBranch = True Then
            txtTnC.Text = WELSALIX3x.getConfigPara_branch("SRN_T&C")
        Else
            txtTnC.Text = WELSALIX3x.getConfigPara("SRN_T&C")
        End If

    End Sub

    ''' <summary>
    ''' Resetting the button text to "Insert" also takes the detail editor out of update mode, since
    ''' btnInsert_Click decides its mode from this text.
    ''' </summary>
    Private Sub clearDtl()
        btnInsert.Text = "Insert"
        txtItemCode.Text = ""
        txtQty.Text = ""
        txtUnit.Text = ""
        txtRemark.Text = ""
    End Sub

    Private Sub btnInsert_Click(sender As System.Object, e As System.EventArgs) Handles btnInsert.Click
        ' Nothing has been searched or clicked yet, so there is no item to add.
        If selected_item.itemuuid Is Nothing Then Exit Sub
        If btnInsert.Text = "Insert" And selected_item.itemuuid <> "" Then
            ' Values follow the column order built in layoutStockRequestDtl; "0" is a placeholder
            ' that reNumber replaces with the 1-based row number.
            Dim row As String() = New String() {"0", selected_item.itemuuid, selected_item.name, txtQty.Text, selected_item.unituuid, selected_item.unitName, txtRemark.Text}
            dgwStockRequestDtl.Rows.Add(row)
        Else
            ' Update mode, entered by a grid cell click: overwrites the cells of the current row
            ' in place rather than adding a row.
            dgwStockRequestDtl.Item("itemuuid", dgwStockRequestDtl.CurrentRow.Index).Value = selected_item.itemuuid
            dgwStockRequestDtl.Item("itemcode", dgwStockRequestDtl.CurrentRow.Index).Value = selected_item.name
            dgwStockRequestDtl.Item("itemqty", dgwStockRequestDtl.CurrentRow.Index).Value = txtQty.Text
            dgwStockRequestDtl.Item("qtyunituuid", dgwStockRequestDtl.CurrentRow.Index).Value = selected_item.unituuid
            dgwStockRequestDtl.Item("unitname", dgwStockRequestDtl.CurrentRow.Index).Value = selected_item.unitName
            dgwStockRequestDtl.Item("remark", dgwStockRequestDtl.CurrentRow.Index).Value = txtRemark.Text
        End If
        clearDtl()
        reNumber()
    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        Dim ans As MsgBoxResult = MsgBox("Are you sure you want to delete the row?", MsgBoxStyle.OkCancel)
        If ans = MsgBoxResult.Ok Then
            Try
                ' Any exception here, such as having no current row, is swallowed, and the
                ' numbering and detail boxes are still reset below.
                If dgwStockRequestDtl.CurrentRow.Index >= 0 Then
                    dgwStockRequestDtl.Rows.RemoveAt(dgwStockRequestDtl.CurrentRow.Index)
                End If
            Catch ex As Exception
            End Try
            ' Numbers are rebuilt after removal so the "No" column stays 1..n with no gaps.
            reNumber()
            clearDtl()
        Else
            Exit Sub
        End If
    End Sub


    Private Sub frmStockRequestNew_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim clsinvoice As New clsInvoice
        Dim allow_edit_staff As String

        'initialization
        clsinvoice.populateEmployeeToCbo(cboRequestPerson)
        ' Combo is filled first so that selecting the logged-in admin by value can match an item.
        cboRequestPerson.SelectedValue = WELSALIX3x.currentAdminUUID

        allow_edit_staff = WELSALIX3x.getConfigPara("SI_REQ_READONLY")
        ' Config "N" or an empty value keeps the request person editable; any other value, for
        ' example "Y", locks it to the logged-in admin.
        If allow_edit_staff = "N" Or allow_edit_staff = "" Then
            cboRequestPerson.Enabled = True
        Else
            cboRequestPerson.Enabled = False
        End If

        'end of initialization
        stock_cls.loadInvLocGroupPermFrom(WELSALIX3x.currentGroupPermissionuuid, cboFromLocation, "")
        stock_cls.loadInvLocGroupPermTo(WELSALIX3x.currentGroupPermissionuuid, cboToLocation)
        ' A requestuuid that was never set compares equal to "" in Visual Basic, so a form opened
        ' without a request takes the new-request branch.
        If selected_stockrequest.requestuuid = "" Then
            clear()
            clearDtl()
            layoutStockRequestDtl()

        Else
            lblNextPossibleSRN.Text = ""
            clear()
            clearDtl()

            ' Reloads from the database by uuid rather than trusting the fields the caller filled
            ' in; populateStockRequestDtlToDgw rebuilds the grid columns itself.
            selected_stockrequest = stock_cls.getStockRequest(selected_stockrequest.requestuuid)
            populateStockRequestToTextBox(selected_stockrequest)
            populateStockRequestDtlToDgw(stock_cls.getStockRequestDtl(selected_stockrequest.requestuuid))
        End If
    End Sub

    ''' <summary>
    ''' Drops all rows and columns and rebuilds the seven columns; the uuid columns are hidden but
    ''' are the ones read back when saving.
    ''' </summary>
    Private Sub layoutStockRequestDtl()
        dgwStockRequestDtl.Rows.Clear()        'clear current data from Datagridview
        dgwStockRequestDtl.Columns.Clear()     'clear current columns form Datagridview

        'DGW column add
        dgwStockRequestDtl.Columns.Add("no", "No")
        dgwStockRequestDtl.Columns.Item("no").Width = 50
        dgwStockRequestDtl.Columns.Item("no").Visible = True
        dgwStockRequestDtl.Columns.Add("itemuuid", "itemuuid")
        dgwStockRequestDtl.Columns.Item("itemuuid").Visible = False
        dgwStockRequestDtl.Columns.Add("itemcode", "item")
        dgwStockRequestDtl.Columns.Item("itemcode").Width = 100
        dgwStockRequestDtl.Columns.Item("itemcode").Visible = True
        dgwStockRequestDtl.Columns.Add("itemqty", "Qty")
        dgwStockRequestDtl.Columns.Item("itemqty").Width = 50
        dgwStockRequestDtl.Columns.Item("itemqty").Visible = True
        dgwStockRequestDtl.Columns.Add("qtyunituuid", "Unit")
        dgwStockRequestDtl.Columns.Item("qtyunituuid").Visible = False
        dgwStockRequestDtl.Columns.Add("unitname", "Unit")
        dgwStockRequestDtl.Columns.Item("unitname").Width = 80
        dgwStockRequestDtl.Columns.Item("unitname").Visible = True
        dgwStockRequestDtl.Columns.Add("remark", "Remark")
        dgwStockRequestDtl.Columns.Item("remark").Width = 200
        dgwStockRequestDtl.Columns.Item("remark").Visible = True

    End Sub

    Private Function populateStockRequest() As stockRequest
        Dim tmp_sr As stockRequest
        Dim clsEmployee As New clsEmployee3x
        ' Only an already-saved request carries its uuid forward; a "<<New>>" request leaves
        ' requestuuid at its default.
        If txtStockRequestNo.Text <> "<<New>>" Then
            tmp_sr.requestuuid = selected_stockrequest.requestuuid
        End If
        tmp_sr.requestno = txtStockRequestNo.Text
        tmp_sr.requestdate = dtpStockRequestDate.Value
        ' Combo holds admin uuids, while the stored request person is an admin id, so the value is
        ' converted here and converted back in populateStockRequestToTextBox.
        tmp_sr.requestperson = clsEmployee.getAdminID(CStr(cboRequestPerson.SelectedValue))
        tmp_sr.fr_locuuid = CStr(cboFromLocation.SelectedValue)
        tmp_sr.to_locuuid = CStr(cboToLocation.SelectedValue)
        tmp_sr.description = txtDesc.Text
        ' Every save writes the status as "Pending", including re-saves of an existing request.
        tmp_sr.status = "Pending"
        tmp_sr.termcon = qualifySQL(txtTnC.Text)

        Return tmp_sr

    End Function

    Private Function populateStockRequestDtl() As stockRequestDtl()
        ' With zero rows the array is declared with upper bound -1, giving an empty array, so the
        ' loop guard below is only a shortcut.
        Dim dtlno As Integer = dgwStockRequestDtl.Rows.Count
        Dim tmp_stockrequestDtl(dtlno - 1) As stockRequestDtl

        If dtlno > 0 Then
            For i = 0 To dtlno - 1
                tmp_stockrequestDtl(i).itemuuid = dgwStockRequestDtl.Item("itemuuid", i).Value.ToString
                ' Quantity is stored as grid text and parsed here, so each qty cell must hold text
                ' CDbl can convert.
                tmp_stockrequestDtl(i).itemqty = CDbl(dgwStockRequestDtl.Item("itemqty", i).Value.ToString)
                tmp_stockrequestDtl(i).qtyunituuid = dgwStockRequestDtl.Item("qtyunituuid", i).Value.ToString
                tmp_stockrequestDtl(i).remark = dgwStockRequestDtl.Item("remark", i).Value.ToString
                ' Every line takes the header's from and to locations, so lines cannot differ in
                ' location from their request.
                tmp_stockrequestDtl(i).fr_locuuid = CStr(cboFromLocation.SelectedValue)
                tmp_stockrequestDtl(i).to_locuuid = CStr(cboToLocation.SelectedValue)
            Next
        End If

        Return tmp_stockrequestDtl
    End Function

    'renumbering the no in the datagridview
    Private Sub reNumber()
        For i = 0 To dgwStockRequestDtl.Rows.Count - 1
            ' Column names are matched case-insensitively, so "No" finds the column added as "no".
            dgwStockRequestDtl.Item("No", i).Value = (i + 1).ToString
        Next
    End Sub

    Private Sub btnSearchItemCode_Click(sender As System.Object, e As System.EventArgs) Handles btnSearchItemCode.Click

        Dim item_count As Integer            'check itemcode -> itemuuid -> valid if qty=1 
        Dim itemcode As String
        Dim itemuuid As String, pricebreakuuid As String
        Dim item As clsInventory3x.item

        If txtItemCode.Text <> "" Then
            ' Count of items matching the typed code decides whether the item list dialog is shown
            ' pre-filtered or unfiltered.
            item_count = inventory3x_cls.getItemCount(txtItemCode.Text)

            If item_count >= 1 Then
                frmItemList3x.search_itemcode = txtItemCode.Text

                frmItemList3x.ShowDialog()

                ' The dialog's public fields carry the pick back; an empty uuid means the user
                ' closed it without choosing.
                itemuuid = frmItemList3x.selectedItemuuid
                itemcode = frmItemList3x.selectedItemcode
                pricebreakuuid = frmItemList3x.selectedItemPriceuuid
                If itemuuid <> "" Then ' selected in form, click on the tree
                    ' Full item record, including unit and the serial-control flags, is loaded
                    ' with the chosen price break.
                    item = inventory3x_cls.getItemViaUUID(itemuuid, pricebreakuuid, True)
                    ' Items flagged for online serial control are refused here and the detail
                    ' boxes are left unchanged.
                    If item.serialctrlOnline = "1" Or item.serialctrl = "1" And WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online) Then
                        clsTopMostMessageBox.Show("", "Item serial control is online, please request at online", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                    populateItemDetailtextbox(item)
                End If

            ElseIf item_count = 1 Then
                Dim barcode_item As clsInventory3x.item
                itemuuid = inventory3x_cls.getItemUUIDviaItemCode(txtItemCode.Text)
                pricebreakuuid = inventory3x_cls.getSelllingPriceUUID(itemuuid)
                barcode_item = inventory3x_cls.getItemViaUUID(itemuuid, pricebreakuuid, True)
                If barcode_item.serialctrlOnline = "1" Or barcode_item.serialctrl = "1" And WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online) Then
                    clsTopMostMessageBox.Show("", "Item serial control is online, please request at online", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                populateItemDetailtextbox(barcode_item)

            End If

        Else
            frmItemList3x.ShowDialog()

            itemuuid = frmItemList3x.selectedItemuuid
            itemcode = frmItemList3x.selectedItemcode
            pricebreakuuid = frmItemList3x.selectedItemPriceuuid
            If itemuuid <> "" Then ' selected in form, click on the tree
                item = inventory3x_cls.getItemViaUUID(itemuuid, pricebreakuuid, True)
                If item.serialctrlOnline = "1" Or item.serialctrl = "1" And WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online) Then
                    clsTopMostMessageBox.Show("", "Item serial control is online, please request at online", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                populateItemDetailtextbox(item)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Remembers the item for Insert/Update and fills the detail boxes, defaulting quantity to 1.
    ''' </summary>
    Private Sub populateItemDetailtextbox(ByVal item As clsInventory3x.item)

        'populate itemcode, unituuid and description to the respective textbox
        selected_item = item
        txtItemCode.Text = item.name & " - " & item.desc
        txtQty.Text = "1"
        txtUnit.Text = item.unitName

    End Sub

    ''' <summary>
    ''' Starts a fresh request in the same form: new-number header, empty detail boxes and an empty
    ''' grid.
    ''' </summary>
    Private Sub NewVendorBillToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NewVendorBillToolStripMenuItem.Click
        clear()
        clearDtl()
        layoutStockRequestDtl()

    End Sub

    Private Sub populateStockRequestToTextBox(ByVal sr As stockRequest)

        Dim clsEmployee As New clsEmployee3x

        txtStockRequestNo.Text = sr.requestno
        lblNextPossibleSRN.Text = ""
        cboRequestPerson.SelectedValue = clsEmployee.getAdminUUID(sr.requestperson)
        cboFromLocation.SelectedValue = sr.fr_locuuid
        cboToLocation.SelectedValue = sr.to_locuuid
        dtpStockRequestDate.Value = sr.requestdate
        txtDesc.Text = sr.description
        txtTnC.Text = sr.termcon

    End Sub

    ''' <summary>
    ''' Rebuilds the grid layout and adds one row per stored line, numbering from 1; item name and
    ''' unit columns come from a fresh item lookup by uuid with no price break.
    ''' </summary>
    Private Sub populateStockRequestDtlToDgw(ByVal srdtl() As stockRequestDtl)
        Dim no As Integer
        Dim row() As String
        Dim itemuuid As String
        Dim item As clsInventory3x.item

        layoutStockRequestDtl()
        no = 1

        ' For example, three stored lines give rows numbered 1, 2 and 3.
        For Each srd As stockRequestDtl In srdtl
            itemuuid = srd.itemuuid
            item = inventory3x_cls.getItemViaUUID(itemuuid, "", True)

            row = New String() {no.ToString, srd.itemuuid, item.name, CStr(srd.itemqty), item.unituuid, item.unitName, srd.remark}
            dgwStockRequestDtl.Rows.Add(row)
            no = no + 1
        Next

    End Sub

    Private Sub dgwStockRequestDtl_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwStockRequestDtl.CellClick
        ' Check which cell was clicked  
        If dgwStockRequestDtl.Rows.Count > 0 And e.RowIndex >= 0 Then
            Dim selected_itemuuid As String
            Dim sr_dtl As clsInventory3x.item

            ' Switches btnInsert into update mode, so the next Insert/Update click overwrites this
            ' row until clearDtl resets it.
            btnInsert.Text = "Update"
            selected_itemuuid = dgwStockRequestDtl.Item("itemuuid", dgwStockRequestDtl.CurrentRow.Index).Value.ToString
            sr_dtl = inventory3x_cls.getItemViaUUID(selected_itemuuid, "", True)

            ' populateItemDetailtextbox sets quantity to 1, so the row's own quantity and remark
            ' must be copied in afterwards, as the next lines do.
            populateItemDetailtextbox(sr_dtl)
            txtQty.Text = dgwStockRequestDtl.Item("itemqty", dgwStockRequestDtl.CurrentRow.Index).Value.ToString
            txtRemark.Text = dgwStockRequestDtl.Item("remark", dgwStockRequestDtl.CurrentRow.Index).Value.ToString

        End If
    End Sub

    Private Sub btnStockIssue_Click(sender As System.Object, e As System.EventArgs) Handles btnStockIssue.Click
        ' Issuing requires a saved request; a request whose status is not "Pending" does nothing
        ' and shows no message.
        Dim stockrequestuuid As String = selected_stockrequest.requestuuid

        If stockrequestuuid <> "" Then
            If selected_stockrequest.status = "Pending" Then
                Dim fr_locuuid As String
                ' Source location is read from the stored request instead of the from-location
                ' combo, so unsaved edits on screen cannot change who may issue.
                Dim fr_locCmd As SqlClient.SqlCommand = getCmd()
                Dim fr_locSQL As String
                fr_locCmd.Connection.Open()
                fr_locSQL = "select fr_locuuid from stockrequest where requestuuid = @requestuuid;"
                fr_locCmd.CommandText = fr_locSQL
                fr_locCmd.Parameters.Clear()
                fr_locCmd.Parameters.AddWithValue("@requestuuid", stockrequestuuid)
                fr_locuuid = ""

                Try
                    ' If the query throws, the exception is swallowed, fr_locuuid stays "", and
                    ' the location check below decides the outcome.
                    fr_locuuid = CStr(fr_locCmd.ExecuteScalar())
                Catch ex As Exception

                End Try
                fr_locCmd.Connection.Close()
                ' Only a session whose current location equals the request's source location may
                ' open the issue form.
                If WELSALIX3x.locuuid <> fr_locuuid Then
                    clsTopMostMessageBox.Show("", "Only location " & cboFromLocation.Text & " may issue this stock receive", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If


                ' The stock issue form learns the request through this shared field, so it must be
                ' set before ShowDialog.
                frmStockIssueNew.selected_stockRequestuuid = selected_stockrequest.requestuuid
                frmStockIssueNew.ShowDialog()

            End If

        Else
            clsTopMostMessageBox.Show("", "Please save or select an existing stock request", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub


    ''' <summary>
    ''' Builds a bullet list of missing inputs, one line each; an unselected combo counts as
    ''' missing, and an empty grid counts as no items.
    ''' </summary>
    Private Function saveCompulsoryFieldCheck() As String
        Dim empty_fields As String = ""

        'request person not selected
        If cboRequestPerson.SelectedValue = "" Then
            empty_fields = empty_fields & "* Please select request person" & vbNewLine
        End If

        'from location not selected
        If cboFromLocation.SelectedValue = "" Then
            empty_fields = empty_fields & "* Please select from location" & vbNewLine
        End If

        'to location not selected
        If cboToLocation.SelectedValue = "" Then
            empty_fields = empty_fields & "* Please select to location" & vbNewLine
        End If


        'no item selected
        If dgwStockRequestDtl.Rows.Count = 0 Then
            empty_fields = empty_fields & "* No item selected" & vbNewLine
        End If

        Return empty_fields

    End Function

    Private Sub tsBtnPrint_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnPrint.Click
        Dim bmoclsReportPrinter As clsReportPrinter3x
        Dim data_to_print As String = ""

        'print preview
        btnSave.PerformClick()

        ' After a successful save selected_stockrequest holds the reloaded request; if no request
        ' uuid is known, nothing is printed.
        If selected_stockrequest.requestuuid <> "" Then

            bmoclsReportPrinter = New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)

            data_to_print = ""
            ' Report data is prepared from the stored request by uuid, not from the on-screen
            ' controls.
            data_to_print = reportprinter_dll.prepareStockRequest(ixlavel.clsReportPrinter.rptType_selection.Stock_Request, selected_stockrequest.requestuuid)

            bmoclsReportPrinter.g_dataToPrint = data_to_print

            ' Preview form is given both the prepared data and the printer's document before it is
            ' shown modally.
            frmReportPreview.g_dataToPrint = bmoclsReportPrinter.g_dataToPrint
            frmReportPreview.prtPreview.Document = bmoclsReportPrinter.printDoc
            bmoclsReportPrinter.print_preview()

            frmReportPreview.ShowDialog()

        End If
    End Sub
End Class
