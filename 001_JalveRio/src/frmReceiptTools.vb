''' <summary>
''' Lists receipt line items for a date range and lets the user bulk-edit chosen fields on the
''' selected lines. Load sets the range to the current day, fills the grid through
''' populateReceiptDetails, then fills the category, unit and tax-code combos. The filter button
''' reruns that query with the filter boxes. The update button builds SET fragments from the ticked
''' checkboxes and hands them to updateSelectedRow, which writes each selected row and then reloads
''' the grid with the same filters. Grid rows carry hidden posuuid and posdetailuuid columns, and
''' the update path relies on them to find the rows to change.
''' </summary>
Public Class frmReceiptTools
    ''' <summary>
    ''' Raised for the span of populateReceiptDetails and lowered after its reader and connection
    ''' are closed.
    ''' </summary>
    Private populatingStocks As Boolean = False
    ''' <summary>
    ''' Raised only while Load fills the category, unit and tax-code combos.
    ''' </summary>
    Private populatingCategory As Boolean = False

    Private Sub frmTaxTools_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        ' Putting the time into the format string pins the pickers to the first and last second of
        ' today, so the default range covers the whole day.
        dtpReceiptFrom.Value = CDate(Now.ToString("yyyy-MM-dd 00:00:00"))
        dtpReceiptTo.Value = CDate(Now.ToString("yyyy-MM-dd 23:59:59"))
        ' Called with no arguments, so the first listing is filtered by date range and company
        ' only.
        populateReceiptDetails()

        ' The category list comes from an instance built with sqlceloc, while unit and tax code
        ' use one built with no argument.
        Dim frmInv As clsInvForm = New clsInvForm(sqlceloc)
        populatingCategory = True
        frmInv.populateCategory(cboCategory)
        Dim frmInv2 As clsInvForm = New clsInvForm()
        frmInv2.populateUnit(cboUnit)
        frmInv2.populateTaxCode(cboTaxCode)
        populatingCategory = False
    End Sub

    ''' <summary>
    ''' Rebuilds the grid on every call: columns and rows are cleared, the columns are re-added, and
    ''' then one row is added per result record. Each optional argument that is not empty adds one
    ''' AND clause to the date-range and company conditions, and an empty argument means no filter
    ''' on that field.
    ''' </summary>
    Public Sub populateReceiptDetails(Optional ByVal categoryuuid As String = "", Optional ByVal itemcode As String = "", Optional ByVal transno As String = "", Optional ByVal qty As String = "")
        populatingStocks = True

        dgwPosDetails.Columns.Clear()
        dgwPosDetails.Rows.Clear()

        ' The 13 columns are added in the same order that myData is filled below, because Rows.Add
        ' places values by position.
        dgwPosDetails.Columns.Add("posuuid", "")
        dgwPosDetails.Columns.Add("posdetailuuid", "")
        dgwPosDetails.Columns.Add("itemuuid", "")
        dgwPosDetails.Columns.Add("transno", "")
        dgwPosDetails.Columns.Add("transdate", "")
        dgwPosDetails.Columns.Add("itemcode_item", "")
        dgwPosDetails.Columns.Add("itemcode_receipt", "")
        dgwPosDetails.Columns.Add("itemcost", "")
        dgwPosDetails.Columns.Add("itemqty", "")
        dgwPosDetails.Columns.Add("tax_type", "")
        dgwPosDetails.Columns.Add("tax_amount", "")
        dgwPosDetails.Columns.Add("unit", "")
        dgwPosDetails.Columns.Add("taxcode", "")

        ' These three key columns stay hidden, but updateSelectedRow reads posuuid and
        ' posdetailuuid from them to target its updates.
        dgwPosDetails.Columns("posuuid").HeaderText = "posuuid"
        dgwPosDetails.Columns("posuuid").Visible = False
        dgwPosDetails.Columns("posdetailuuid").HeaderText = "posdetailuuid"
        dgwPosDetails.Columns("posdetailuuid").Visible = False
        dgwPosDetails.Columns("itemuuid").HeaderText = "itemuuid"
        dgwPosDetails.Columns("itemuuid").Visible = False
        dgwPosDetails.Columns("transno").HeaderText = "Trans. No."
        dgwPosDetails.Columns("transno").Width = 70
        dgwPosDetails.Columns("transno").ReadOnly = True
        dgwPosDetails.Columns("transdate").HeaderText = "Trans Date"
        dgwPosDetails.Columns("transdate").Width = 130
        dgwPosDetails.Columns("transdate").ReadOnly = True
        dgwPosDetails.Columns("itemcode_item").HeaderText = "Name (Inventory)"
        dgwPosDetails.Columns("itemcode_item").Width = 130
        dgwPosDetails.Columns("itemcode_item").ReadOnly = True
        dgwPosDetails.Columns("itemcode_receipt").HeaderText = "Name (Receipt)"
        dgwPosDetails.Columns("itemcode_receipt").Width = 130
        dgwPosDetails.Columns("itemcode_receipt").ReadOnly = True
        dgwPosDetails.Columns("itemcost").HeaderText = "Cost"
        dgwPosDetails.Columns("itemcost").Width = 50
        dgwPosDetails.Columns("itemcost").ReadOnly = True
        ' The cost column is shown only when the permission check returns True.
        dgwPosDetails.Columns("itemcost").Visible = WELSALIX3x.getPermission(WELSALIX3x.perm_Cost)
        dgwPosDetails.Columns("itemqty").HeaderText = "Qty"
        dgwPosDetails.Columns("itemqty").Width = 50
        dgwPosDetails.Columns("itemqty").ReadOnly = True
        dgwPosDetails.Columns("tax_type").HeaderText = "Tax Type"
        dgwPosDetails.Columns("tax_type").Width = 100
        dgwPosDetails.Columns("tax_type").ReadOnly = True
        dgwPosDetails.Columns("tax_amount").HeaderText = "Tax"
        dgwPosDetails.Columns("tax_amount").Width = 50
        dgwPosDetails.Columns("tax_amount").ReadOnly = True
        dgwPosDetails.Columns("unit").HeaderText = "Unit"
        dgwPosDetails.Columns("unit").Width = 50
        dgwPosDetails.Columns("unit").ReadOnly = True
        dgwPosDetails.Columns("taxcode").HeaderText = "Tax Code"
        dgwPosDetails.Columns("taxcode").Width = 50
        dgwPosDetails.Columns("taxcode").ReadOnly = True

        Dim sqlCmd As SqlClient.SqlCommand
        sqlCmd = getCmd()
        sqlCmd.Connection.Open()
        sqlCmd.CommandTimeout = 600

        Dim sqlRead As SqlClient.SqlDataReader
        Dim strSQL As String
        ' Dates are passed as yyyy-MM-dd HH:mm:ss strings and both ends are inclusive, so with the
        ' default pickers a record stamped 23:59:59 still matches.
        strSQL = " and p.transdate >= @transdatefrom and p.transdate <= @transdateto "
        sqlCmd.Parameters.AddWithValue("@transdatefrom", dtpReceiptFrom.Value.ToString("yyyy-MM-dd HH:mm:ss"))
        sqlCmd.Parameters.AddWithValue("@transdateto", dtpReceiptTo.Value.ToString("yyyy-MM-dd HH:mm:ss"))
        If transno <> "" Then
            ' The trans. no. and item name filters are substring matches, and the item name filter
            ' matches either the inventory name or the name stored on the receipt line.
            strSQL = strSQL + " and p.transno like '%' + @transno + '%' "
            sqlCmd.Parameters.AddWithValue("@transno", transno)
        End If
        If itemcode <> "" Then
            strSQL = strSQL + " and (i.itemcode like '%' + @itemcode + '%' or pd.itemcode like '%' + @itemcode + '%') "
            sqlCmd.Parameters.AddWithValue("@itemcode", itemcode)
        End If
        If categoryuuid <> "" Then
            strSQL = strSQL + " and i.categoryuuid = @categoryuuid "
            sqlCmd.Parameters.AddWithValue("@categoryuuid", categoryuuid)
        End If
        ' A blank or negative quantity adds no filter. For example, "-1" gives Val -1 and is
        ' skipped, while "5" adds itemqty = '5'.
        If qty <> "" And Val(qty) >= 0 Then
            strSQL = strSQL + " and pd.itemqty = @qty "
            sqlCmd.Parameters.AddWithValue("@qty", qty)
        End If

        Dim sqlstr As String
        sqlstr = ""
        ' Left joins keep a receipt in the list even when it has no detail, item, unit or tax
        ' extension row; those columns come back as DBNull and ToString turns them into empty
        ' text. Receipts whose offline flag is '3' are left out, while a null flag is kept.
        sqlstr = "select p.posuuid, pd.posdetailuuid, i.itemuuid, p.transno, i.itemcode as itemcode_item, pd.itemcode as itemcode_receipt, pd.itemcost, pd.itemqty, pde.tax_amount, p.transdate, pde.tax_type, u.unitname, tc.taxcode " &
            "from pos p " &
            "left join posdetail pd on pd.posuuid = p.posuuid " &
            "left join inventoryitem i on i.itemuuid = pd.itemuuid " &
            "left join pos_payment pp on pp.posuuid = p.posuuid " &
            "left join pos_detail_ext pde on pde.posdtluuid = posdetailuuid " &
            "left join unit u on u.unituuid = pd.unituuid " &
            "left join taxcode tc on tc.taxcodeuuid = pde.tax_code " &
            "where p.companyid = @companyid " &
            strSQL + " and (p.offline <> '3' or p.offline is null);"
        ' Appending an empty string turns a Nothing company id into empty text.
        sqlCmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid & "")
        sqlCmd.CommandText = sqlstr
        sqlRead = sqlCmd.ExecuteReader
        ' One 13-slot array is reused for every record; Rows.Add copies its values into new cells,
        ' so later overwrites leave rows already added unchanged.
        Dim myData(12) As String
        Do While sqlRead.Read
            myData(0) = sqlRead("posuuid").ToString
            myData(1) = sqlRead("posdetailuuid").ToString
            myData(2) = sqlRead("itemuuid").ToString
            myData(3) = sqlRead("transno").ToString
            myData(4) = sqlRead("transdate").ToString
            myData(5) = sqlRead("itemcode_item").ToString
            myData(6) = sqlRead("itemcode_receipt").ToString
            myData(7) = sqlRead("itemcost").ToString
            myData(8) = sqlRead("itemqty").ToString
            myData(9) = sqlRead("tax_type").ToString
            myData(10) = sqlRead("tax_amount").ToString
            myData(11) = sqlRead("unitname").ToString
            myData(12) = sqlRead("taxcode").ToString

            dgwPosDetails.Rows.Add(myData)
        Loop
        sqlRead.Close()
        sqlCmd.Connection.Close()

        populatingStocks = False
    End Sub

    ''' <summary>
    ''' Nothing is written unless at least one field checkbox is ticked and the user confirms, and
    ''' the backup dialog runs modally before any write.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        ' The expired flag blocks every update before any prompt appears.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If chkItemName.Checked = True Or chkCost.Checked = True Or chkQty.Checked = True Or chkTax.Checked = True Or chkUnit.Checked = True Or chkTaxCode.Checked Then
            Dim msgres As MsgBoxResult
            msgres = MsgBox("Please confirm if you want to update receipt details now, system will backup your data, please restore from backup should any problems occur.", MsgBoxStyle.YesNo)
            If msgres = MsgBoxResult.Yes Then
                frmBackingUp.ShowDialog()

                Dim sqlCmd As SqlClient.SqlCommand
                sqlCmd = getCmd()
                sqlCmd.Connection.Open()

                ' Each ticked field adds a fragment starting with " , ". posdetail columns go into
                ' updateStr and pos_detail_ext columns go into updateStr2. For example, ticking
                ' item name and cost gives " , itemcode = @itemcode  , itemcost = @itemcost ",
                ' which updateSelectedRow turns into a valid SET list by dropping the first two
                ' characters.
                Dim updateStr As String = ""
                Dim updateStr2 As String = ""
                If chkItemName.Checked = True Then
                    updateStr = updateStr + " , itemcode = @itemcode "
                End If
                If chkCost.Checked = True Then
                    updateStr = updateStr + " , itemcost = @itemcost "
                End If
                If chkQty.Checked = True Then
                    updateStr = updateStr + " , itemqty = @itemqty "
                End If
                If chkTax.Checked = True Then
                    ' Tax type and tax amount are written together under one checkbox.
                    updateStr2 = updateStr2 + " , tax_type = @tax_type, tax_amount = @tax_amount "
                End If
                If chkUnit.Checked = True Then
                    updateStr = updateStr + " , unituuid = @unituuid "
                End If
                If chkTaxCode.Checked = True Then
                    updateStr2 = updateStr2 + " , tax_code = @tax_code "
                End If

                updateSelectedRow(updateStr, updateStr2)

                sqlCmd.Connection.Close()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Applies the SET fragments to every selected grid row through one command whose parameters
    ''' are all added up front, so each statement uses just the ones its SQL names. The new values
    ''' come from the edit controls, not from the grid.
    ''' </summary>
    Private Sub updateSelectedRow(ByVal updateStr As String, ByVal updateStr2 As String)
        Dim sqlCmd As SqlClient.SqlCommand
        sqlCmd = getCmd()
        sqlCmd.Connection.Open()
        sqlCmd.Parameters.AddWithValue("@itemcode", txtItemName.Text)
        ' Val parses a leading number and yields 0 for blank or non-numeric text, so a ticked but
        ' empty cost, quantity or tax field writes 0, and "12abc" writes 12.
        sqlCmd.Parameters.AddWithValue("@itemcost", CStr(Val(txtCost.Text)))
        sqlCmd.Parameters.AddWithValue("@itemqty", CStr(Val(txtQty.Text)))
        sqlCmd.Parameters.AddWithValue("@tax_type", cboTaxType.Text)
        sqlCmd.Parameters.AddWithValue("@tax_amount", CStr(Val(txtTax.Text)))
        ' Prefixing with an empty string turns a Nothing SelectedValue into empty text.
        sqlCmd.Parameters.AddWithValue("@unituuid", "" & cboUnit.SelectedValue)
        sqlCmd.Parameters.AddWithValue("@tax_code", "" & cboTaxCode.SelectedValue)
        ' These key parameters start empty and get their values for each row in the loop below.
        sqlCmd.Parameters.AddWithValue("@posuuid", "")
        sqlCmd.Parameters.AddWithValue("@posdetailuuid", "")

        Dim selectedcell As DataGridViewCell
        Dim selectedrow As DataGridViewRow
        Dim posdetailuuid As String
        Dim posuuid As String
        ' Promotes every selected cell to a full row selection, so SelectedRows below includes
        ' rows where only one cell was clicked.
        For Each selectedcell In dgwPosDetails.SelectedCells
            dgwPosDetails.Rows(selectedcell.RowIndex).Selected = True
        Next

        Dim strSQL As String
        strSQL = ""
        For Each selectedrow In dgwPosDetails.SelectedRows
            posuuid = dgwPosDetails.Item("posuuid", selectedrow.Index).Value.ToString
            posdetailuuid = dgwPosDetails.Item("posdetailuuid", selectedrow.Index).Value.ToString
            sqlCmd.Parameters("@posuuid").Value = posuuid
            sqlCmd.Parameters("@posdetailuuid").Value = posdetailuuid

            ' The pos header gets offline = '2' once per selected detail row, so a receipt with
            ' three selected lines is set three times to the same value.
            strSQL = "update pos set offline = '2' where posuuid = @posuuid;"
            sqlCmd.CommandText = strSQL
            sqlCmd.ExecuteNonQuery()

            If updateStr <> "" Then
                ' Substring(2) drops the leading " ," of the first fragment.
                strSQL = "update posdetail set " + updateStr.Substring(2) + " where posdetailuuid = @posdetailuuid;"
                sqlCmd.CommandText = strSQL
                sqlCmd.ExecuteNonQuery()
            End If
            If updateStr2 <> "" Then
                ' The extension table is keyed by posdtluuid, which is matched against the same
                ' detail id.
                strSQL = "update pos_detail_ext set " + updateStr2.Substring(2) + " where posdtluuid = @posdetailuuid;"
                sqlCmd.CommandText = strSQL
                sqlCmd.ExecuteNonQuery()
            End If

        Next
        sqlCmd.Connection.Close()

        ' Reloading with the current filter boxes rebuilds the grid, so the edited values become
        ' visible and the previous selection is cleared.
        populateReceiptDetails(cboCategory.SelectedValue, txtFilterItemName.Text, txtFilterTransNo.Text, txtFilterQty.Text)

    End Sub

    ''' <summary>
    ''' Reloads with no filters, so only the date range and company apply.
    ''' </summary>
    Private Sub rdoAll_CheckedChanged(sender As Object, e As EventArgs)
        populateReceiptDetails()
    End Sub
    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
        dgwPosDetails.SelectAll()
    End Sub
    Private Sub btnFilter_Click(sender As Object, e As EventArgs) Handles btnFilter.Click
        populateReceiptDetails(cboCategory.SelectedValue, txtFilterItemName.Text, txtFilterTransNo.Text, txtFilterQty.Text)
    End Sub

    ''' <summary>
    ''' Cell selections are first promoted to whole rows, so a row with any selected cell counts as
    ''' selected and is deselected by the flip below.
    ''' </summary>
    Private Sub btnInvertSelection_Click(sender As Object, e As EventArgs) Handles btnInvertSelection.Click
        Dim selectedcell As DataGridViewCell
        For Each selectedcell In dgwPosDetails.SelectedCells
            dgwPosDetails.Rows(selectedcell.RowIndex).Selected = True
        Next

        Dim intI As Integer
        ' Flips each row's selection, so when nothing was selected every row ends up selected.
        For intI = 0 To dgwPosDetails.RowCount - 1
            If dgwPosDetails.Rows(intI).Selected = True Then
                dgwPosDetails.Rows(intI).Selected = False
            Else
                dgwPosDetails.Rows(intI).Selected = True
            End If
        Next
    End Sub
End Class
