' Lists vendors in a grid and, for whichever vendor row is clicked, the items that vendor supplies
' in a second grid. Load restores the window state, size and splitter positions from the
' frm_setting table, and closing writes them back. Both grids bind to tables registered by name in
' the shared Welsalix3xDataSet, and each repopulate swaps this form's own table instance back into
' that dataset before filling it. A row click stores selectedVendoruuid, and edit, delete and the
' item grid all read that field. In selectMode, btnSelect copies the chosen vendor into public
' fields and closes, so the calling form can read them afterwards.
Imports ixlavel
Public Class frmVendorList

    ''' <summary>
    ''' Set by a grid row click and by btnSelect. Repopulating the grid does not clear it, so edit
    ''' and delete keep acting on the last vendor that was clicked.
    ''' </summary>
    Public selectedVendoruuid As String = "" 'save the selected vendor uuid (for editing, new invoice)
    ''' <summary>
    ''' Only btnSelect assigns this, from the focused row's vendorcode column, for a caller using
    ''' selectMode.
    ''' </summary>
    Public selectedVendorname As String = ""
    ''' <summary>
    ''' Replaced on Load by a table named "vendor". populateVendor clears and refills this same
    ''' instance, so the dataset table of that name must be this object for the grid to show the new
    ''' rows.
    ''' </summary>
    Dim vendorDT As New DataTable
    Dim vendorItemDT As New DataTable
    ''' <summary>
    ''' When False, populateVendor switches the vendor grid to checkbox multi-select, which the
    ''' aging report reads. When True, btnSelect returns the focused vendor to the caller.
    ''' </summary>
    Public selectMode As Boolean = False
    Dim ld As New clsLoading
    ''' <summary>
    ''' Upserts this form's layout row, keyed by frm_name. It reads first to decide between update
    ''' and insert, so only one settings row per form name is kept.
    ''' </summary>
    Private Sub frmVendorList_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Save form setting
        Dim Sqlstr, frm_name As String
        Dim lzcmd As SqlClient.SqlCommand = DB.getlzcmd
        With lzcmd
            .Connection.Open()
            frm_name = "frmVendorList"
            .CommandText = "Select windows_state from frm_setting where frm_name='" & frm_name & "'"
            Dim sqlrdr As SqlClient.SqlDataReader = .ExecuteReader()
            ' Whether a row exists decides the branch. An update writes all five layout values,
            ' and an insert creates the row with the same five values.
            If sqlrdr.Read() Then
                Dim windows_state As Integer
                windows_state = sqlrdr.Item("windows_state")
                ' The reader is closed before ExecuteNonQuery because a SqlConnection allows only
                ' one open data reader at a time unless multiple active result sets are enabled.
                sqlrdr.Close()
                ' VB's & operator writes WindowState as its numeric enum value, and Load assigns
                ' that integer back. Width and Height are taken as they are at close, so a form
                ' closed maximized stores its maximized size.
                .CommandText = "update frm_setting set windows_state='" & Me.WindowState & "',spliter1='" & SplitContainer1.SplitterDistance.ToString &
                "', spliter2='" & SplitContainer2.SplitterDistance.ToString & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height &
                "' where frm_name='" & frm_name & "'"
                .ExecuteNonQuery()
            Else
                sqlrdr.Close()
                .CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1, spliter2) values ('" & frm_name & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "','" & SplitContainer1.SplitterDistance.ToString & "', '" & SplitContainer2.SplitterDistance.ToString & "')"
                .ExecuteNonQuery()
            End If
            .Connection.Close()
        End With
    End Sub

    ''' <summary>
    ''' Restores the saved layout before creating the tables and filling the vendor grid.
    ''' </summary>
    Private Sub frmVendorList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost

        'Load form setting
        Dim lzcmd As SqlClient.SqlCommand = DB.getlzcmd
        With lzcmd
            .Connection.Open()
            Dim Sqlstr, frm_name As String
            frm_name = "frmVendorList"
            .CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm_name & "'"
            Dim sqlrdr As SqlClient.SqlDataReader = .ExecuteReader()
            If sqlrdr.Read() Then
                Dim windows_state As Integer
                windows_state = sqlrdr.Item("windows_state")
                ' The state is restored before the size. Width and Height are then applied from
                ' the same row.
                Me.WindowState = windows_state
                Me.Width = sqlrdr.Item("frm_width")
                Me.Height = sqlrdr.Item("frm_height")
                ' Val of the text form turns a null or non-numeric cell into 0, and 0 or less
                ' keeps the designer's splitter distance. For example, a stored "250" moves the
                ' splitter, while an empty value leaves it unchanged.
                If Val(sqlrdr.Item("spliter1").ToString) > 0 Then SplitContainer1.SplitterDistance = Val(sqlrdr.Item("spliter1"))
                If Val(sqlrdr.Item("spliter2").ToString) > 0 Then SplitContainer2.SplitterDistance = Val(sqlrdr.Item("spliter2"))
            End If
            sqlrdr.Close()
            .Connection.Close()
        End With

        ' A new named table is created on each load. It is added only if the shared dataset has no
        ' "vendorItem" table yet, and populateVendorItem later swaps it in when an older one is
        ' present.
        vendorItemDT = New DataTable("vendorItem")
        If Not Welsalix3xDataSet.Tables.Contains("vendorItem") Then
            Welsalix3xDataSet.Tables.Add(vendorItemDT)
        End If

        vendorDT = New DataTable("vendor")
        If Not Welsalix3xDataSet.Tables.Contains("vendor") Then
            Welsalix3xDataSet.Tables.Add(vendorDT)
        End If

        Call populateVendor()

    End Sub

    ''' <summary>
    ''' Clears frmVendor.selectedVendoruuid, the same field editVendor fills with a chosen vendor,
    ''' before showing frmVendor modally. The grid is refilled after the dialog closes so any change
    ''' appears.
    ''' </summary>
    Private Sub tsBtnNewVendor_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnNewVendor.Click
        ' The global expired flag blocks this action. The same check guards import, delete, edit
        ' and new vendor bill.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmVendor.selectedVendoruuid = ""
        frmVendor.ShowDialog()
        Call populateVendor()
    End Sub

    Private Sub tsVendorTerms_Click(sender As System.Object, e As System.EventArgs) Handles tsVendorTerms.Click
        frmVendorTerms.ShowDialog()
    End Sub

    ''' <summary>
    ''' Unbinding and clearing the columns lets the grid regenerate its columns from the new result.
    ''' layoutVendor then addresses columns by name, so the query must return every column it names,
    ''' or Columns(name) gives Nothing and the property access throws.
    ''' </summary>
    Private Sub populateVendor()
        'repopulate grid
        gcVendor.DataSource = Nothing
        gvVendor.Columns.Clear()
        ' Removing the dataset's "vendor" table and re-adding vendorDT makes the dataset hold this
        ' form's instance, even if another table of that name was registered earlier. The grid is
        ' bound through the dataset by name.
        If Welsalix3xDataSet.Tables.Contains("vendor") Then
            Welsalix3xDataSet.Tables.Remove("vendor")
            Welsalix3xDataSet.Tables.Add(vendorDT)
        End If

        ' Only the item grid's columns are cleared here. Its data source stays bound until
        ' populateVendorItem runs again.
        gvVendorItem.Columns.Clear()

        Dim strSqlStmt, strWhere As String
        strWhere = ""
        ' Adds a substring match on item code with single quotes doubled. For example, typing AB'1
        ' adds " AND inventoryitem.itemcode like '%AB''1%' ".
        If txtVendorItem.Text <> "" Then
            strWhere += " AND inventoryitem.itemcode like '%" & Replace(txtVendorItem.Text, "'", "''") & "%' "
        End If

        If chkHaveOutstanding.Checked = True Then
        End If

        If chkNoOutstanding.Checked = True Then
        End If

        Dim vendordb As New clsVendor(WELSALIX3x, db_conn)

        strSqlStmt = vendordb.selectVendor(strWhere)

        Dim vendorAdp As SqlClient.SqlDataAdapter = getAdp(strSqlStmt)
        ' Fill appends rows to a table that already holds data, so the table is cleared first to
        ' avoid duplicating vendors on every search.
        vendorDT.Clear()
        vendorAdp.Fill(vendorDT)

        Me.gcVendor.DataSource = Welsalix3xDataSet.Tables("vendor").DefaultView
        Me.gcVendor.RefreshDataSource()
        Me.gvVendor.RefreshData()
        Me.gvVendor.OptionsView.ShowAutoFilterRow = True

        ' Checkbox multi-select is turned on only when the form is not acting as a picker.
        If selectMode = False Then
            gvVendor.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        End If
        Call layoutVendor()
    End Sub

    ''' <summary>
    ''' Sets captions, widths and contains-style auto filters. It also hides the id and
    ''' address-detail columns and removes them from the customization form, so users cannot bring
    ''' them back. Hidden columns such as brn and taxid are still read by the export.
    ''' </summary>
    Private Sub layoutVendor()
        gvVendor.Columns("vendor_uuid").Visible = False
        gvVendor.Columns("vendor_uuid").OptionsColumn.ShowInCustomizationForm = False

        gvVendor.Columns("GLacc").Caption = "GLacc"
        gvVendor.Columns("GLacc").Width = 70
        gvVendor.Columns("GLacc").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendor.Columns("vendorcode").Caption = "Company Name"
        gvVendor.Columns("vendorcode").Width = 80
        gvVendor.Columns("vendorcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendor.Columns("payfname").Caption = "Vendor Name"
        gvVendor.Columns("payfname").Width = 80
        gvVendor.Columns("payfname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendor.Columns("pay_contactname").Visible = False
        gvVendor.Columns("pay_contactname").OptionsColumn.ShowInCustomizationForm = False

        gvVendor.Columns("payadd").Caption = "Address"
        gvVendor.Columns("payadd").Width = 150
        gvVendor.Columns("payadd").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendor.Columns("mobile_no").Caption = "Mobile No."
        gvVendor.Columns("mobile_no").Width = 90
        gvVendor.Columns("mobile_no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendor.Columns("phone_no").Caption = "Phone No."
        gvVendor.Columns("phone_no").Width = 90
        gvVendor.Columns("phone_no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendor.Columns("fax").Caption = "Fax"
        gvVendor.Columns("fax").Width = 90
        gvVendor.Columns("fax").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendor.Columns("email").Caption = "Email"
        gvVendor.Columns("email").Width = 90
        gvVendor.Columns("email").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendor.Columns("verbal").Caption = "Term"
        gvVendor.Columns("verbal").Width = 70
        gvVendor.Columns("verbal").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendor.Columns("approved").Caption = "Approved"
        gvVendor.Columns("approved").Width = 50
        gvVendor.Columns("approved").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendor.Columns("terminateddate").Caption = "Terminated"
        gvVendor.Columns("terminateddate").Width = 50
        gvVendor.Columns("terminateddate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendor.Columns("pay_salutation").Visible = False
        gvVendor.Columns("pay_salutation").OptionsColumn.ShowInCustomizationForm = False
        gvVendor.Columns("paycity").Visible = False
        gvVendor.Columns("paycity").OptionsColumn.ShowInCustomizationForm = False
        gvVendor.Columns("paystate").Visible = False
        gvVendor.Columns("paystate").OptionsColumn.ShowInCustomizationForm = False
        gvVendor.Columns("paypostcode").Visible = False
        gvVendor.Columns("paypostcode").OptionsColumn.ShowInCustomizationForm = False
        gvVendor.Columns("paycountry").Visible = False
        gvVendor.Columns("paycountry").OptionsColumn.ShowInCustomizationForm = False
        gvVendor.Columns("paywebadd").Visible = False
        gvVendor.Columns("paywebadd").OptionsColumn.ShowInCustomizationForm = False
        gvVendor.Columns("taxid").Visible = False
        gvVendor.Columns("taxid").OptionsColumn.ShowInCustomizationForm = False
        gvVendor.Columns("brn").Visible = False
        gvVendor.Columns("brn").OptionsColumn.ShowInCustomizationForm = False
    End Sub

    ''' <summary>
    ''' Lays out the item grid the same way, hiding both uuid columns. Every column named here must
    ''' come back from the query in populateVendorItem.
    ''' </summary>
    Private Sub layoutVendorItem()
        gvVendorItem.Columns("vendoritemuuid").Visible = False
        gvVendorItem.Columns("vendoritemuuid").OptionsColumn.ShowInCustomizationForm = False

        gvVendorItem.Columns("itemuuid").Visible = False
        gvVendorItem.Columns("itemuuid").OptionsColumn.ShowInCustomizationForm = False

        gvVendorItem.Columns("itemcode").Caption = "Itemcode"
        gvVendorItem.Columns("itemcode").Width = 150
        gvVendorItem.Columns("itemcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendorItem.Columns("itemdesc").Caption = "Description"
        gvVendorItem.Columns("itemdesc").Width = 150
        gvVendorItem.Columns("itemdesc").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendorItem.Columns("price").Caption = "Price"
        gvVendorItem.Columns("price").Width = 150
        gvVendorItem.Columns("price").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendorItem.Columns("code").Caption = "Currency"
        gvVendorItem.Columns("code").Width = 60
        gvVendorItem.Columns("code").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendorItem.Columns("fromdate").Caption = "Effective From"
        gvVendorItem.Columns("fromdate").Width = 150
        gvVendorItem.Columns("fromdate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendorItem.Columns("todate").Caption = "Effective To"
        gvVendorItem.Columns("todate").Width = 150
        gvVendorItem.Columns("todate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendorItem.Columns("onhand").Caption = "On Hand"
        gvVendorItem.Columns("onhand").Width = 100
        gvVendorItem.Columns("onhand").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

    End Sub

    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        Call clearAll()
    End Sub

    ''' <summary>
    ''' Resets the search inputs and reloads, so the grid shows the list without the item-code
    ''' filter.
    ''' </summary>
    Private Sub clearAll()

        txtVendorItem.Text = ""
        chkHaveOutstanding.Checked = False
        chkNoOutstanding.Checked = False

        Call populateVendor()
    End Sub

    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click
        Call populateVendor()
    End Sub

    Private Sub VendorItemSalesReportToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles VendorItemSalesReportToolStripMenuItem.Click
        ' Each report menu passes its report name with Now as both dates and an empty final
        ' argument, then shows the option dialog modally.
        frmReportOption.loadReport(frmReportOption.reportName.vendor_Item_Sales_ByMonth, False, Now, Now, "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub VendorListToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles VendorListToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.vendor_list, False, Now, Now, "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub btnSelect_Click(sender As System.Object, e As System.EventArgs) Handles btnSelect.Click
        ' A row handle of -1 or lower is not a data row (for example the auto-filter row), so
        ' nothing is returned unless a real row is focused. The values come from the focused row,
        ' not from selectedVendoruuid.
        If gvVendor.FocusedRowHandle > -1 AndAlso selectMode = True Then
            selectedVendoruuid = gvVendor.GetRowCellValue(gvVendor.FocusedRowHandle, "vendor_uuid").ToString
            selectedVendorname = gvVendor.GetRowCellValue(gvVendor.FocusedRowHandle, "vendorcode").ToString
            Me.Close()
        End If
    End Sub

    Private Sub tsBtnEditVendor_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnEditVendor.Click
        editVendor()
    End Sub

    Private Sub tsBtnImportVendor_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnImportVendor.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmImportVendor.ShowDialog()
    End Sub

    Private Sub VendorInvoiceToolStripMenuItem_Click_1(sender As System.Object, e As System.EventArgs) Handles VendorInvoiceToolStripMenuItem.Click
        ' Opens the vendor bill list non-modally and closes this list in its place.
        frmVendorBill_list.Show()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Deletes the vendor stored by the last row click, and only if isVendorTransacted reports no
    ''' history. Three statements run in order on one connection: vendor, vendor_contacts, then
    ''' vendor_order_contacts. The focused grid row is then removed locally instead of reloading the
    ''' list.
    ''' </summary>
    Private Sub ToolStripLabel1_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnDeleteVendor.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If selectedVendoruuid = "" Then
            MsgBox("Please select a vendor")
        Else
            Dim msgresult As MsgBoxResult = MsgBox("Please confirm if you want to delete the selected vendor.", MsgBoxStyle.YesNo)
            If msgresult = MsgBoxResult.Yes Then
                If isVendorTransacted(selectedVendoruuid) = False Then
                    Dim lzcmd As SqlClient.SqlCommand = getCmd()
                    With lzcmd
                        .Connection.Open()
                        Dim SqlStr As String = ""
                        SqlStr = "delete from vendor where vendor_uuid = '" & Replace(selectedVendoruuid, "'", "''") & "';"
                        .CommandText = SqlStr
                        .ExecuteNonQuery()

                        SqlStr = "delete from vendor_contacts where vendor_uuid = '" & Replace(selectedVendoruuid, "'", "''") & "';"
                        .CommandText = SqlStr
                        .ExecuteNonQuery()

                        SqlStr = "delete from vendor_order_contacts where vendor_uuid = '" & Replace(selectedVendoruuid, "'", "''") & "';"
                        .CommandText = SqlStr
                        .ExecuteNonQuery()

                        .Connection.Close()
                    End With
                    gvVendor.DeleteRow(gvVendor.FocusedRowHandle)
                    MsgBox("Vendor deleted successfully")
                Else
                    MsgBox("Vendor transacted/synced cannot be deleted")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True as soon as any check finds the vendor in use, and each later query runs only
    ''' while the result is still False. For example, offline = 1 with no vendor_item rows but 2
    ''' vendorbill rows returns True after the third query, and vendor_creditmemo is never queried.
    ''' </summary>
    Private Function isVendorTransacted(selectedVendoruuid As String) As Boolean
        Dim sqlStr As String
        Dim offline As Integer
        Dim return_value As Boolean = False

        Dim lzcmd As SqlClient.SqlCommand = getCmd()
        With lzcmd
            .Connection.Open()

            'check whether online did have it or not
            sqlStr = ""
            sqlStr = "select offline from vendor where vendor_uuid = '" & Replace(selectedVendoruuid, "'", "''") & "';"
            .CommandText = sqlStr
            offline = Val(.ExecuteScalar)
            ' Only an offline value of exactly 1 lets the checks continue. Any other value counts
            ' as transacted and blocks deletion.
            If offline = 1 Then
            Else
                return_value = True
            End If

            If return_value = False Then
                sqlStr = "select count(vendoruuid) from vendor_item where vendoruuid = '" & Replace(selectedVendoruuid, "'", "''") & "';"
                .CommandText = sqlStr
                Dim rowCount As Integer = 0

                Try
                    ' ExecuteScalar gives the count as an Object, which is converted implicitly to
                    ' Integer. If the query fails, the exception is swallowed and the count stays
                    ' 0, so that table does not block deletion.
                    rowCount = .ExecuteScalar
                Catch ex As Exception
                End Try

                If rowCount > 0 Then
                    return_value = True
                End If
            End If


            If return_value = False Then
                sqlStr = "select count(vendoruuid) from vendorbill where vendoruuid = '" & Replace(selectedVendoruuid, "'", "''") & "';"
                .CommandText = sqlStr
                Dim rowCount As Integer = 0

                Try
                    rowCount = .ExecuteScalar
                Catch ex As Exception
                End Try

                If rowCount > 0 Then
                    return_value = True
                End If
            End If

            If return_value = False Then
                sqlStr = "select count(vendoruuid) from vendor_creditmemo where vendoruuid = '" & Replace(selectedVendoruuid, "'", "''") & "';"
                .CommandText = sqlStr
                Dim rowCount As Integer = 0

                Try
                    rowCount = .ExecuteScalar
                Catch ex As Exception
                End Try

                If rowCount > 0 Then
                    return_value = True
                End If
            End If

            .Connection.Close()
        End With
        Return return_value
    End Function

    Private Sub editVendor()
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Or evaluates both conditions. Editing needs a clicked vendor and a non-empty grid.
        If selectedVendoruuid = "" Or gvVendor.RowCount = 0 Then
            MsgBox("Please select a vendor")
            Exit Sub
        Else
            ' Passes the stored uuid to frmVendor, shows it modally, then refreshes the list to
            ' show any edits.
            frmVendor.selectedVendoruuid = selectedVendoruuid
            frmVendor.ShowDialog()
            Call populateVendor()
        End If

    End Sub

    Private Sub VendorItemListToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles VendorItemListToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.vendor_item_list, False, Now, Now, "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub NewVendorInvoiceToolStripMenuItem_Click_1(sender As System.Object, e As System.EventArgs) Handles NewVendorInvoiceToolStripMenuItem.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Clears the bill id before showing the bill form, the same pattern used for a new vendor.
        frmVendorBill_new.currentVendorBilluuid = ""
        frmVendorBill_new.ShowDialog()
    End Sub

    ''' <summary>
    ''' Rebinds the item grid for the current selectedVendoruuid, using the same remove-and-re-add
    ''' swap as populateVendor.
    ''' </summary>
    Private Sub populateVendorItem()
        'repopulate grid
        gcVendorItem.DataSource = Nothing
        gvVendorItem.Columns.Clear()
        If Welsalix3xDataSet.Tables.Contains("vendorItem") Then
            Welsalix3xDataSet.Tables.Remove("vendorItem")
            Welsalix3xDataSet.Tables.Add(vendorItemDT)
        End If

        ' The left joins keep a vendor item even when its inventory item, currency or on-hand
        ' cache row is missing. On-hand is matched for the current location only and defaults to
        ' 0, so an item with no cache row for that location shows 0. Rows are limited to the
        ' current company, and rows whose offline is '3' are excluded while null offline rows are
        ' kept.
        Dim strSqlStmt As String = "select vi.vendoritemuuid, vi.itemuuid, i.itemcode, i.itemdesc, vi.price, c.code, vi.fromdate,vi.todate, coalesce(onhand, 0) as onhand from vendor_item vi left join inventoryitem i on i.itemuuid = vi.itemuuid left join currencies c on c.currencies_uuid = vi.currencyuuid left join inventoryitem_onhand_cache ioc on ioc.itemuuid = vi.itemuuid and ioc.locuuid = '" & Replace(WELSALIX3x.locuuid, "'", "''") & "' where vi.vendoruuid = '" & Replace(selectedVendoruuid, "'", "''") & "' and vi.companyid = '" & Replace(WELSALIX3x.companyid, "'", "''") & "' and (vi.offline != '3' or vi .offline is null);"

        Dim vendorItemAdp As SqlClient.SqlDataAdapter = getAdp(strSqlStmt)
        vendorItemDT.Clear()
        vendorItemAdp.Fill(vendorItemDT)

        Me.gcVendorItem.DataSource = Welsalix3xDataSet.Tables("vendorItem").DefaultView
        Me.gcVendorItem.RefreshDataSource()
        Me.gvVendorItem.RefreshData()
        Me.gvVendorItem.OptionsView.ShowAutoFilterRow = True

        Call layoutVendorItem()
    End Sub


    ''' <summary>
    ''' Shared by both grids: data rows show 1-based numbers, so handle 0 displays "1". Negative
    ''' handles keep their default indicator text.
    ''' </summary>
    Private Sub gvVendor_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvVendor.CustomDrawRowIndicator, gvVendorItem.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString
        End If
    End Sub

    ''' <summary>
    ''' Clicking a row makes it the current vendor and loads its items. If the clicked row has no
    ''' vendor_uuid value, ToString on Nothing throws, the exception is caught, and the previous
    ''' selection stays.
    ''' </summary>
    Private Sub gvVendor_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvVendor.RowClick
        Try
            selectedVendoruuid = gvVendor.GetRowCellValue(e.RowHandle, "vendor_uuid").ToString
            Call populateVendorItem()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub gvVendor_DoubleClick(sender As Object, e As EventArgs) Handles gvVendor.DoubleClick
        editVendor()
    End Sub

    ''' <summary>
    ''' The export runs only if SN3x.checkModule allows the post_sql_accounting module and the grid
    ''' has visible rows.
    ''' </summary>
    Private Sub tsExportSQLAccounting_Click(sender As System.Object, e As System.EventArgs) Handles tsExportSQLAccounting.Click
        If SN3x.checkModule("post_sql_accounting", False) = False Then
            Exit Sub
        End If


        If gvVendor.RowCount > 0 Then
            If folderDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The file name carries a timestamp to the second, so repeated exports to the same
                ' folder get distinct names.
                Dim out_location As String = folderDlg.SelectedPath + "\vendorlist_" + Date.Now.ToString("yyyyMMddHHmmss") + ".xls"

                Dim templateDT As DataTable
                templateDT = New DataTable

                ' Defines 28 columns. The row array below must list its values in exactly this
                ' order and count, because Rows.Add fills columns by position.
                templateDT.Columns.Add("CODE")
                templateDT.Columns.Add("CONTROLACCOUNT")
                templateDT.Columns.Add("COMPANYNAME")
                templateDT.Columns.Add("COMPANYNAME2")
                templateDT.Columns.Add("COMPANYCATEGORY")
                templateDT.Columns.Add("AREA")
                templateDT.Columns.Add("AGENT")
                templateDT.Columns.Add("BIZNATURE")
                templateDT.Columns.Add("CREDITTERM")
                templateDT.Columns.Add("CREDITLIMIT")
                templateDT.Columns.Add("OVERDUELIMIT")
                templateDT.Columns.Add("STATEMENTTYPE")
                templateDT.Columns.Add("CURRENCYCODE")
                templateDT.Columns.Add("OUTSTANDING")
                templateDT.Columns.Add("ALLOWEXCEEDCREDITLIMIT")
                templateDT.Columns.Add("ADDPDCTOCRLIMIT")
                templateDT.Columns.Add("AGINGON")
                templateDT.Columns.Add("PRICETAG")
                templateDT.Columns.Add("CREATIONDATE")
                templateDT.Columns.Add("TAX")
                templateDT.Columns.Add("TAXEXEMPTNO")
                templateDT.Columns.Add("TAXEXPDATE")
                templateDT.Columns.Add("REGISTERNO")
                templateDT.Columns.Add("GSTNO")
                templateDT.Columns.Add("ATTACHMENTS")
                templateDT.Columns.Add("REMARK")
                templateDT.Columns.Add("NOTE")
                templateDT.Columns.Add("STATUS")


                ld.Showloading()
                For i As Integer = 0 To gvVendor.RowCount - 1
                    ld.display = "Processing vendor " & i + 1 & " of " & gvVendor.RowCount
                    ' Progress is floored. With 3 rows it shows 33, 66 and then 100, and the last
                    ' row is set to 100 explicitly.
                    Dim nowDone As Integer = Math.Floor(((i + 1) * 100) / gvVendor.RowCount)
                    If gvVendor.RowCount = i + 1 Then nowDone = 100
                    ld.ValueProgBetween1to100 = nowDone

                    ' RowCount and GetVisibleRowHandle work in visible order, so the export
                    ' follows the grid's current sort and auto-filter rather than the underlying
                    ' table.
                    Dim rowHandle As Integer = gvVendor.GetVisibleRowHandle(i)
                    ' By position, GLacc fills CODE, vendorcode fills COMPANYNAME, verbal fills
                    ' CREDITTERM, CREDITLIMIT is fixed at "0", brn fills REGISTERNO and taxid
                    ' fills GSTNO. Every other column stays empty.
                    Dim tmpRowArr() As String = New String() {gvVendor.GetRowCellValue(rowHandle, "GLacc"), _
                                                       "", _
                                                       gvVendor.GetRowCellValue(rowHandle, "vendorcode"), _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       gvVendor.GetRowCellValue(rowHandle, "verbal"), _
                                                       "0", _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       gvVendor.GetRowCellValue(rowHandle, "brn"), _
                                                       gvVendor.GetRowCellValue(rowHandle, "taxid"), _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       ""}

                    templateDT.Rows.Add(tmpRowArr)

                Next
                ld.running = False
                ' frmExportXLS receives the table and target path through its fields before it is
                ' shown modally. The file is then opened with Process.Start.
                frmExportXLS.externalDataDT = templateDT
                frmExportXLS.fname = out_location
                frmExportXLS.ShowDialog()

                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Operation Completed.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Process.Start(out_location)
            End If
        End If
    End Sub

    Private Sub vendorItemReceiveReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles vendorItemReceiveReportToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.vendor_item_receive_report, False, Now, Now, "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub VendorItemSalesReportTransactionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VendorItemSalesReportTransactionToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.vendor_Item_Sales_ByMonth_Trans, False, Now, Now, "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub VendorAgingReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VendorAgingReportToolStripMenuItem.Click

        ' Builds a quoted IN list from the checkbox-selected rows, doubling any single quotes. For
        ' example, selecting vendors a and b gives " and v.vendor_uuid in ('a','b') ". With
        ' nothing selected the filter stays empty.
        Dim strWHERE As String = ""
        If gvVendor.SelectedRowsCount > 0 Then
            For s As Integer = 0 To gvVendor.SelectedRowsCount - 1
                Dim row As DataRow = gvVendor.GetDataRow(gvVendor.GetSelectedRows(s))
                If strWHERE <> "" Then strWHERE += ","
                strWHERE += "'" & Replace(row("vendor_uuid").ToString, "'", "''") & "'"
            Next
            strWHERE = " and v.vendor_uuid in (" & strWHERE & ") "
        End If

        Dim rptDB As New clsReportDB
        ' The report layout is loaded from the xreports folder under SettingLoc. clsReportDB then
        ' supplies its data using the vendor filter, and the report opens in a preview window.
        Dim xrptPL As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc + "xreports\VendorAgingReport.repx", True)

        rptDB.setReportDataSource(xrptPL, strWHERE, "", Nothing, "")

        Dim printTool = New DevExpress.XtraReports.UI.ReportPrintTool(xrptPL)
        printTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
    End Sub
End Class
