' Adjusts the stock of one item: a positive quantity receives stock and a negative one deducts it.
' The caller sets itemuuid and item_unituuid before showing the form. Loading binds an item
' lookup, and picking another item there resets the serial grid, on-hand figure, quantity and
' vendor list. For serial-controlled items, each serial added lowers the quantity by one, and the
' adjust button requires the serial count to match. Stock work goes through inventory3x_cls, and
' items with a batch method are handed to frmBatchAdjust as a dialog.
Imports System.Data.SqlServerCe


Public Class frmAdjustment3x
    Public itemuuid As String
    Public item_unituuid As String

    Dim inv_frm_cls As New clsInvForm

    ''' <summary>
    ''' Both flags let the quantity box select its whole text once when it gains focus and once on
    ''' the first click, then leave the caret alone until focus is lost.
    ''' </summary>
    Dim currentFocus As Boolean = False
    Dim currentClickFocus As Boolean = False

    Private Sub btnAdjustment_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdjustment.Click
        ' A serial-controlled item cannot be adjusted until at least one serial row exists.
        If inventory3x_cls.isSerialControl(itemuuid) And dgwItemSerial.RowCount = 0 Then
            MsgBox("Please insert serial.")
            Exit Sub
        End If

        Dim costamt As String
        Dim newTransactID As Integer

        Dim varRunNO() As String
        Dim iStr, iCounter As Integer
        Dim itemDescAdjust As String
        Dim tmpTransuuid As String


        Dim uuid As String = ""
        ' When no vendor is selected, SelectedValue is Nothing, so ToString throws and uuid falls
        ' back to "".
        Try
            uuid = cboVendor.SelectedValue.ToString
        Catch ex As Exception
            uuid = ""
        End Try

        frmBatchAdjust.vendor_uuid = cboVendor.SelectedValue


        iStr = dgwItemSerial.Rows.Count
        ' Each serial subtracts one from the quantity, so 3 serial rows must pair with -3. A grid
        ' with no rows skips this check.
        If -1 * iStr <> NuAdj.Value And iStr > 0 Then
            MsgBox("Serial number and adjustment quantity not match")
            Exit Sub
        End If

        itemDescAdjust = txtDesc.Text

        Dim tmp_costtype As String
        tmp_costtype = inventory3x_cls.getCostType(itemuuid, WELSALIX3x.locuuid)
        costamt = "0.00"

        ' The cost is the unit cost times the signed quantity. For example, an average cost of 2.5
        ' and a quantity of -4 give -10, so deductions carry a negative cost.
        If tmp_costtype = "Average Cost" Then
            costamt = String.Format(CStr(inventory3x_cls.getAverageCost(itemuuid, WELSALIX3x.locuuid) * NuAdj.Value), "0.00")
        Else
            costamt = String.Format(CStr(inventory3x_cls.getItemFixCost(itemuuid) * NuAdj.Value), "0.00")
        End If

        ' A positive quantity is received here and the method returns, never reaching the
        ' deduction code below.
        If NuAdj.Value > 0 Then
            Dim batchmethod As String
            batchmethod = inventory3x_cls.getItemBatchFifo(itemuuid)

            ' A batch method other than "Ignore" or empty means frmBatchAdjust records the
            ' receipt; otherwise receiveItem does it directly.
            If batchmethod <> "Ignore" And batchmethod <> "" Then

                frmBatchAdjust.itemQty = NuAdj.Value
                frmBatchAdjust.itemuuid = itemuuid
                frmBatchAdjust.ShowDialog()
            Else
                inventory3x_cls.receiveItem(itemuuid, WELSALIX3x.locuuid, NuAdj.Value.ToString, Val(costamt), itemDescAdjust, Nothing, Nothing, _
                                             "", "", "", uuid)

            End If

            txtOnHand.Text = Math.Round(inventory3x_cls.getOnHand(itemuuid), 4).ToString
            MsgBox("Adjustment successful")
            Exit Sub
        End If

        ' This reads the displayed on-hand figure, which is refreshed on load, on an item change
        ' and after each adjustment.
        If Val(txtOnHand.Text) <= 0 Then
            MsgBox("No on hand balance for adjustment")
            Exit Sub
        End If

        ' ReDim gives iStr+1 slots, and only the first iStr are filled. They hold the hidden
        ' column 1 values, which are the serial uuids, not the typed serial text.
        ReDim varRunNO(iStr)

        For iCounter = 0 To iStr - 1
            varRunNO(iCounter) = dgwItemSerial.Item(1, iCounter).Value
        Next

        ' The default description applies only to deductions; the positive path passes the text as
        ' typed.
        If itemDescAdjust = "" Then
            itemDescAdjust = "ADJUSTMENT"
        End If

        tmpTransuuid = ""

        ' The negative cost is negated back, so -10 is passed as 10. A zero quantity also reaches
        ' this call.
        newTransactID = inventory3x_cls.deductItemQty(itemuuid, item_unituuid, NuAdj.Value, varRunNO, _
                                             itemDescAdjust, tmpTransuuid, Val(costamt) * -1, , , uuid)

        ' -1 means too little stock. On -2 with a non-zero quantity, receiveItem is called with
        ' the negative quantity string instead.
        If newTransactID = -1 Then
            MsgBox("Quantity on hand is not enough for adjustment")
            Exit Sub
        ElseIf newTransactID = -2 And NuAdj.Value <> 0 Then

            inventory3x_cls.receiveItem(itemuuid, WELSALIX3x.locuuid, NuAdj.Value.ToString, Val(costamt), itemDescAdjust, Nothing, Nothing, _
                                             "", "", "", uuid)

        Else
            Dim batchmethod As String
            batchmethod = inventory3x_cls.getItemBatchFifo(itemuuid)

            ' Any other result goes through the same batch-or-receive choice as the positive path,
            ' and the batch form also gets tmpTransuuid.
            If batchmethod <> "Ignore" And batchmethod <> "" Then

                frmBatchAdjust.itemQty = NuAdj.Value
                frmBatchAdjust.itemuuid = itemuuid
                frmBatchAdjust.transactionuuid = tmpTransuuid
                frmBatchAdjust.ShowDialog()
            Else
                inventory3x_cls.receiveItem(itemuuid, WELSALIX3x.locuuid, NuAdj.Value.ToString, Val(costamt), itemDescAdjust, Nothing, Nothing, _
                                             "", "", "", uuid)
            End If

            txtOnHand.Text = Math.Round(inventory3x_cls.getOnHand(itemuuid), 4).ToString
            MsgBox("Adjustment successful")
        End If


    End Sub

    Private Sub frmAdjustment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' The serial column is visible and the uuid column is hidden; btnAdjustment reads the
        ' uuids from column 1.
        dgwItemSerial.Columns.Clear()
        dgwItemSerial.Rows.Clear()
        dgwItemSerial.Columns.Add("Serial", "Serial")
        dgwItemSerial.Columns.Add("Serialuuid", "Serialuuid")
        dgwItemSerial.Columns(1).Visible = False

        Dim rptDB_cls As New clsReportDB
        Dim tmp_sql As String
        tmp_sql = rptDB_cls.getDataTableSQL("Item Price List", "", "")
        Dim tmp_ds As New genDS(DB)

        ' The item list is loaded into the shared sysDS and sorted by item code for the lookup.
        tmp_ds.loadTableSQL(sysDS, genDS.databaseType.welsalix, tmp_sql, "Item Price List", True)
        sysDS.Tables("Item Price List").DefaultView.Sort = "itemcode ASC"

        Dim col As DevExpress.XtraGrid.Columns.GridColumn

        ' The lookup shows itemcode but holds itemuuid, filters by prefix as the user types, and
        ' accepts typed text as a new value.
        With glueItemName_suggest
            .Properties.DataSource = Nothing
            .Properties.DataSource = sysDS.Tables("Item Price List")
            .Properties.DisplayMember = "itemcode"
            .Properties.ValueMember = "itemuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.StartsWith
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True


        End With

        gvItemName_suggest.RefreshData()

        gvItemName_suggest.OptionsView.ShowAutoFilterRow = True
        gvItemName_suggest.OptionsView.RowAutoHeight = True

        ' Every column is hidden first, then only itemcode and price are shown, with captions.
        For Each col In gvItemName_suggest.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False

            Select Case col.FieldName
                Case "itemcode"
                    col.Visible = True
                    col.Caption = "Item"
                Case "price"
                    col.Visible = True
                    col.Caption = "Price"
            End Select
        Next

        ' The lookup is set to the caller's item, then the on-hand figure, quantity and vendor
        ' list are filled for it.
        glueItemName_suggest.EditValue = itemuuid
        txtOnHand.Text = Math.Round(inventory3x_cls.getOnHand(itemuuid), 4).ToString
        txtSerial.Text = ""
        NuAdj.Value = 0
        inv_frm_cls.populateVendor(cboVendor, itemuuid)
    End Sub

    Private Sub btnAddSerial_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddSerial.Click
        ' Empty text is ignored. The serial is looked up by number for this item, and an empty
        ' uuid means it is unknown.
        If txtSerial.Text <> "" Then
            If inventory3x_cls.isSerialControl(itemuuid) Then
                Dim tmpUUID As String
                tmpUUID = inventory3x_cls.getSerialUUID_via_Serialno(txtSerial.Text, itemuuid)
                If tmpUUID <> "" Then
                    Dim listSerial(1) As String
                    listSerial(0) = txtSerial.Text
                    listSerial(1) = tmpUUID

                    dgwItemSerial.Rows.Add(listSerial)
                    ' Each accepted serial lowers the quantity by one, which keeps the match check
                    ' in btnAdjustment true.
                    NuAdj.Value = NuAdj.Value - 1
                Else
                    MsgBox("Serial invalid")
                End If
            Else
                MsgBox("Item is not serial controlled")
            End If
        End If
    End Sub

    Private Sub txtSerial_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtSerial.KeyPress
        ' Pressing Enter in the serial box acts like the add button.
        If e.KeyChar = ChrW(Keys.Enter) Then
            btnAddSerial_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The first click after focus selects the text again, since the click can move the caret after
    ''' GotFocus selected it.
    ''' </summary>
    Private Sub NuAdj_Click(sender As Object, e As EventArgs) Handles NuAdj.Click
        If currentClickFocus = False Then
            ' The selection length comes from the three-decimal form; for example, 5 becomes
            ' "5.000", which is 6 characters.
            Dim str As String = NuAdj.Value.ToString("0.000")
            NuAdj.Select(0, str.Length)
            currentFocus = True
            currentClickFocus = True
        End If

    End Sub

    Private Sub NuAdj_GotFocus(sender As Object, e As EventArgs) Handles NuAdj.GotFocus
        If currentFocus = False Then
            Dim str As String = NuAdj.Value.ToString("0.000")
            NuAdj.Select(0, str.Length)
            currentFocus = True
        End If

    End Sub

    Private Sub NuAdj_LostFocus(sender As Object, e As EventArgs) Handles NuAdj.LostFocus
        ' Clearing both flags lets the next focus and first click select the whole value again.
        currentFocus = False
        currentClickFocus = False
    End Sub

    Private Sub glueItemName_suggest_EditValueChanged(sender As Object, e As EventArgs) Handles glueItemName_suggest.EditValueChanged
        ' A newly chosen item discards earlier serials and reloads its own on-hand figure,
        ' quantity and vendors.
        dgwItemSerial.Columns.Clear()
        dgwItemSerial.Rows.Clear()
        dgwItemSerial.Columns.Add("Serial", "Serial")
        dgwItemSerial.Columns.Add("Serialuuid", "Serialuuid")
        dgwItemSerial.Columns(1).Visible = False

        itemuuid = glueItemName_suggest.EditValue
        txtOnHand.Text = Math.Round(inventory3x_cls.getOnHand(itemuuid), 4).ToString
        txtSerial.Text = ""
        NuAdj.Value = 0
        inv_frm_cls.populateVendor(cboVendor, itemuuid)
    End Sub
End Class
