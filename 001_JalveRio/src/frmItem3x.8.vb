' The form's handlers manage an item's price rows, item sets, vendor prices and several related
' dialogs. The price add, update and remove handlers read a clsItemPriceProperties object from the
' propPrice grid, pass its fields to inventory3x_cls, reload gvPrice through populatePricesGV and
' clear selectedItemPriceuuidClicked. A minQty of -1 marks the new pricing format and any other
' value marks the old one. Adding offers to delete the other format's rows first, and updating
' rejects any change of format. Vendor prices and the MIN_LEN_MFGCODE configuration value are
' written directly with a SqlCommand from getCmd.
Imports System.Data.SqlClient
Imports Winsoft.Ocr
Imports System.Data.SQLite
Imports ixlavel.WelsalixOnline
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraTreeList.Nodes
Imports System.Security.Cryptography
Partial Public Class frmItem3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Removes the first selected price row through removeMemDisc, which reports a record that
    ''' cannot be removed by returning -1. The grid is reloaded whether or not anything was removed.
    ''' </summary>
    Private Sub btnMemRemove_Click(sender As Object, e As EventArgs) Handles btnMemRemove.Click
        If gvPrice.SelectedRowsCount > 0 Then
            Dim _priceuuid As String = ""
            ' If the cell cannot be converted to a String (a DBNull value, for instance), the
            ' exception is swallowed and _priceuuid stays empty, so the removal below is skipped.
            Try
                _priceuuid = gvPrice.GetDataRow(gvPrice.GetSelectedRows(0))("priceuuid")
            Catch ex As Exception

            End Try

            If _priceuuid <> "" Then
                If inventory3x_cls.removeMemDisc(_priceuuid) = -1 Then
                    MsgBox("This record cannot be removed.")
                Else
                    MsgBox("Member discount removed.")
                End If
            End If
            ' Reloading passes selectedItemPriceuuid along; any failure is shown as a message
            ' rather than ending the handler.
            Try
                populatePricesGV(item.itemuuid, WELSALIX3x.locuuid, selectedItemPriceuuid)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' With the clicked marker cleared, btnMemUpdate reports "No price selected" until
            ' another price row is clicked.
            selectedItemPriceuuidClicked = ""
        End If
    End Sub

    ''' <summary>
    ''' Adds a price row for the current item. There are three paths: new format while old rows
    ''' exist, old format while new rows exist, and no conflict, which adds without asking.
    ''' </summary>
    Private Sub btnMemInsert_Click(sender As Object, e As EventArgs) Handles btnMemInsert.Click
        ' An empty itemuuid means the item has not been saved yet, and a price row needs the
        ' item's uuid.
        If item.itemuuid = "" Then
            frmTopMsgBox.showMsg("Please save new item first.", True, "OK", True, "", False, "", False, 1000, False, True)
            Exit Sub
        End If

        Dim pricingObj As clsItemPriceProperties
        pricingObj = propPrice.SelectedObject

        ' The new format needs a non-zero upper quantity. For example, minQty -1 with qtyTo 0
        ' stops here, while minQty -1 with qtyTo 10 continues.
        If pricingObj.minQty = -1 And pricingObj.qtyTo = 0 Then
            frmTopMsgBox.showMsg("'Quantity To' cannot be 0 for new pricing format.", True, "OK", True, "", False, "", False, 1000, False, True)
            Exit Sub
        End If

        ' This branch runs when a new-format price is added while old-format rows exist. The user
        ' is warned and then asked. Yes deletes every old-format row and adds the new one; No adds
        ' nothing, but the grid is still reloaded at the end.
        If pricingObj.minQty = -1 And inventory3x_cls.isOldPriceFormatExist(item.itemuuid) = True Then
            frmTopMsgBox.showMsg("You cannot mix new and old pricing format for an item.", True, "OK", True, "", False, "", False, 1000, False, True)

            Dim txt As String = "Do you want to delete all old pricing format?"
            Dim cap As String = "Update Pricing Format"

            ' MsgBoxStyle values are bit flags combined by addition: DefaultButton2 makes No the
            ' default, Critical sets the icon and YesNo sets the buttons.
            Dim icon As MsgBoxStyle = MsgBoxStyle.DefaultButton2 + _
               MsgBoxStyle.Critical + MsgBoxStyle.YesNo
            Dim result As MsgBoxResult = MsgBox(txt, icon, cap)

            If result = MsgBoxResult.Yes Then
                ' The old-format rows are removed before addMemDisc runs, so the item never holds
                ' both formats at once.
                inventory3x_cls.forceRemoveMemPrice(item.itemuuid, "old")
                Dim objectWeek As String = generateWeekStr()
                '''' ------------ Add Price
                inventory3x_cls.addMemDisc(item.itemuuid,
                                                pricingObj.totalPrice.ToString,
                                                pricingObj.memberCat,
                                                pricingObj.disc.ToString,
                                                pricingObj.discType,
                                                pricingObj.unit,
                                                pricingObj.promoStartDatetime,
                                                pricingObj.promoEndDatetime,
                                                pricingObj.minQty,
                                                cbocosttype.Text,
                                                txtcost.Text,
                                                pricingObj.allowQtyToChange,
                                                pricingObj.promoStartTime,
                                                pricingObj.promoEndTime,
                                                pricingObj.promoTimeType,
                                                pricingObj.MemberFixPrice.ToString,
                                                pricingObj.fix_and_force_display_price,
                                                txtMinPrice.Text,
                                                pricingObj.priceTitle,
                                                pricingObj.availableToAllBranches,
                                                pricingObj.availableToAllMemberCategory,
                                                pricingObj.qtyFr,
                                                pricingObj.qtyTo,
                                                objectWeek,
                                                pricingObj.paymentType,
                                                pricingObj.initiateAction,
                                                pricingObj.expiryAction,
                                                CStr(pricingObj.membershipCutOffDay),
                                                CStr(pricingObj.membershipCutOffMonth),
                                                pricingObj.priceCode,
                                                pricingObj.price_changeable)
                '''' ------------ Add Price
                frmTopMsgBox.showMsg("Member/Promotion discount added.", True, "", False, "", False, "", False, 1000, True, True)
            End If
        ElseIf pricingObj.minQty > -1 And inventory3x_cls.isNewPriceFormatExist(item.itemuuid) = True Then

            ' This branch mirrors the one above: an old-format price (minQty of 0 or more) is
            ' added while new-format rows exist.
            clsTopMostMessageBox.Show("", "You cannot mix old and new pricing format for an item.",
                        MessageBoxButtons.OK, MessageBoxIcon.Error)

            Dim txt As String = "Do you want to delete all new pricing format?"
            Dim cap As String = "Update Pricing Format"

            Dim icon As MsgBoxStyle = MsgBoxStyle.DefaultButton2 + _
               MsgBoxStyle.Critical + MsgBoxStyle.YesNo
            Dim result As MsgBoxResult = MsgBox(txt, icon, cap)

            If result = MsgBoxResult.Yes Then
                ' The "new" rows are deleted before the old-format row is added, for the same
                ' reason as in the other branch.
                inventory3x_cls.forceRemoveMemPrice(item.itemuuid, "new")
                Dim objectWeek As String = generateWeekStr()
                '''' ------------ Add Price
                inventory3x_cls.addMemDisc(item.itemuuid,
                                                pricingObj.totalPrice.ToString,
                                                pricingObj.memberCat,
                                                pricingObj.disc.ToString,
                                                pricingObj.discType,
                                                pricingObj.unit,
                                                pricingObj.promoStartDatetime,
                                                pricingObj.promoEndDatetime,
                                                pricingObj.minQty,
                                                cbocosttype.Text,
                                                txtcost.Text,
                                                pricingObj.allowQtyToChange,
                                                pricingObj.promoStartTime,
                                                pricingObj.promoEndTime,
                                                pricingObj.promoTimeType,
                                                pricingObj.MemberFixPrice.ToString,
                                                pricingObj.fix_and_force_display_price,
                                                txtMinPrice.Text,
                                                pricingObj.priceTitle,
                                                pricingObj.availableToAllBranches,
                                                pricingObj.availableToAllMemberCategory,
                                                pricingObj.qtyFr,
                                                pricingObj.qtyTo,
                                                objectWeek,
                                                pricingObj.paymentType,
                                                pricingObj.initiateAction,
                                                pricingObj.expiryAction,
                                                CStr(pricingObj.membershipCutOffDay),
                                                CStr(pricingObj.membershipCutOffMonth),
                                                pricingObj.priceCode,
                                                pricingObj.price_changeable)
                '''' ------------ Add Price
                clsTopMostMessageBox.Show("", "Member/Promotion discount added.",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            ' No conflicting format exists, so the row is added without a prompt. Arguments are
            ' positional, so their order must match addMemDisc's parameter list. Cost type, cost
            ' and minimum price come from the form controls, not from pricingObj.
            Dim objectWeek As String = generateWeekStr()
            '''' ------------ Add Price
            inventory3x_cls.addMemDisc(item.itemuuid,
                                            pricingObj.totalPrice.ToString,
                                            pricingObj.memberCat,
                                            pricingObj.disc.ToString,
                                            pricingObj.discType,
                                            pricingObj.unit,
                                            pricingObj.promoStartDatetime,
                                            pricingObj.promoEndDatetime,
                                            pricingObj.minQty,
                                            cbocosttype.Text,
                                            txtcost.Text,
                                            pricingObj.allowQtyToChange,
                                            pricingObj.promoStartTime,
                                            pricingObj.promoEndTime,
                                            pricingObj.promoTimeType,
                                            pricingObj.MemberFixPrice.ToString,
                                            pricingObj.fix_and_force_display_price,
                                            txtMinPrice.Text,
                                            pricingObj.priceTitle,
                                            pricingObj.availableToAllBranches,
                                            pricingObj.availableToAllMemberCategory,
                                            pricingObj.qtyFr,
                                            pricingObj.qtyTo,
                                            objectWeek,
                                            pricingObj.paymentType,
                                            pricingObj.initiateAction,
                                            pricingObj.expiryAction,
                                            CStr(pricingObj.membershipCutOffDay),
                                            CStr(pricingObj.membershipCutOffMonth),
                                            pricingObj.priceCode,
                                            pricingObj.price_changeable)
            '''' ------------ Add Price
            MsgBox("Member/Promotion discount added.")
        End If
        ' Clearing item.priceuuid and reloading happen on every path, including when the user
        ' answered No.
        Try
            item.priceuuid = ""
            populatePricesGV(item.itemuuid, WELSALIX3x.locuuid, selectedItemPriceuuid)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        selectedItemPriceuuidClicked = ""
    End Sub

    ''' <summary>
    ''' Returns 1 when priceuuid may be the item's default price at the current location, and 0
    ''' otherwise. A default row has no membership category, a min_qty of 0, and either no
    ''' effective_fr or one dated before 2010. With no such rows the result is 1. With exactly one,
    ''' it is 1 only if that row is priceuuid. With two or more, it is 0. Example: a single matching
    ''' row "A" gives 1 for "A" and 0 for "B".
    ''' </summary>
    Private Function checkDefaultPrice(itemuuid As String, priceuuid As String) As Integer
        ' COALESCE turns a null effective_fr year into '0' in fr_year, but the code below reads
        ' only the row count and priceuuid.
        Dim sql As String = "select priceuuid, membership_category_uuid, min_qty, COALESCE(datepart(year,effective_fr), '0') as fr_year from itemprice" & _
        " where (membership_category_uuid = '' or membership_category_uuid is null) and min_qty = '0' and (effective_fr is null or effective_fr = '' or datepart(year,effective_fr) < '2010') and itemuuid=@itemuuid" _
        & " and locuuid = @locuuid;"
        Dim dar As New DataTable
        Dim adp = getAdp(sql)
        ' If(x, "") substitutes an empty string for Nothing, so the parameter always carries a
        ' value.
        adp.SelectCommand.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
        adp.Fill(dar)
        ' The priceuuid comparison decides between 1 and 0 only when exactly one candidate default
        ' row exists.
        If dar.Rows.Count = 1 Then
            If dar(0)("priceuuid") = priceuuid Then Return 1
            Return 0
        ElseIf dar.Rows.Count = 0 Then
            Return 1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Updates the selected price row. It requires a selected grid row, rejects format changes in
    ''' either direction, and writes only if a price row has been clicked
    ''' (selectedItemPriceuuidClicked is not empty).
    ''' </summary>
    Private Sub btnMemUpdate_Click(sender As Object, e As EventArgs) Handles btnMemUpdate.Click
        If gvPrice.SelectedRowsCount > 0 Then
            Dim pricingObj As clsItemPriceProperties
            pricingObj = propPrice.SelectedObject
            ' Compares the edited minQty with the stored min_qty of the selected row. Edited -1
            ' against stored 0 blocks old-to-new, and edited 2 against stored -1 blocks
            ' new-to-old. Updates within the same format pass both checks.
            If pricingObj.minQty = -1 And (gvPrice.GetDataRow(gvPrice.GetSelectedRows(0))("min_qty") <> -1) Then
                clsTopMostMessageBox.Show("Apply New Pricing Format Error", "You cannot update old pricing format to new pricing format.",
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            ElseIf pricingObj.minQty > -1 And (gvPrice.GetDataRow(gvPrice.GetSelectedRows(0))("min_qty") = -1) Then
                clsTopMostMessageBox.Show("Apply Old Pricing Format Error", "You cannot update new pricing format to old pricing format.",
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The row to update is taken from the grid's selected row, not from
            ' selectedItemPriceuuidClicked, which serves only as a clicked marker.
            Dim _priceuuid As String = gvPrice.GetDataRow(gvPrice.GetSelectedRows(0))("priceuuid")
            If selectedItemPriceuuidClicked <> "" Then
                ' Unlike addMemDisc, updateMemDisc takes the priceuuid first and no minimum price
                ' text. The positional order must match its parameter list.
                Dim objectWeek As String = generateWeekStr()
                '''' ------------ Update Price
                inventory3x_cls.updateMemDisc(_priceuuid,
                                                item.itemuuid,
                                            pricingObj.totalPrice.ToString,
                                            pricingObj.memberCat,
                                            pricingObj.disc.ToString,
                                            pricingObj.discType,
                                            pricingObj.unit,
                                            pricingObj.promoStartDatetime,
                                            pricingObj.promoEndDatetime,
                                            pricingObj.minQty,
                                            cbocosttype.Text,
                                            txtcost.Text,
                                            pricingObj.allowQtyToChange,
                                            pricingObj.promoStartTime,
                                            pricingObj.promoEndTime,
                                            pricingObj.promoTimeType,
                                            pricingObj.MemberFixPrice.ToString,
                                            pricingObj.fix_and_force_display_price,
                                            pricingObj.priceTitle,
                                            pricingObj.availableToAllBranches,
                                            pricingObj.availableToAllMemberCategory,
                                            pricingObj.qtyFr,
                                            pricingObj.qtyTo,
                                            objectWeek,
                                            pricingObj.paymentType,
                                            pricingObj.initiateAction,
                                            pricingObj.expiryAction,
                                            CStr(pricingObj.membershipCutOffDay),
                                            CStr(pricingObj.membershipCutOffMonth),
                                            pricingObj.priceCode,
                                            pricingObj.price_changeable)
                '''' ------------ Update Price
                clsTopMostMessageBox.Show("", "Member/Promotion discount updated.",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)


                Try
                    ' Passing the just-updated _priceuuid to the reload, instead of
                    ' selectedItemPriceuuid as the other handlers do.
                    populatePricesGV(item.itemuuid, WELSALIX3x.locuuid, _priceuuid)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                ' The unit combo is set to the updated price's unit only when the item has no
                ' old-format rows left.
                If Not inventory3x_cls.isOldPriceFormatExist(item.itemuuid) Then
                    cboUnit.SelectedValue = pricingObj.unit
                End If
                _priceuuid = ""
                ' Clearing the marker forces a fresh row click before the next update is accepted.
                selectedItemPriceuuidClicked = ""
            Else
                clsTopMostMessageBox.Show("", "No price selected",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only checks that an item is loaded; no photo is taken in this handler.
    ''' </summary>
    Private Sub btnWebCam_Click(sender As Object, e As EventArgs) Handles btnWebCam.Click
        If item.itemuuid = "" Then
            MsgBox("Please select a item before taking photo")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Removes the set whose uuid is in column index 4 of the current row of dgwItemSetsList. Any
    ''' exception in the outer block, such as a Nothing CurrentRow, is reported as "No set is
    ''' selected". Errors while refreshing are caught separately and show their own message.
    ''' </summary>
    Private Sub btnRemoveSet_Click(sender As Object, e As EventArgs) Handles btnRemoveSet.Click
        Try

            Dim item_uuid As String = dgwItemSetsList.Item(4, dgwItemSetsList.CurrentRow.Index).Value.ToString
            inventory3x_cls.removeItemSet(item_uuid)
            MsgBox("Set removed.")
            Try
                ' Both the available-sets combo and the sets grid are refreshed, so they reflect
                ' the removal.
                inv_frm_cls.populateSets(cboAvailableSets, item.itemuuid)
                inv_frm_cls.populateSetsDataGrid(dgwItemSetsList, item.itemuuid)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Catch ex As Exception
            MsgBox("No set is selected")
        End Try
    End Sub

    ''' <summary>
    ''' On first display, getProperties returns a list of property ids, and LoadProperty(1) runs
    ''' only when id 1 is in it.
    ''' </summary>
    Private Sub frmItem3x_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim plist As List(Of Integer) = inventory3x_cls.getProperties()
        If plist.Contains(1) = True Then
            LoadProperty(1)
        End If
    End Sub

    ''' <summary>
    ''' The item's uuid, name (as itemcode) and cost type, plus the serial-list button state from
    ''' itemProp.serialControl, are set before ShowDialog so the dialog has them when it opens.
    ''' </summary>
    Private Sub tsBatches_Click(sender As Object, e As EventArgs) Handles tsBatches.Click
        frmBatches.itemuuid = item.itemuuid
        frmBatches.itemcode = item.name
        frmBatches.costtype = item.costtype
        frmBatches.btnSerialList.Enabled = itemProp.serialControl
        frmBatches.ShowDialog()
    End Sub

    ''' <summary>
    ''' The item uuid is handed to the serial list dialog before it is shown modally.
    ''' </summary>
    Private Sub tsBtnBarcodeList_Click(sender As Object, e As EventArgs) Handles tsBtnBarcodeList.Click
        frmItemSerialList.selectedItemuuid = item.itemuuid
        frmItemSerialList.ShowDialog()
    End Sub

    ''' <summary>
    ''' Disposing the default frmSetting3x instance makes Show create a fresh one. The node whose
    ''' "Setting" field is "Item" is then focused and contact is called. Any exception is ignored.
    ''' </summary>
    Private Sub tsBtnSetting_Click(sender As Object, e As EventArgs) Handles tsBtnSetting.Click
        frmSetting3x.Dispose()
        Try
            frmSetting3x.Show()
            Dim findNode As TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Item")
            If findNode IsNot Nothing Then
                frmSetting3x.SettingList.FocusedNode = findNode
                frmSetting3x.contact()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the shortest non-empty manufacturer code length among the company's items under
    ''' MIN_LEN_MFGCODE for the company and current branch. One command and connection serve all
    ''' three statements. Parameters are cleared before each statement because the names repeat.
    ''' </summary>
    Private Sub SetMinLenMfgCode()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.Clear()
        cmd.CommandText = "select min(len(mfgcode)) as MinLenMfgCode from inventoryitem where companyid=@companyid and mfgcode <> ''"
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        Dim MinLenMfgCode As Integer = 0
        Try
            ' When no item has a mfgcode, MIN returns NULL, CInt throws, and the value falls back
            ' to 0. Example: codes "AB12" and "XYZ" give 3.
            MinLenMfgCode = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            MinLenMfgCode = 0
        End Try

        cmd.Parameters.Clear()
        cmd.CommandText = "select count(configuration_key) as rec_count from configuration where configuration_key = 'MIN_LEN_MFGCODE' and companyid=@companyid and branchuuid = @branchuuid"
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
        ' An existing row is updated with offline '2'; otherwise a new row is inserted with
        ' offline '1'.
        Dim objCount As Integer = CInt(cmd.ExecuteScalar())
        If objCount > 0 Then
            cmd.Parameters.Clear()
            cmd.CommandText = "update configuration set configuration_value = @value" _
            & ", last_modified = @last_modified" _
            & ", offline = '2' where companyid = @companyid and branchuuid = @branchuuid and configuration_key = 'MIN_LEN_MFGCODE'"
            ' Trim on the Integer yields its text form, so 3 is stored as "3".
            cmd.Parameters.AddWithValue("@value", Trim(MinLenMfgCode))
            ' Timestamps are sent as formatted text, for example 14:05:09 on a given day becomes
            ' "yyyy-MM-dd 14:05:09".
            cmd.Parameters.AddWithValue("@last_modified", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            cmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
            cmd.ExecuteNonQuery()
        Else
            cmd.Parameters.Clear()
            cmd.CommandText = "insert into configuration(configuration_key, configuration_value, date_added, companyid, branchuuid, offline) values( " & _
            "'MIN_LEN_MFGCODE', " & _
            "@value, @date_added, @companyid, @branchuuid, " & _
            "'1');"
            cmd.Parameters.AddWithValue("@value", Trim(MinLenMfgCode))
            cmd.Parameters.AddWithValue("@date_added", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            cmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid's columns on every call, then adds one row per vendor_item record for the
    ''' company and item that is not marked offline 3. The row array must follow column order.
    ''' currencyuuid fills the hidden "currency" column, and code fills the visible "Currency"
    ''' column.
    ''' </summary>
    Private Sub populateVendorItem(ByRef ctrl As DataGridView, itemuuid As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Try
            ' Clearing rows and columns first keeps repeated calls from duplicating columns.
            ctrl.Rows.Clear()
            ctrl.Columns.Clear()
            ctrl.Columns.Add("priceid", "priceid")
            ctrl.Columns("priceid").Width = 30
            ctrl.Columns("priceid").Visible = False

            ctrl.Columns.Add("vendoritemuuid", "vendoritemuuid")
            ctrl.Columns("vendoritemuuid").Width = 100
            ctrl.Columns("vendoritemuuid").Visible = False

            ctrl.Columns.Add("itemuuid", "itemuuid")
            ctrl.Columns("itemuuid").Visible = False
            ctrl.Columns("itemuuid").Width = 100

            ctrl.Columns.Add("vendoruuid", "vendoruuid")
            ctrl.Columns("vendoruuid").Width = 100
            ctrl.Columns("vendoruuid").Visible = False

            ctrl.Columns.Add("vendorcode", "Vendor")
            ctrl.Columns("vendorcode").Width = 100
            ctrl.Columns("vendorcode").Visible = True

            ctrl.Columns.Add("currency", "currency")
            ctrl.Columns("currency").Width = 100
            ctrl.Columns("currency").Visible = False

            ctrl.Columns.Add("code", "Currency")
            ctrl.Columns("code").Width = 60
            ctrl.Columns("code").Visible = True

            ctrl.Columns.Add("price", "price")
            ctrl.Columns("price").Width = 90
            ctrl.Columns("price").Visible = True
            ' The display format shows prices with two decimals, matching the text built for each
            ' row below.
            ctrl.Columns("price").DefaultCellStyle.Format = "0.00"

            ctrl.Columns.Add("fromdate", "Effective From")
            ctrl.Columns("fromdate").Width = 170
            ctrl.Columns("fromdate").Visible = True

            ctrl.Columns.Add("todate", "Effective To")
            ctrl.Columns("todate").Width = 170
            ctrl.Columns("todate").Visible = True

            cmd.Parameters.Clear()
            ' Left joins keep vendor items with no matching vendor or currency. vendorcode and
            ' code then arrive as DBNull and become empty text through ToString.
            cmd.CommandText = "select vitm.priceid,vitm.vendoritemuuid,vitm.itemuuid,vitm.vendoruuid,vitm.companyid,vitm.price,vitm.currencyuuid,vitm.offline,vitm.fromdate,vitm.todate,vd.vendorcode,cr.code " & _
    " from vendor_item vitm " & _
    " left join vendor vd on vitm.vendoruuid = vd.vendor_uuid " & _
    " left join currencies cr on vitm.currencyuuid = cr.currencies_uuid " & _
    " where vitm.companyid = @companyid and (vitm.offline != 3 or vitm.offline = '' or vitm.offline is null) " & _
    " and vitm.itemuuid = @itemuuid"
            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            Dim rd As SqlDataReader = cmd.ExecuteReader
            While rd.Read
                ' Format with "##0.00" gives, for example, 5 as "5.00" and 1234.5 as "1234.50".
                Dim row() As String = {rd("priceid").ToString _
            , rd("vendoritemuuid").ToString _
            , rd("itemuuid").ToString _
            , rd("vendoruuid").ToString _
            , rd("vendorcode").ToString _
            , rd("currencyuuid").ToString _
            , rd("code").ToString _
            , Format(rd("price"), "##0.00") _
            , rd("fromdate").ToString _
            , rd("todate").ToString}
                ctrl.Rows.Add(row)
            End While
            rd.Close()
            ' The connection is closed on success here and in the Catch block on error.
            cmd.Connection.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            cmd.Connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Binds the combo to the company's currencies not marked offline 3, with the default currency
    ''' first through the descending sort. SelectedIndex -1 leaves nothing chosen, which
    ''' tsAttachVendor treats as no currency.
    ''' </summary>
    Private Sub populateCurrency(ByRef ctrl As ComboBox)
        Dim dar As New DataTable
        Dim adp = getAdp("Select currencies_uuid, code, default_currency From currencies where " & _
               " companyid=@companyid AND (offline != 3 or offline = '' or offline is null) order by default_currency desc")
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dar)
        ctrl.DataSource = dar
        ctrl.DisplayMember = "code"
        ctrl.ValueMember = "currencies_uuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Validates the date range, then inserts only when both a vendor and a currency are chosen.
    ''' Otherwise nothing happens and no message is shown. Each call makes a new GUID, so repeated
    ''' clicks add separate rows.
    ''' </summary>
    Private Sub tsAttachVendor_Click(sender As Object, e As EventArgs) Handles tsAttachVendor.Click
        If dtpFromDate.Value > dtpToDate.Value Then
            MsgBox("Date Effective From cannot larger than Effective To")
            Exit Sub
        End If
        If Not cboVendor.SelectedIndex = -1 And Not cboCurrency.SelectedIndex = -1 Then
            Dim vendoruuid As String = cboVendor.SelectedValue.ToString
            Dim currencyuuid As String = cboCurrency.SelectedValue
            Dim vendoritemuuid As String = System.Guid.NewGuid.ToString
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.Parameters.Clear()
            ' The legacy currency column is always written as '0', and the chosen currency goes
            ' into currencyuuid.
            cmd.CommandText = "insert into vendor_item (vendoritemuuid, itemuuid, vendoruuid, companyid, price, currency, fromdate, todate, currencyuuid, offline) values( " & _
                "@vendoritemuuid, @itemuuid, @vendoruuid, @companyid, @price, '" & "0" & "', @fromdate, @todate, " & _
                "@currencyuuid, '1');"
            cmd.Parameters.AddWithValue("@vendoritemuuid", vendoritemuuid)
            cmd.Parameters.AddWithValue("@itemuuid", If(item.itemuuid, ""))
            cmd.Parameters.AddWithValue("@vendoruuid", vendoruuid)
            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            ' The price is sent as the textbox text, so the database performs the conversion to a
            ' number.
            cmd.Parameters.AddWithValue("@price", If(txtPrice.Text, ""))
            ' Both dates are stored at midnight. A From value of 14:30 on a day is saved as
            ' 00:00:00 of that day.
            cmd.Parameters.AddWithValue("@fromdate", dtpFromDate.Value.ToString("yyyy-MM-dd 00:00:00"))
            cmd.Parameters.AddWithValue("@todate", dtpToDate.Value.ToString("yyyy-MM-dd 00:00:00"))
            cmd.Parameters.AddWithValue("@currencyuuid", If(currencyuuid, ""))
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            ' The grid is refreshed before the input controls are reset, so the new row is visible
            ' at once.
            populateVendorItem(dgwVendor, item.itemuuid)
            MsgBox("Vendor item saved")
            ResetVendorInfo()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when at least one vendor_item row has this uuid and offline &lt;&gt; 3. In SQL
    ''' a NULL offline fails that comparison, so such rows are not counted, unlike in
    ''' populateVendorItem, which includes null or empty offline.
    ''' </summary>
    Private Function isVendorItemExist(vendoritemuuid As String) As Boolean
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.Clear()
        cmd.CommandText = "select count(vendoritemuuid) as rec_count from vendor_item where offline <> 3 and vendoritemuuid = @vendoritemuuid"
        cmd.Parameters.AddWithValue("@vendoritemuuid", If(vendoritemuuid, ""))
        Dim rec_count As Integer = CInt(cmd.ExecuteScalar)
        cmd.Connection.Close()
        If rec_count > 0 Then Return True
        Return False
    End Function
End Class
