' Handlers for an item maintenance form. They move ingredients between the available list
' (gcIngre) and the item's ingredient list (gcIngreDtl), and write that list to the ingredredtl
' table. They also keep option groups in gcopt, set the batch mode from property grid edits, and
' build a "~~" separated string for the barcode printer. Focusing an item in gvItem sets
' selectedItemuuid, which the option and ingredient save handlers read later. The category combo's
' DropDown and DropDownClosed handlers share currentLoc and dropDownOpened, so they work only as a
' pair.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.TextEdit
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports System.Data.SqlClient
Imports DevExpress.XtraVerticalGrid.Events
Imports DevExpress.XtraVerticalGrid.Rows
Imports ixlavel
Imports DevExpress.XtraReports.UI
Imports JalveRio.clsEmployeeCommdtl4x
Partial Public Class frmItem4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts the focused ingredient back in the available list and takes it out of the item's list.
    ''' The master row is read again from ingre, skipping rows with offline 3, and each row returned
    ''' is added to gcIngre's table. The focused detail row is deleted whether or not the query
    ''' found anything.
    ''' </summary>
    Private Sub btnExcludeIngre_Click(sender As System.Object, e As System.EventArgs) Handles btnExcludeIngre.Click
        Dim vi As DataRow = gvIngreDtl.GetFocusedDataRow
        If vi Is Nothing Then Exit Sub

        Dim dbuuid As String = vi("ingreuuid")

        Dim sql = "SELECT ingreuuid, ingrename, usage, unituuid, unitname, remark FROM ingre" & _
            " where ingreuuid=@ingreuuid" & _
            " and (offline!=3 or offline is null)"
        Dim cmd As SqlCommand = getCmd()
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@ingreuuid", dbuuid)
        cmd.Connection.Open()
        ' Each row the reader returns becomes a new row in the available-ingredients table, with
        ' the same six columns copied.
        Dim dr As SqlDataReader = cmd.ExecuteReader
        While dr.Read
            Dim dt As DataTable = gcIngre.DataSource
            Dim workrow As DataRow = dt.NewRow
            workrow("ingreuuid") = dr("ingreuuid")
            workrow("ingrename") = dr("ingrename")
            workrow("usage") = dr("usage")
            workrow("unituuid") = dr("unituuid")
            workrow("unitname") = dr("unitname")
            workrow("remark") = dr("remark")
            dt.Rows.Add(workrow)
        End While
        dr.Close()
        cmd.Connection.Close()
        ' Deleting happens after the reader and connection are closed. Adding rows to gcIngre does
        ' not move focus in gvIngreDtl, so FocusedRowHandle still points at the excluded row.
        gvIngreDtl.DeleteRow(gvIngreDtl.FocusedRowHandle)
    End Sub
    ''' <summary>
    ''' Passes the whole detail DataTable to GenerateSQL.syncDatatable_database for table "ingredtl"
    ''' with key column "ingredtluuid". companyid and item.itemuuid go in as link columns.
    ''' </summary>
    Private Sub syncIngredientsDtl()
        Dim cmd As SqlCommand = getCmd()
        Dim link_col As New Dictionary(Of String, String)
        link_col.Add("companyid", WELSALIX3x.companyid)
        link_col.Add("itemuuid", item.itemuuid)
        GenerateSQL.syncDatatable_database(gcIngreDtl.DataSource, "ingredtl", cmd, link_col, "ingredtluuid", True)
    End Sub

    Private Sub btnSaveIngre_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveIngre.Click
        syncIngredientsDtl()
        MsgBox("Data saved.")
    End Sub

    ''' <summary>
    ''' Ticking automatic accounts locks the sales, purchase and cost-of-goods GL lookups, and
    ''' unticking unlocks all three.
    ''' </summary>
    Private Sub chkAutoAcc_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAutoAcc.CheckedChanged
        If chkAutoAcc.Checked Then
            leSalesGL.Enabled = False
            lePurchaseGL.Enabled = False
            leCogGL.Enabled = False
        Else
            leSalesGL.Enabled = True
            lePurchaseGL.Enabled = True
            leCogGL.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows 1-based row numbers in the indicator column, so row handle 0 shows "1". Negative
    ''' handles keep their default display.
    ''' </summary>
    Private Sub gvItem_CustomDrawRowIndicator(sender As System.Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvItem.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub
    ''' <summary>
    ''' Until loaded_bool is set, focus changes are ignored. After that, the focused item's price id
    ''' is looked up and the item is loaded with loaditem.
    ''' </summary>
    Private Sub gvItem_FocusedRowChanged(sender As System.Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvItem.FocusedRowChanged
        If loaded_bool = False Then Exit Sub

        Dim drv As DataRowView = gvItem.GetFocusedRow()
        If drv Is Nothing Then Exit Sub
        Dim itemuuid As String = drv("itemuuid")
        Dim str As String
        str = "Select priceuuid from itemprice where itemuuid = @itemuuid"
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = str
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        Dim dr As SqlDataReader
        ' With no itemprice row the empty string is passed on. With several rows the last one read
        ' wins.
        Dim itempriceuuid As String = ""
        dr = cmd.ExecuteReader
        If Not dr Is Nothing Then
            While dr.Read
                itempriceuuid = dr("priceuuid")
            End While
        End If
        cmd.Connection.Close()


        ' Both ids are kept for later handlers: btnAddOption stamps selectedItemuuid on new option
        ' rows, and btnIngreSave links the ingredient save to it.
        selectedItemPriceuuid = itempriceuuid
        selectedItemuuid = itemuuid
        loaditem(itemuuid, itempriceuuid, Nothing)

    End Sub
    ''' <summary>
    ''' Adds the option group chosen in leOption to the item's option table, but only if no row with
    ''' the same itemgroupuuid is already there.
    ''' </summary>
    Private Sub btnAddOption_Click(sender As System.Object, e As System.EventArgs) Handles btnAddOption.Click
        Dim dr As DataRowView = leOption.GetSelectedDataRow
        Dim itemgroupuuid As String = dr("itemgroupuuid").ToString
        Dim groupname As String = dr("groupname").ToString
        Dim grname As String = dr("itemgroupuuid").ToString
        Dim price As String = dr("price").ToString
        Dim item_group_category_name As String
        Dim sequence As String = dr("sequence").ToString
        item_group_category_name = dr("item_group_category_name").ToString
        Dim dt As DataTable = gcopt.DataSource
        Dim workrow As DataRow = dt.NewRow
        ' An empty igroupuuid marks the row as not yet stored. btnDeleteOption relies on this to
        ' skip the database update.
        workrow("igroupuuid") = ""
        workrow("groupname") = groupname
        workrow("itemgroupuuid") = grname
        workrow("price") = price
        workrow("itemuuid") = Me.selectedItemuuid
        workrow("item_group_category_name") = item_group_category_name
        ' The duplicate check matches on itemgroupuuid. Picking an already listed group leaves the
        ' table unchanged.
        Dim selectrows As DataRow() = dt.Select("itemgroupuuid='" & grname & "'")
        If selectrows.GetLength(0) <= 0 Then
            dt.Rows.Add(workrow)
        End If
    End Sub

    ''' <summary>
    ''' Removes the focused option row. If it has an igroupuuid, the item_group_item link is first
    ''' marked offline 3 in the database. An unsaved row (igroupuuid "") is only removed from the
    ''' local table.
    ''' </summary>
    Private Sub btnDeleteOption_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteOption.Click
        Dim drv As DataRowView = gvopt.GetFocusedRow()
        Dim dt As DataTable = gcopt.DataSource
        Dim itemgroupuuid As String = drv("itemgroupuuid")
        Dim igroupuuid As String = drv("igroupuuid")
        Dim itemuuid As String = drv("itemuuid")
        Dim selectrows As DataRow() = dt.Select("itemgroupuuid='" & itemgroupuuid & "'")
        If selectrows.GetLength(0) > 0 Then
            If igroupuuid <> "" Then
                Dim cmd As SqlCommand = getCmd()
                cmd.CommandText = "update item_group_item set offline = '3' where itemuuid=@itemuuid and igroupuuid=@igroupuuid"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                cmd.Parameters.AddWithValue("@igroupuuid", igroupuuid)
                cmd.Connection.Open()
                cmd.ExecuteNonQuery()
                cmd.Connection.Close()
            End If
            ' Only the first row matching the itemgroupuuid is removed. btnAddOption prevents
            ' duplicates, so there is normally just one.
            dt.Rows.Remove(selectrows(0))
        End If

    End Sub

    ''' <summary>
    ''' Same sync as syncIngredientsDtl, except the itemuuid link value comes from selectedItemuuid,
    ''' set when a row is focused in gvItem.
    ''' </summary>
    Private Sub btnIngreSave_Click(sender As System.Object, e As System.EventArgs) Handles btnIngreSave.Click
        Dim cmd As SqlCommand = getCmd()
        Dim link_col As New Dictionary(Of String, String)
        link_col.Add("companyid", WELSALIX3x.companyid)
        link_col.Add("itemuuid", selectedItemuuid)
        GenerateSQL.syncDatatable_database(gcIngreDtl.DataSource, "ingredtl", cmd, link_col, "ingredtluuid", True)
        MessageBox.Show("Inserted")
    End Sub

    ''' <summary>
    ''' Keeps the batch setting in line with the stock-control flags. The combo editor named
    ''' "cbobatch" is found first so it can be enabled or disabled along with the batch row.
    ''' </summary>
    Private Sub PropertyGridControl1_CellValueChanged(sender As System.Object, e As DevExpress.XtraVerticalGrid.Events.CellValueChangedEventArgs) Handles PropertyGridControl1.CellValueChanged
        Dim row As DevExpress.XtraVerticalGrid.Rows.BaseRow = e.Row
        Dim ricbo As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        For Each ri As RepositoryItem In PropertyGridControl1.RepositoryItems
            If ri.Name = "cbobatch" Then
                ricbo = ri
                Exit For
            End If
        Next

        Select Case row.Name
            Case "rowphysical_check"
                ' Physical check with no serial control gives "Auto Fifo". Any other combination
                ' gives "Ignore". Both branches leave the batch editor enabled.
                If itemProp.physical_check = True And itemProp.serialControl = False Then

                    itemProp.batch = "Auto Fifo"
                    ricbo.Enabled = True

                    itemProp.batch_enable(True, PropertyGridControl1)
                Else
                    itemProp.batch = "Ignore"
                    ricbo.Enabled = True
                    itemProp.batch_enable(True, PropertyGridControl1)
                End If
            Case "rowserialControl"
                ' Serial control forces "Ignore" and locks the batch editor. Turning it off
                ' re-enables the editor with "Auto Fifo" only when physical check is on. Otherwise
                ' nothing changes.
                If itemProp.serialControl = True Then
                    itemProp.batch = "Ignore"
                    ricbo.Enabled = False

                    itemProp.batch_enable(False, PropertyGridControl1)
                Else
                    If itemProp.serialControl = False And itemProp.physical_check = True Then

                        If itemProp.physical_check = True Then
                            itemProp.batch = "Auto Fifo"

                        Else
                            itemProp.batch = "Ignore"

                        End If

                        ricbo.Enabled = True
                        itemProp.batch_enable(True, PropertyGridControl1)
                    End If

                End If
            Case "rowserial_Ctrl_online"
                ' Online serial control, once on, forces "Ignore" and locks batch editing. Turning
                ' it off does nothing here.
                If itemProp.serial_Ctrl_online = True Then
                    itemProp.batch = "Ignore"
                    ricbo.Enabled = False

                    itemProp.batch_enable(False, PropertyGridControl1)
                End If

            ' The remaining rows are listed but take no action when changed.
            Case "rowconsignment_product"
            Case "rowredeemable_using_points"

            Case "rowdisplay_at_posmarket"
            Case "rowprovide_1st_level_employeecomm"
                If itemProp.provide_1st_level_employeecomm = True Then

                End If

            Case "rowprovide_1st_level_employeecomm_value"


            Case "rowavailable_to_all_branches"
            Case "rowavailable_to_all_member_categories"
            Case "rowmust_change_price_on_the_fly"
            Case "rowmust_change_quantity_on_the_fly"
            Case "rowcalculate_quantity_from_receipt_issue_time"
            Case "rowautopetty_cash_out_each_transaction"
            Case "rowauto_hide_enable_required"
            Case "rowmust_insert_service_by_onthe_fly"
            Case "rowauto_add_to_locker"
            Case "rowauto_add_to_locker_number"
            Case "rowprice_changeable"
            Case "rowcustomer_check"
            Case "rowmfg_expiry_control"
            Case "rowcustom_expiry_control"
            Case "rownon_profit"
            Case "rowbatch"
        End Select
    End Sub
    ''' <summary>
    ''' Builds the barcode label text by joining the fields with "~~" in a fixed order, which the
    ''' printer form receives whole. The final field, weight, has no trailing separator.
    ''' </summary>
    Private Sub tsPrintBarcode_Click(sender As System.Object, e As System.EventArgs) Handles tsPrintBarcode.Click
        Dim text2gen As String = ""

        text2gen = text2gen & txtMfgCode.Text & "~~"
        text2gen = text2gen & txtItemPrice.Text & "~~"



        text2gen = text2gen & txtItemName.Text & "~~"
        text2gen = text2gen & txtDesc.Text & "~~"
        text2gen = text2gen & itemProp.nickname & "~~"

        Dim taxcls As New ixlavel.clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)
        Dim taxstr As String
        taxstr = taxcls.getTaxChargeString(cboTaxType.Text, txtTaxAmount.Text)
        ' A tax string without "incl" gets " excl" appended, so the label always shows which way
        ' tax applies.
        If taxstr.Contains("incl") = False Then
            taxstr = taxstr & " excl"
        End If
        ' A tax amount that Val reads as zero, such as "0.00", clears the tax text entirely.
        If Val(txtTaxAmount.Text) = 0 Then taxstr = ""
        ' "~~~~" leaves an empty field between the tax text and the category name.
        text2gen = text2gen & taxstr & "~~~~"
        text2gen = text2gen & inventory3x_cls.getCategoryName(cboCategory.SelectedValue) & "~~"
        text2gen = text2gen & cboType.Text & "~~"

        text2gen = text2gen & itemProp.workmanship & "~~"
        text2gen = text2gen & itemProp.weight_kg

        ' The text is set on the printer form before ShowDialog, and the dialog is modal, so this
        ' handler waits until printing is closed.
        frmBarcodePrinter3x.barcode2Print = text2gen
        frmBarcodePrinter3x.ShowDialog()
    End Sub

    ''' <summary>
    ''' Widens the open list to the form's width minus 10. The combo is moved onto the form at x 0,
    ''' keeping its old Y value. currentLoc is saved first so DropDownClosed can put it back.
    ''' </summary>
    Private Sub cboCategory_DropDown(sender As Object, e As EventArgs) Handles cboCategory.DropDown
        currentLoc = cboCategory.Location
        cboCategory.DropDownWidth = Me.Width - 10
        cboCategory.Parent = Me
        dropDownOpened = True
        cboCategory.Location = New Point(0, currentLoc.Y)
    End Sub

    Private Sub cboCategory_DropDownClosed(sender As Object, e As EventArgs) Handles cboCategory.DropDownClosed
        ' The flag makes sure the restore runs only after a matching DropDown. It returns the
        ' combo to SplitContainer2.Panel1 at its saved location.
        If dropDownOpened Then
            dropDownOpened = False
            Dim savedSelectedValue As String = cboCategory.SelectedValue
            cboCategory.Parent = Me.SplitContainer2.Panel1
            cboCategory.Location = currentLoc

            ' The value is saved before the move and set again afterwards so the chosen category
            ' survives the change of parent. With no category chosen (the list closed by Escape) there is
            ' none to set back: a list control refuses Nothing as a value.
            If savedSelectedValue IsNot Nothing Then cboCategory.SelectedValue = savedSelectedValue
        End If
    End Sub
End Class
