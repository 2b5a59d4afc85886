' Handles the detail grid of a purchase-order form: adding items picked from an item-list dialog,
' deleting rows, pre-filling receive quantities and expiry dates, and keeping the status-bar total
' current. Each change to the grid's rows ends by calling calcuTtl, which sums every row's price
' times quantity plus its stored tax value. calcuTax computes one row's tax from its tax type.
' While a picked item is added, the grid's event handlers are detached and then attached again.
' Choosing a vendor fills the attention and terms fields, and that vendor also limits which items
' the picker shows.
Imports System.Data.SqlServerCe
Imports ixlavel.WelsalixOnline
Partial Public Class frmPONew
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------分割线20170515-----------------------------------------------------------------------------
    Private Function calcuTax(i As Integer) As Double
        ' Works on the grid's display text for row i. With price 10 and quantity 3 (subtotal 30)
        ' and a tax amount of 6: "Percentage" gives 1.8; "Inclusive Percentage" takes the tax out
        ' of the subtotal, 30 - 30/1.06 ≈ 1.70; "Amount" and "Inclusive Amount" give 3 × 6 = 18.
        ' Any other tax type returns 0.
        Dim subtotal As Double
        Dim itemprice As Double
        Dim itemqty As Double
        itemprice = Val(gvPODtl.GetRowCellDisplayText(i, gvPODtl.Columns("itemprice")))
        itemqty = Val(gvPODtl.GetRowCellDisplayText(i, gvPODtl.Columns("itemqty")))
        subtotal = itemprice * itemqty
        Dim tx_amt As Double = Val(gvPODtl.GetRowCellDisplayText(i, gvPODtl.Columns("tax_amount")))
        Dim tx_type As String = gvPODtl.GetRowCellDisplayText(i, gvPODtl.Columns("tax_type"))
        Dim total_Tax As Double = 0
        If tx_type = "Percentage" Then
            total_Tax = subtotal * tx_amt / 100
        ElseIf tx_type = "Inclusive Percentage" Then
            total_Tax = subtotal - subtotal / (1 + tx_amt / 100)
        ElseIf tx_type = "Amount" Or tx_type = "Inclusive Amount" Then
            total_Tax = itemqty * tx_amt
        End If
        Return total_Tax
    End Function

    Private Function calcuTtl()
        ' Declared without a return type, so it returns Object, and callers pass it through Val. A
        ' row whose tax type contains "Incl" adds only price times quantity, because its tax is
        ' already in the price. A row with price 10, quantity 3 and tax_value 1.8 adds 31.8. A row
        ' that throws while it is read adds nothing, and the loop moves on.
        Dim ttl_amt As Double = 0
        For r As Integer = 0 To gvPODtl.RowCount - 1
            Try
                Dim total_Tax As Double = 0
                If Not gvPODtl.GetRowCellValue(r, "tax_type").ToString.Contains("Incl") Then
                    total_Tax = Val(gvPODtl.GetRowCellDisplayText(r, "tax_value"))
                End If
                Dim itemprice As Double = Val(gvPODtl.GetRowCellValue(r, "itemprice"))
                Dim itemqty As Double = Val(gvPODtl.GetRowCellValue(r, "itemqty"))
                Dim subTtl As Double = itemprice * itemqty
                ttl_amt = ttl_amt + total_Tax + subTtl
            Catch ex As Exception

            End Try
        Next
        Return ttl_amt
    End Function

    Private Sub btnItemList_Click(sender As Object, e As EventArgs) Handles btnItemList.Click

        ' Detaching these handlers keeps them from running on the new row while it is built and
        ' refreshed. Both branches below reach the AddHandler calls at the end.
        RemoveHandler gvPODtl.CustomDrawCell, AddressOf gvPODtl_CustomDrawCell
        RemoveHandler gvPODtl.CellValueChanged, AddressOf gvPODtl_CellValueChanged
        RemoveHandler gvPODtl.CustomDrawRowIndicator, AddressOf gvPODtl_CustomDrawRowIndicator
        RemoveHandler gvPODtl.CustomRowCellEdit, AddressOf gvPODtl_CustomRowCellEdit
        RemoveHandler gvPODtl.RowUpdated, AddressOf gvPODtl_RowUpdated


        If leVendorCode.EditValue = "" Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Please select a vendor", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' Unless the admin setting turns filtering off, the picker lists only items linked to
            ' this vendor and not marked offline 3. Single quotes in the vendor key are doubled
            ' before it is placed in the SQL text.
            If WELSALIXAdmin3x.varDontFilterItemByVendor = False Then
                frmItemList3x.search_additionalJoin = " left join vendor_item vi on vi.itemuuid = i.itemuuid "
                frmItemList3x.search_additionalWhere = " and vi.vendoruuid = '" & Replace(leVendorCode.EditValue & "", "'", "''") & "' and (vi.offline is null or vi.offline <> 3) "
            End If
            frmItemList3x.ShowDialog()
            ' The filter is cleared right after the dialog closes, so the picker's next use from
            ' elsewhere starts unfiltered.
            frmItemList3x.search_additionalJoin = ""
            frmItemList3x.search_additionalWhere = ""
            Dim selectedItemuuid As String = frmItemList3x.selectedItemuuid
            Dim selectedItemcode As String = frmItemList3x.selectedItemcode
            Dim selectedItemPriceuuid As String = frmItemList3x.selectedItemPriceuuid
            ' An empty uuid means the dialog closed without a pick, so no row is added.
            If selectedItemuuid <> "" Then
                Dim itemObj As clsInventory3x.item = inventory3x_cls.getItemViaUUID(selectedItemuuid, selectedItemPriceuuid, True)
                Dim row As DataRow = TryCast(gcPODtl.DataSource, DataTable).NewRow()
                row("itemcode") = itemObj.name
                row("itemuuid") = itemObj.itemuuid
                row("itemdesc") = itemObj.desc
                ' The price is the one chosen in the dialog, not a value from itemObj.
                row("itemprice") = Val(frmItemList3x.selectedItemPrice)
                row("invglacct") = itemObj.purchasegl
                row("unituuid") = itemObj.unituuid
                row("unitname") = itemObj.unitName
                row("tax_gluuid") = itemObj.tax_gluuid
                row("tax_amount") = itemObj.tax_amount
                row("tax_type") = itemObj.tax_type
                row("tax_code") = itemObj.tax_code
                row("serial_ctrl") = itemObj.serialctrl

                ' A new line starts at quantity 1 with nothing received.
                row("received") = 0
                row("receive") = 0
                row("itemqty") = 1
                TryCast(gcPODtl.DataSource, DataTable).Rows.Add(row)
                gcPODtl.RefreshDataSource()
                gcPODtl.Update()
                gvPODtl.RefreshData()
                tsslTotalAmt.Text = Val(calcuTtl()).ToString("0.00")
            End If
        End If

        AddHandler gvPODtl.CustomDrawCell, AddressOf gvPODtl_CustomDrawCell
        AddHandler gvPODtl.CellValueChanged, AddressOf gvPODtl_CellValueChanged
        AddHandler gvPODtl.CustomDrawRowIndicator, AddressOf gvPODtl_CustomDrawRowIndicator
        AddHandler gvPODtl.CustomRowCellEdit, AddressOf gvPODtl_CustomRowCellEdit
        AddHandler gvPODtl.RowUpdated, AddressOf gvPODtl_RowUpdated
    End Sub

    Private Sub btnDeleteItem_Click(sender As Object, e As EventArgs) Handles btnDeleteItem.Click
        ' A negative handle means no data row is focused, so there is nothing to delete.
        If gvPODtl.FocusedRowHandle < 0 Then Exit Sub
        Dim msg As New frmTopMsgBox
        msg.Label1.Visible = True
        msg.Timer_autooff.Interval = 1500
        ' With the auto-off timer disabled, the prompt stays open until a button is pressed.
        msg.Timer_autooff.Enabled = False
        msg.Label1.Text = "Do you want to delete this item? "
        msg.Button1.Visible = True
        msg.Button1.Text = "Cancel"
        msg.Button2.Visible = True
        msg.Button2.Text = "Ok"
        msg.Button2.Select()
        msg.ShowDialog()
        ' The row is removed only when clicked is 2.
        If msg.clicked = 2 Then
            Dim t As DataTable = TryCast(gcPODtl.DataSource, DataTable)
            t.Rows.RemoveAt(gvPODtl.FocusedRowHandle)
            gcPODtl.RefreshDataSource()
            gcPODtl.Update()
            gvPODtl.RefreshData()
            tsslTotalAmt.Text = Val(calcuTtl()).ToString("0.00")
        End If
    End Sub

    Private Sub gvPODtl_RowUpdated(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs) Handles gvPODtl.RowUpdated
        ' Runs after an edited row is committed, so the total follows price, quantity and tax
        ' edits.
        tsslTotalAmt.Text = Val(calcuTtl()).ToString("0.00")
    End Sub

    Private Sub repositoryLookupChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Closing the editor commits the lookup's new value to the row at once, rather than when
        ' focus leaves the cell.
        gvPODtl.CloseEditor()
    End Sub

    Private Sub btnAutoFillReceive_Click(sender As Object, e As EventArgs) Handles btnAutoFillReceive.Click
        ' The loop ends at RowCount - 2, so the last grid row is never filled.
        For r As Integer = 0 To gvPODtl.RowCount - 2
            ' Serial-controlled rows are skipped, and their receive quantity is left as it is.
            If gvPODtl.GetRowCellValue(r, "serial_ctrl").ToString <> "1" Then
                Dim qty As Double = Val(gvPODtl.GetRowCellValue(r, "itemqty").ToString)
                Dim received As Double = Val(gvPODtl.GetRowCellValue(r, "received").ToString)
                ' The line's received column is loaded empty; what was received already is in poReceived.
                If poReceived.ContainsKey(gvPODtl.GetRowCellValue(r, "podtluuid").ToString) Then received = poReceived(gvPODtl.GetRowCellValue(r, "podtluuid").ToString)
                ' Receive is set to what is still outstanding, for example ordered 10 with 4
                ' received gives 6.
                gvPODtl.SetRowCellValue(r, "receive", qty - received)

                Dim mfgstr As String = gvPODtl.GetRowCellValue(r, "mfgExpiry")
                Dim cusstr As String = gvPODtl.GetRowCellValue(r, "customExpiry")
                ' Expiry dates that are still empty are set to the current time in the same text
                ' format.
                If mfgstr = "" Then
                    gvPODtl.SetRowCellValue(r, "mfgExpiry", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                End If
                If cusstr = "" Then
                    gvPODtl.SetRowCellValue(r, "customExpiry", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                End If
            End If
        Next
    End Sub

    Private Sub tmTime_Tick(sender As Object, e As EventArgs) Handles tmTime.Tick
        ' Shows the grid on the first tick after at least one earlier tick, then resets the
        ' counter and stops. From 0, the first tick makes it 1 and the second tick shows the grid.
        ' If the grid is already visible, each tick only increments the counter.
        If (timer1 >= 1 And gcPODtl.Visible = False) Then

            gcPODtl.Visible = True
            timer1 = 0
            tmTime.Stop()
        Else
            timer1 += 1
        End If

    End Sub


    Private Sub leVendorCode_EditValueChanged(sender As Object, e As EventArgs) Handles leVendorCode.EditValueChanged
        ' When no row is selected, the attention and terms fields keep their current values.
        Dim row As DataRowView = leVendorCode.GetSelectedDataRow()
        If Not IsNothing(row) Then
            Dim payfname As String = row("payfname").ToString()
            txtAttn.Text = payfname
            Dim termuuid As String = row("vendortermsuuid").ToString()
            cboTerm.SelectedValue = termuuid
        End If
    End Sub

End Class
