' Backs part of the item editor: linking sets to an item, maintaining its member and promotion
' price rows, recording vendor prices, and opening related dialogs. Price handlers read a
' clsItemPriceProperties object from the propPrice property grid and pass it to inventory3x_cls.
' They then reload the price grid through populatePricesGV and clear selectedItemPriceuuidClicked,
' which btnMemUpdate_Click checks before it updates. A minQty of -1 marks the new pricing format
' and a value of 0 or more marks the old one; insert and update refuse to mix the two for one
' item. Vendor prices are written with direct SqlCommand calls and then reloaded into dgwVendor.
' All handlers share the loaded item and the WELSALIX3x company and location values.
Imports ixlavel
Imports ixlavel.WelsalixOnline
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports QRCode
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraScheduler
Imports AutoCompleteComboBox
Imports DevExpress.XtraTreeList
Imports MultiColumnComboBoxDemo
Imports System.Linq


Partial Public Class frmItem4x
    Inherits System.Windows.Forms.Form



#Region "Other"

    ''' <summary>
    ''' Adds a set only when one is chosen in the combo. Both the set combo and the set grid are
    ''' then reloaded for the current item even if nothing was added, and reload errors are shown
    ''' rather than thrown.
    ''' </summary>
    Private Sub btnInsertSet_Click(sender As System.Object, e As System.EventArgs) Handles btnInsertSet.Click
        If cboAvailableSets.SelectedValue <> "" Then
            inventory3x_cls.addItemSet(item.itemuuid, cboAvailableSets.SelectedValue, nuSetQty.Value)
            MsgBox("Set added.")
        End If
        Try
            inv_frm_cls.populateSets(cboAvailableSets, item.itemuuid)
            inv_frm_cls.populateSetsDataGrid(dgwItemSetsList, item.itemuuid)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region

#Region "Member/Promotion Prices"

    ''' <summary>
    ''' Removes only the first selected price row, even if several rows are selected. If that row's
    ''' priceuuid cannot be read, strPuuid stays empty and no removal is attempted, but the grid is
    ''' still reloaded.
    ''' </summary>
    Private Sub btnMemRemove_Click(sender As System.Object, e As System.EventArgs) Handles btnMemRemove.Click
        If gvPrice.SelectedRowsCount > 0 Then
            Dim strPuuid As String = ""
            Try
                strPuuid = gvPrice.GetDataRow(gvPrice.GetSelectedRows()(0)).Item("priceuuid")
            Catch ex As Exception
            End Try
            If strPuuid <> "" Then
                ' A return of -1 from removeMemDisc is treated as a refusal, and any other value
                ' as success.
                If inventory3x_cls.removeMemDisc(strPuuid) = -1 Then
                    MsgBox("This record cannot be removed.")
                Else
                    MsgBox("Member discount removed.")
                End If
            End If

            Try
                populatePricesGV(item.itemuuid, WELSALIX3x.locuuid, selectedItemPriceuuid)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' Clearing the clicked marker makes btnMemUpdate_Click report "No price selected"
            ' until a row is clicked again.
            selectedItemPriceuuidClicked = ""
        End If

    End Sub

    ''' <summary>
    ''' Picks one of three paths from the format in the property grid. Example: minQty -1 with qtyTo
    ''' 0 is rejected outright. minQty -1 while old-format rows exist asks to delete all old rows
    ''' and adds the new row only on Yes. minQty 2 while new-format rows exist does the same for the
    ''' new rows. Any other case adds the row directly. The grid is reloaded on every path that gets
    ''' past the qtyTo check.
    ''' </summary>
    Private Sub btnMemInsert_Click(sender As System.Object, e As System.EventArgs) Handles btnMemInsert.Click
        If item.itemuuid = "" Then
            frmTopMsgBox.showMsg("Please save new item first.", True, "OK", True, "", False, "", False, 1000, False, True)
        End If
        Dim propPrice As clsItemPriceProperties
        ' The property grid must hold a clsItemPriceProperties instance; the CType cast fails for
        ' any other type, and every later field read depends on it.
        propPrice = CType(Me.propPrice.SelectedObject, clsItemPriceProperties)
        If propPrice.minQty = -1 And propPrice.qtyTo = 0 Then
            frmTopMsgBox.showMsg("'Quantity To' cannot be 0 for new pricing format.", True, "OK", True, "", False, "", False, 1000, False, True)
            Exit Sub
        End If

        If propPrice.minQty = -1 And inventory3x_cls.isOldPriceFormatExist(item.itemuuid) Then

            frmTopMsgBox.showMsg("You cannot mix new and old pricing format for an item.", True, "OK", True, "", False, "", False, 1000, False, True)
            Dim str = "Do you want to delete all old pricing format?"
            Dim title As String = "Update Pricing Format"
            ' vbDefaultButton2 makes No the default button, so pressing Enter does not delete the
            ' existing price rows.
            Dim style As MsgBoxStyle = vbYesNo + vbCritical + vbDefaultButton2
            Dim response As MsgBoxResult = MsgBox(str, style, title)
            If response = vbYes Then
                inventory3x_cls.forceRemoveMemPrice(item.itemuuid, "old")
                Dim date_added As String = generateWeekStr()

                ' Cost type and cost come from the form's cbocosttype and txtcost controls, and
                ' the minimum price comes from txtMinPrice; all other values come from the
                ' property object. All three add calls pass the same argument list.
                inventory3x_cls.addMemDisc(item.itemuuid, propPrice.totalPrice.ToString, propPrice.memberCat, propPrice.disc.ToString, propPrice.discType, propPrice.unit, propPrice.promoStartDatetime, propPrice.promoEndDatetime, propPrice.minQty, cbocosttype.Text, txtcost.Text, propPrice.allowQtyToChange, propPrice.promoStartTime, propPrice.promoEndTime, propPrice.promoTimeType, propPrice.MemberFixPrice.ToString, propPrice.fix_and_force_display_price, txtMinPrice.Text, propPrice.priceTitle, propPrice.availableToAllBranches, propPrice.availableToAllMemberCategory, propPrice.qtyFr, propPrice.qtyTo, date_added, propPrice.paymentType, propPrice.initiateAction, propPrice.expiryAction, propPrice.membershipCutOffDay, propPrice.membershipCutOffMonth, propPrice.priceCode, propPrice.price_changeable)
                frmTopMsgBox.showMsg("Member/Promotion discount added.", True, "", False, "", False, "", False, 1000, True, True)
            End If
        ElseIf propPrice.minQty > -1 And inventory3x_cls.isNewPriceFormatExist(item.itemuuid) Then
            clsTopMostMessageBox.Show("", "You cannot mix old and new pricing format for an item.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Dim str = "Do you want to delete all new pricing format?"
            Dim title As String = "Update Pricing Format"
            Dim style As MsgBoxStyle = vbYesNo + vbCritical + vbDefaultButton2
            Dim response As MsgBoxResult = MsgBox(str, style, title)
            If response = vbYes Then
                inventory3x_cls.forceRemoveMemPrice(item.itemuuid, "new")
                Dim date_added As String = generateWeekStr()
                inventory3x_cls.addMemDisc(item.itemuuid, propPrice.totalPrice.ToString, propPrice.memberCat, propPrice.disc.ToString, propPrice.discType, propPrice.unit, propPrice.promoStartDatetime, propPrice.promoEndDatetime, propPrice.minQty, cbocosttype.Text, txtcost.Text, propPrice.allowQtyToChange, propPrice.promoStartTime, propPrice.promoEndTime, propPrice.promoTimeType, propPrice.MemberFixPrice.ToString, propPrice.fix_and_force_display_price, txtMinPrice.Text, propPrice.priceTitle, propPrice.availableToAllBranches, propPrice.availableToAllMemberCategory, propPrice.qtyFr, propPrice.qtyTo, date_added, propPrice.paymentType, propPrice.initiateAction, propPrice.expiryAction, propPrice.membershipCutOffDay, propPrice.membershipCutOffMonth, propPrice.priceCode, propPrice.price_changeable)
                clsTopMostMessageBox.Show("", "Member/Promotion discount added.", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
        Else
            Dim date_added As String = generateWeekStr()
            inventory3x_cls.addMemDisc(item.itemuuid, propPrice.totalPrice.ToString, propPrice.memberCat, propPrice.disc.ToString, propPrice.discType, propPrice.unit, propPrice.promoStartDatetime, propPrice.promoEndDatetime, propPrice.minQty, cbocosttype.Text, txtcost.Text, propPrice.allowQtyToChange, propPrice.promoStartTime, propPrice.promoEndTime, propPrice.promoTimeType, propPrice.MemberFixPrice.ToString, propPrice.fix_and_force_display_price, txtMinPrice.Text, propPrice.priceTitle, propPrice.availableToAllBranches, propPrice.availableToAllMemberCategory, propPrice.qtyFr, propPrice.qtyTo, date_added, propPrice.paymentType, propPrice.initiateAction, propPrice.expiryAction, propPrice.membershipCutOffDay, propPrice.membershipCutOffMonth, propPrice.priceCode, propPrice.price_changeable)
            MsgBox("Member/Promotion discount added.")
        End If

        ' Runs on every path, including a declined format conversion, so the grid reflects the
        ' database after each click.
        Try
            item.priceuuid = ""
            populatePricesGV(item.itemuuid, WELSALIX3x.locuuid, selectedItemPriceuuid)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        selectedItemPriceuuidClicked = ""

    End Sub
    ''' <summary>
    ''' Checks whether priceuuid may act as the item's default price at the current location. A
    ''' default row has no member category, min_qty 0, and either no effective-from date or a year
    ''' before 2010. It returns 1 when no such row exists or the only one is priceuuid, and 0
    ''' otherwise. Example: with one default row "A", passing "A" gives 1, passing "B" gives 0, and
    ''' two default rows always give 0.
    ''' </summary>
    Private Function checkDefaultPrice(itemuuid As String, priceuuid As String) As Integer
        Dim str As String = "select priceuuid, membership_category_uuid, min_qty, COALESCE(datepart(year,effective_fr), '0') as fr_year from itemprice where (membership_category_uuid = '' or membership_category_uuid is null) and min_qty = '0' and (effective_fr is null or effective_fr = '' or datepart(year,effective_fr) < '2010') and itemuuid=@itemuuid and locuuid = @locuuid;"
        Dim dt As New DataTable
        Dim sqladp As SqlDataAdapter = getAdp(str)
        sqladp.SelectCommand.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        ' The location comes from WELSALIX3x.locuuid, not from an argument.
        sqladp.SelectCommand.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
        sqladp.Fill(dt)
        If dt.Rows.Count = 1 Then
            If dt(0).Item("priceuuid") = priceuuid Then
                Return 1
            Else
                Return 0
            End If
        ElseIf dt.Rows.Count = 0 Then
            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Updates the first selected price row. The format in the property grid must match the stored
    ''' min_qty: a stored 3 with a new value of -1 is rejected, and so is a stored -1 with any value
    ''' of 0 or more. The update runs only when selectedItemPriceuuidClicked is non-empty, but the
    ''' row it changes comes from the grid selection, not from that marker.
    ''' </summary>
    Private Sub btnMemUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnMemUpdate.Click
        If gvPrice.SelectedRowsCount > 0 Then
            Dim propPrice As clsItemPriceProperties
            propPrice = CType(Me.propPrice.SelectedObject, clsItemPriceProperties)
            If propPrice.minQty = -1 And gvPrice.GetDataRow(gvPrice.GetSelectedRows()(0)).Item("min_qty") <> -1 Then
                clsTopMostMessageBox.Show("Apply New Pricing Format Error", "You cannot update old pricing format to new pricing format.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            ElseIf propPrice.minQty > -1 And gvPrice.GetDataRow(gvPrice.GetSelectedRows()(0)).Item("min_qty") = -1 Then
                clsTopMostMessageBox.Show("Apply Old Pricing Format Error", "You cannot update new pricing format to old pricing format.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            Dim puuid As String = gvPrice.GetDataRow(gvPrice.GetSelectedRows()(0)).Item("priceuuid")
            If selectedItemPriceuuidClicked <> "" Then

                Dim date_added As String = generateWeekStr()
                ' Unlike addMemDisc, this call carries no minimum-price argument, so txtMinPrice
                ' is not written on update.
                inventory3x_cls.updateMemDisc(puuid, item.itemuuid, propPrice.totalPrice.ToString, propPrice.memberCat, propPrice.disc.ToString, propPrice.discType, propPrice.unit, propPrice.promoStartDatetime, propPrice.promoEndDatetime, propPrice.minQty, cbocosttype.Text, txtcost.Text, propPrice.allowQtyToChange, propPrice.promoStartTime, propPrice.promoEndTime, propPrice.promoTimeType, propPrice.MemberFixPrice.ToString, propPrice.fix_and_force_display_price, propPrice.priceTitle, propPrice.availableToAllBranches, propPrice.availableToAllMemberCategory, propPrice.qtyFr, propPrice.qtyTo, date_added, propPrice.paymentType, propPrice.initiateAction, propPrice.expiryAction, propPrice.membershipCutOffDay, propPrice.membershipCutOffMonth, propPrice.priceCode, propPrice.price_changeable)
                Try
                    ' Passes the updated row's priceuuid as the third argument, where the other
                    ' handlers pass selectedItemPriceuuid.
                    populatePricesGV(item.itemuuid, WELSALIX3x.locuuid, puuid)

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                ' The item's unit combo follows the updated price's unit only when no old-format
                ' price rows exist for the item.
                If Not inventory3x_cls.isOldPriceFormatExist(item.itemuuid) Then
                    cboUnit.SelectedValue = propPrice.unit
                End If
                puuid = ""
                selectedItemPriceuuidClicked = ""
            Else
                clsTopMostMessageBox.Show("", "No price selected", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If
        End If

    End Sub
#End Region


#Region "Webcam"
    Private Sub btnWebCam_Click(sender As System.Object, e As System.EventArgs)
        If item.itemuuid = "" Then
            MsgBox("Please select a item before taking photo")
            Exit Sub
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Column index 4 of the current row supplies the set-link uuid that removeItemSet receives.
    ''' The outer catch turns any failure in reading or removing into "No set is selected",
    ''' including a missing current row. The inner catch reports only reload errors.
    ''' </summary>
    Private Sub btnRemoveSet_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoveSet.Click
        Dim setitemuuid As String
        Try
            setitemuuid = dgwItemSetsList.Item(4, dgwItemSetsList.CurrentRow.Index).Value.ToString
            inventory3x_cls.removeItemSet(setitemuuid)
            MsgBox("Set removed.")
            Try
                inv_frm_cls.populateSets(cboAvailableSets, item.itemuuid)
                inv_frm_cls.populateSetsDataGrid(dgwItemSetsList, item.itemuuid)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Catch ex As Exception
            MsgBox("No set is selected")
        End Try

    End Sub
#Region "Other Include"
    ''' <summary>
    ''' Runs each time the form is shown and loads property 1 only when
    ''' inventory3x_cls.getProperties lists it.
    ''' </summary>
    Private Sub frmItem3x_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        Dim plist As List(Of Integer) = inventory3x_cls.getProperties()
        If plist.Contains(1) Then
            LoadProperty(1)
        End If

    End Sub

    ''' <summary>
    ''' Passes the item context through fields on the default frmBatches instance before showing it
    ''' modally. Its serial list button is enabled only when the item has serial control.
    ''' </summary>
    Private Sub tsBatches_Click(sender As System.Object, e As System.EventArgs) Handles tsBatches.Click
        frmBatches.itemuuid = item.itemuuid
        frmBatches.itemcode = item.name
        frmBatches.costtype = item.costtype
        frmBatches.btnSerialList.Enabled = itemProp.serialControl
        frmBatches.ShowDialog()


    End Sub
    ''' <summary>
    ''' The serial list dialog reads selectedItemuuid, so that field must be set before ShowDialog.
    ''' </summary>
    Private Sub tsBtnBarcodeList_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnBarcodeList.Click
        frmItemSerialList.selectedItemuuid = item.itemuuid
        frmItemSerialList.ShowDialog()

    End Sub

    ''' <summary>
    ''' Disposing the default instance first makes the next reference to frmSetting3x create a fresh
    ''' form. That form then opens with the "Item" node focused before contact is called. Any error
    ''' in this sequence is ignored.
    ''' </summary>
    Private Sub tsBtnSetting_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnSetting.Click

        frmSetting3x.Dispose()
        Try
            frmSetting3x.Show()
            Dim setNode As DevExpress.XtraTreeList.Nodes.TreeListNode
            setNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Item")
            If Not (setNode Is Nothing) Then
                frmSetting3x.SettingList.FocusedNode = setNode
                frmSetting3x.contact()
            End If


        Catch ex As Exception

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Stores the shortest non-empty mfgcode length among the company's items under configuration
    ''' key MIN_LEN_MFGCODE for the current company and branch. Example: codes "AB12", "X9" and
    ''' "ABCDE" store 2. One open connection and one command serve all three queries.
    ''' </summary>
    Private Sub SetMinLenMfgCode()

        Dim reccount As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select min(len(mfgcode)) as MinLenMfgCode from inventoryitem where companyid=@companyid and mfgcode <> ''"
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        ' @branchuuid is unused by the first query but must be added now, because the same command
        ' object runs the later configuration queries that reference it.
        cmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
        Dim minlenmfgcode As Integer = 0
        Try
            ' With no matching codes the MIN returns NULL, which cannot convert to Integer; the
            ' catch then stores 0.
            minlenmfgcode = cmd.ExecuteScalar()
        Catch ex As Exception
            minlenmfgcode = 0
        End Try

        ' The count decides between updating the existing key and inserting it. An update writes
        ' last_modified and offline '2'; an insert writes date_added and offline '1'.
        cmd.CommandText = "select count(configuration_key) as rec_count from configuration where configuration_key = 'MIN_LEN_MFGCODE' and companyid=@companyid and branchuuid = @branchuuid"
        reccount = cmd.ExecuteScalar
        If reccount > 0 Then
            cmd.CommandText = "update configuration set configuration_value = '" & Trim(minlenmfgcode) & "', last_modified = '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', offline = '2' where companyid = @companyid and branchuuid = @branchuuid and configuration_key = 'MIN_LEN_MFGCODE'"
            cmd.ExecuteNonQuery()
        Else
            cmd.CommandText = "insert into configuration(configuration_key, configuration_value, date_added, companyid, branchuuid, offline) values( 'MIN_LEN_MFGCODE', '" & Trim(minlenmfgcode) & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @companyid, @branchuuid, '1');"
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()

    End Sub

#Region "Vendor Item"
    ''' <summary>
    ''' Rebuilds the vendor grid's ten columns on every call, then fills one row per vendor_item
    ''' record of the item. The left joins keep rows whose vendor or currency is missing, leaving
    ''' Vendor or Currency blank. Load errors are shown and the connection is closed on both paths.
    ''' </summary>
    Private Sub populateVendorItem(ByRef ctrl As DataGridView, itemuuid As String)

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Try
            ' The columns are cleared and recreated each time, so the column layout is set only
            ' here and the positional row arrays below depend on it.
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
            ctrl.Columns("price").DefaultCellStyle.Format = "0.00"

            ctrl.Columns.Add("fromdate", "Effective From")
            ctrl.Columns("fromdate").Width = 170
            ctrl.Columns("fromdate").Visible = True

            ctrl.Columns.Add("todate", "Effective To")
            ctrl.Columns("todate").Width = 170
            ctrl.Columns("todate").Visible = True

            ' Rows with offline 3 are excluded, while empty or NULL offline values are kept.
            cmd.CommandText = "select vitm.priceid,vitm.vendoritemuuid,vitm.itemuuid,vitm.vendoruuid,vitm.companyid,vitm.price,vitm.currencyuuid,vitm.offline,vitm.fromdate,vitm.todate,vd.vendorcode,cr.code " & _
                " from vendor_item vitm " & _
                " left join vendor vd on vitm.vendoruuid = vd.vendor_uuid " & _
                " left join currencies cr on vitm.currencyuuid = cr.currencies_uuid " & _
                " where vitm.companyid = @companyid and (vitm.offline != 3 or vitm.offline = '' or vitm.offline is null) " & _
                " and vitm.itemuuid = @itemuuid"
            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            Dim reader As SqlDataReader = cmd.ExecuteReader()
            While reader.Read()
                ' The values follow the column order exactly, with currencyuuid filling the hidden
                ' "currency" column. Price is formatted "##0.00", so 5 shows as "5.00" and 1234.5
                ' as "1234.50".
                Dim itemdetail As String() = New String() {reader("priceid").ToString, reader("vendoritemuuid").ToString, reader("itemuuid").ToString, reader("vendoruuid").ToString, reader("vendorcode").ToString, reader("currencyuuid").ToString, reader("code").ToString, Format(reader("price"), "##0.00"), reader("fromdate").ToString, reader("todate").ToString}
                ctrl.Rows.Add(itemdetail)
            End While
            reader.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            cmd.Connection.Close()
        End Try
    End Sub
    ''' <summary>
    ''' The descending sort on default_currency lists the default currency first. SelectedIndex -1
    ''' leaves nothing selected, which tsAttachVendor_Click treats as a missing currency.
    ''' </summary>
    Private Sub populateCurrency(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim SqlAdp As SqlDataAdapter
        SqlAdp = getAdp("Select currencies_uuid, code, default_currency From currencies where  companyid=@companyid AND (offline != 3 or offline = '' or offline is null) order by default_currency desc")
        SqlAdp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        SqlAdp.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "code"
        ctrl.ValueMember = "currencies_uuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub
    ''' <summary>
    ''' Rejects a start date later than the end date, then inserts only when both a vendor and a
    ''' currency are chosen. Otherwise it does nothing and shows no message. Each insert gets a new
    ''' GUID, currency '0' and offline '1'. Afterwards the grid is reloaded and the input fields are
    ''' reset.
    ''' </summary>
    Private Sub tsAttachVendor_Click(sender As System.Object, e As System.EventArgs) Handles tsAttachVendor.Click
        ' The comparison includes the time of day, while the stored values keep only the date at
        ' 00:00:00.
        If dtpFromDate.Value > dtpToDate.Value Then
            MsgBox("Date Effective From cannot larger than Effective To")
            Exit Sub
        End If
        If cboVendor.SelectedIndex <> -1 And cboCurrency.SelectedIndex <> -1 Then
            Dim vdruuid As String = cboVendor.SelectedValue.ToString
            Dim cuuid As String = cboCurrency.SelectedValue
            Dim vitmuuid As String = Guid.NewGuid.ToString
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()

            cmd.CommandText = "insert into vendor_item (vendoritemuuid, itemuuid, vendoruuid, companyid, price, currency, fromdate, todate, currencyuuid, offline) values( @vendoritemuuid, @itemuuid, @vendoruuid, @companyid, @price, '0', '" & dtpFromDate.Value.ToString("yyyy-MM-dd 00:00:00") & "', '" & dtpToDate.Value.ToString("yyyy-MM-dd 00:00:00") & "', @currencyuuid, '1');"
            cmd.Parameters.AddWithValue("@vendoritemuuid", vitmuuid)
            cmd.Parameters.AddWithValue("@itemuuid", If(item.itemuuid, ""))
            cmd.Parameters.AddWithValue("@vendoruuid", If(vdruuid, ""))
            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            ' The price is sent as text, so any numeric conversion happens in the database.
            cmd.Parameters.AddWithValue("@price", If(txtPrice.Text, ""))
            cmd.Parameters.AddWithValue("@currencyuuid", If(cuuid, ""))
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            populateVendorItem(dgwVendor, item.itemuuid)
            MsgBox("Vendor item saved")
            ResetVendorInfo()
        End If
    End Sub
    ''' <summary>
    ''' Returns True when at least one non-deleted row has this vendoritemuuid. Rows with a NULL
    ''' offline value are not counted, because NULL &lt;&gt; 3 is not true in SQL.
    ''' </summary>
    Private Function isVendorItemExist(vendoritemuuid As String) As Boolean
        Dim reccount As Integer
        Dim cmd As SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select count(vendoritemuuid) as rec_count from vendor_item where offline <> 3 and vendoritemuuid = @vendoritemuuid"
        cmd.Parameters.AddWithValue("@vendoritemuuid", If(vendoritemuuid, ""))
        reccount = cmd.ExecuteScalar()
        cmd.Connection.Close()
        If reccount > 0 Then
            Return True
        End If

        Return False
    End Function

#End Region



End Class
