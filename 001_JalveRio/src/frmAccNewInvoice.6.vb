' Builds inventory item records from joined item and price data rows, and lets the user attach
' serial numbers and options to an invoice line held in the detail grid's DataSet. populateItem
' copies the row's columns into a clsInventory3x.item, derives a price from the grand total for
' percentage-priced items, looks up average cost and on-hand stock when the item asks for them,
' fetches a remote image, and reads the item's set data from the database. showSerial and
' showOption follow one pattern: gather the line's existing child rows into a "|~|"-joined uuid
' string, delete those rows, hand the string to a dialog, and rebuild the child rows from what the
' dialog returns. showOption also adds each chosen option's price to the line through addPrice, so
' btnOption_Click runs calcInvDtl on the line afterwards. The grid handlers give the unit column a
' per-item lookup editor, set up the expanded serial and option views, and map edits in those
' views back to their invoice line.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports System.Drawing.Imaging
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports ixlavel.WelsalixOnline

Partial Public Class frmAccNewInvoice
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each column named here must exist in dr, or the lookup throws. Flag and number columns go
    ''' through Val, so a blank, DBNull or non-numeric value becomes 0, while text columns go
    ''' through ToString, which turns DBNull into an empty string.
    ''' </summary>
    Private Function populateItem(ByVal dr As DataRow) As clsInventory3x.item
        Dim invItem As New clsInventory3x.item
        invItem.name = dr.Item("itemcode").ToString
        invItem.nickname = dr.Item("nickname").ToString
        invItem.desc = dr.Item("itemdesc").ToString
        invItem.categoryuuid = dr.Item("categoryuuid").ToString
        invItem.itemuuid = dr.Item("itemuuid").ToString
        invItem.price = dr.Item("price").ToString
        
        invItem.price_type = dr.Item("price_type").ToString
        invItem.price_type_amount = Val(dr.Item("price_type_amount").ToString)
        ' A percentage-priced item takes its price from the invoice total before extra discount.
        ' For example, a total of 200 and a price_type_amount of 5 give a price of 200 * 5 / 100 =
        ' 10, which replaces the price column's value.
        If invItem.price_type = "Percentage of Total" Then
            Dim grandTotal As Double
            grandTotal = getGrandTotalBeforeExtraDiscount()

            invItem.price = grandTotal * invItem.price_type_amount / 100

        End If

        invItem.priceuuid = dr.Item("priceuuid").ToString
        invItem.costtype = dr.Item("costtype").ToString
        invItem.price_changable = Val(dr.Item("pricechangeable").ToString)
        invItem.price_title = dr.Item("price_title").ToString

        ' "Average Cost" items get their cost from inventory for the current location. All other
        ' cost types use the row's fixed cost column.
        If invItem.costtype = "Average Cost" Then
            invItem.cost = inventory3x_cls.getAverageCost(invItem.itemuuid, WELSALIX3x.locuuid)

        Else
            invItem.cost = dr.Item("cost").ToString
        End If

        invItem.payment_type = Val(dr.Item("payment_type_id").ToString)
        invItem.recurr_ini_act = dr.Item("initiate_actuuid").ToString()
        invItem.recurr_expiry_act = dr.Item("expired_actuuid").ToString
        invItem.recurr_memcat_uuid = dr.Item("membercat_uuid").ToString
        invItem.allCategories = Val(dr.Item("allcategory").ToString)
        invItem.allBranches = Val(dr.Item("allbranch").ToString)


        invItem.salesAgentComm = Val(dr.Item("sales_agent_comm_entitle").ToString)
        invItem.max_commission = Val(dr.Item("max_commission").ToString)
        invItem.reorder = Val(dr.Item("reorder_level").ToString)
        invItem.max_level = Val(dr.Item("max_level").ToString)
        invItem.min_price = Val(dr.Item("min_price").ToString)
        invItem.physicalCheck = Val(dr.Item("physicalcheck").ToString)
        ' On-hand stock is queried only for items with physical checking. Other items keep 0.
        invItem.onhand = 0
        If invItem.physicalCheck = 1 Then
            invItem.onhand = inventory3x_cls.getOnHand(invItem.itemuuid)
        End If
        invItem.mfgcode = dr.Item("mfgcode").ToString
        invItem.serialctrl = Val(dr.Item("serial_ctrl").ToString)
        invItem.serialctrlOnline = Val(dr.Item("serial_ctrl_online").ToString)
        invItem.MfgExpiryCtrl = Val(dr.Item("mfg_expiry_ctrl").ToString)

        invItem.must_change_price = Val(dr.Item("must_change_price").ToString)
        invItem.must_change_qty = Val(dr.Item("must_change_qty").ToString)
        invItem.unituuid = dr.Item("usageunituuid").ToString
        invItem.unitName = dr.Item("unitname").ToString
        invItem.display = Val(dr.Item("display").ToString)
        invItem.batch = dr.Item("batch").ToString
        invItem.tax_code = dr.Item("tax_code").ToString
        ' The image path starts empty and is filled only when the column is not DBNull. This keeps
        ' the Contains check below from running on Nothing.
        invItem.imgLoc = ""
        If IsDBNull(dr.Item("inv_imagepath")) = False Then
            invItem.imgLoc = dr.Item("inv_imagepath").ToString
        End If

        invItem.pos_sequence = Val(dr.Item("pos_sequence").ToString)
        invItem.remark = dr.Item("typenote").ToString
        invItem.itemtype = dr.Item("typename").ToString
        invItem.itemtypeuuid = dr.Item("typeuuid").ToString
        invItem.consignment = Val(dr.Item("consignment").ToString)
        invItem.reloadCredit = Val(dr.Item("standard_price").ToString)
        invItem.redeemable = Val(dr.Item("redeemable").ToString)
        invItem.affiliate_model = dr.Item("affiliate_model").ToString

        invItem.propertiesid = dr.Item("propertiesid").toString
        invItem.tax_type = dr.Item("tax_type").toString
        invItem.tax_enabled = Val(dr.Item("tax_enabled").toString)
        invItem.tax_amount = CDec(Val(dr.Item("tax_amount").toString))
        invItem.barcodeSetName = dr.Item("barcode_set_name").toString
        invItem.barcodeSet = dr.Item("barcodeuuid").toString

        invItem.salesgl = dr.Item("salesgl").toString
        invItem.purchasegl = dr.Item("purchasegl").toString
        invItem.cogsgl = dr.Item("cogsgl").toString
        invItem.status = dr.Item("status").toString
        invItem.tax_gluuid = dr.Item("tax_gluuid").toString
        invItem.itemBtnColour = dr.Item("item_btn_colour").toString
        invItem.CustomExpiryCtrl = dr.Item("custom_expiry_ctrl").toString

        invItem.customerCheck = Val(dr.Item("customer_check").toString)
        invItem.qty_by_time = Val(dr.Item("qty_by_time").toString)
        invItem.add_to_locker = Val(dr.Item("add_to_locker").toString)
        invItem.auto_pettycash_out = Val(dr.Item("auto_pettycash_out").toString)
        invItem.disc_qty_limit = Val(dr.Item("disc_qty_limit2").toString)
        invItem.qty_limit = Val(dr.Item("qty_limit2").toString)
        invItem.non_profit = Val(dr.Item("non_profit").toString)
        invItem.auto_hide = Val(dr.Item("auto_hide").toString)
        invItem.options_limit = Val(dr.Item("options_limit").toString)
        invItem.must_service_by = Val(dr.Item("must_service_by").toString)

        invItem.tourism_tax_enabled = Val(dr.Item("tourism_tax_enabled").toString)
        invItem.tourism_tax_type = dr.Item("tourism_tax_type").toString
        invItem.tourism_tax_amount = Val(dr.Item("tourism_tax_amount").toString)
        invItem.tourism_tax_gluuid = dr.Item("tourism_tax_gluuid").toString

        invItem.add_to_locker_days = Val(dr.Item("add_to_locker_days").toString)
        invItem.price_type = dr.Item("price_type").toString
        invItem.price_type_amount = Val(dr.Item("price_type_amount").toString)


        ' A blank status is treated as "Active".
        If invItem.status = "" Then invItem.status = "Active"

        ' A non-empty path without "\img\" is taken to point at a file that still has to be
        ' fetched. The item's image is downloaded through the API using the item uuid and API key,
        ' saved under generalImgPath, recorded with updateImagePath, and its returned file name
        ' becomes imgLoc.
        If invItem.imgLoc.Contains("\img\") = False And invItem.imgLoc <> "" Then
            Dim filename = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_inv_file.php?itemuuid=" & invItem.itemuuid & "&key=" & WELSALIXAdmin3x.varAPIKey,
                                      invItem.itemuuid, generalImgPath, False)
            WELSALIX3x.updateImagePath(filename, invItem.itemuuid)
            invItem.imgLoc = filename
        End If


        invItem.curr_code = dr.Item("curr_code").ToString()
        ' average_cost and unit_price accept an empty or null value as 0. The CDbl, CInt, CDate
        ' and CStr conversions that follow have no such check, so those columns must hold non-null
        ' values of the right kind, or an InvalidCastException is thrown.
        If dr.Item("average_cost").ToString = "" Then
            invItem.average_cost = 0
        Else
            invItem.average_cost = CDbl(dr.Item("average_cost"))
        End If
        invItem.selling_unit = dr.Item("selling_unit").ToString
        invItem.qty = CDbl(dr.Item("qty"))

        invItem.qtyto = CDbl(dr.Item("qtyto"))

        If dr.Item("unit_price").ToString = "" Then
            invItem.unit_price = 0
        Else
            invItem.unit_price = CDbl(dr.Item("unit_price"))
        End If
        invItem.up_net = Val(dr.Item("up_net").ToString)
        invItem.currency = dr.Item("currency").ToString
        invItem.membership_category_uuid = dr.Item("membership_category_uuid").ToString
        invItem.allbranch = CInt(dr.Item("allbranch"))
        invItem.allcategory = CInt(dr.Item("allcategory"))
        invItem.pricechangeable = CInt(dr.Item("pricechangeable"))

        invItem.effective_fr = CDate(dr.Item("effective_fr"))
        invItem.effective_to = CDate(dr.Item("effective_to"))
        invItem.sales_agent_comm_entitle = CInt(dr.Item("sales_agent_comm_entitle"))

        invItem.category_desc = dr.Item("category_desc").ToString()
        invItem.min_qty = CDbl(dr.Item("min_qty"))
        invItem.qty_change = CInt(dr.Item("qty_change"))

        invItem.time_from = CDate(dr.Item("time_from"))
        invItem.time_to = CDate(dr.Item("time_to"))
        invItem.promo_time_type = CStr(dr.Item("promo_time_type"))
        invItem.membership_fixprice = CDbl(dr.Item("membership_fixprice"))
        invItem.membership_fixprice_enable = CInt(dr.Item("membership_fixprice_enable"))
        invItem.effective_weekdays = CStr(dr.Item("effective_weekdays"))
        invItem.payment_type_id = CInt(dr.Item("payment_type_id"))
        invItem.initiate_actuuid = dr.Item("initiate_actuuid").ToString
        invItem.expired_actuuid = dr.Item("expired_actuuid").ToString
        invItem.recurday = CStr(dr.Item("recurday"))
        invItem.recurmonth = CInt(dr.Item("recurmonth"))
        invItem.locname = dr.Item("locname").ToString
        invItem.pricecode = dr.Item("pricecode").ToString
        invItem.barcode_set_name = dr.Item("barcode_set_name").ToString
        invItem.barcodeuuid = dr.Item("barcodeuuid").ToString

        ' barcodeImage stays Nothing unless the item has a manufacturer code that renders. If the
        ' barcode format cannot encode the code, the exception is caught, an error box is shown,
        ' and loading continues without the image.
        invItem.barcodeImage = Nothing
        If invItem.mfgcode <> "" Then
            Try
                invItem.barcodeImage = inventory3x_cls.returnBarcodeFormatImage(invItem.mfgcode, 70, 0)
            Catch ex As Exception
                clsTopMostMessageBox.Show("", "Invalid characters detected for selected barcode format.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

        invItem.locuuid = dr.Item("locuuid").ToString

        ' Reads the item's set membership on a fresh command. When several item_set rows match,
        ' each row overwrites the fields, so the last row read wins; when none match, the set
        ' fields keep their defaults.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' coalesce guarantees item_set_sequence is never null, so it can be assigned straight from
        ' the reader.
        cmd.CommandText = "Select s.itemsetuuid, s.setname, s.priceuuid,s.status, coalesce(s.item_set_sequence, 0) as item_set_sequence, s.item_set_colour From  item_set s where s.itemuuid = @itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", invItem.itemuuid)
        Dim dr3 As SqlClient.SqlDataReader
        dr3 = cmd.ExecuteReader
        While dr3.Read
            invItem.itemsetuuid = dr3("itemsetuuid")
            invItem.setname = dr3("setname")
            invItem.item_set_colour = dr3("item_set_colour")
            invItem.item_set_sequence = dr3("item_set_sequence")
            invItem.set_status = dr3("status")
        End While
        ' The reader is closed before the connection, because the command's connection cannot be
        ' closed cleanly while a reader is still open on it.
        dr3.Close()

        cmd.Connection.Close()

        Return invItem
    End Function

    ''' <summary>
    ''' Only serial-controlled items (serialctrl = 1) open the serial dialog. For an item with
    ''' online serial control, the dialog is blocked when no internet connection is detected.
    ''' </summary>
    Private Sub showSerial(ByVal item As clsInventory3x.item, ByVal invdtluuid As String)
        If item.serialctrl = 1 Then
            If inventory3x_cls.online = True And internet = False Then
                clsTopMostMessageBox.Show("", "No internet is found for serial verification, please use offline serial mode.", MessageBoxButtons.OK,
                MessageBoxIcon.Error)
                Exit Sub
            End If
            ' If the item has no entries in the cached ItemSerialList, the method does nothing and
            ' the line's serials and quantity are left alone.
            Dim foundRows As DataRow() = sysDS.Tables("ItemSerialList").Select("itemuuid = '" & item.itemuuid & "'")
            If foundRows.Count > 0 Then
                Dim DS As DataSet = gcinvDtl.DataSource
                Dim tbl As DataTable = DS.Tables("invoice")
                Dim tblSerial As DataTable = DS.Tables("serial")

                Dim serialRows As DataRow() = tblSerial.Select("dtluuid = '" & invdtluuid & "'")
                Dim invDtlRows As DataRow() = tbl.Select("invdtluuid = '" & invdtluuid & "'")

                ' Existing serial uuids are joined with "|~|", for example "a|~|b", to preselect
                ' them in the dialog. Each existing row is deleted so that the dialog's result
                ' replaces the old serials instead of adding to them.
                Dim serialUUID As String = ""
                For Each dr As DataRow In serialRows
                    If dr.Item("serialuuid").ToString <> "" Then
                        If serialUUID = "" Then
                            serialUUID = dr.Item("serialuuid").ToString
                        Else
                            serialUUID = serialUUID & "|~|" & dr.Item("serialuuid").ToString
                        End If
                    End If
                    dr.Delete()
                Next

                ' The dialog's cell positions are reset and it is given the item and the current
                ' selection before it is shown modally. Its serialUUID field carries the final
                ' selection back.
                frmSerial3x.current_uuidCellcol = 0
                frmSerial3x.current_uuidCellrow = 0
                frmSerial3x.currentCellcol = 0
                frmSerial3x.currentCellrow = 0
                frmSerial3x.itemuuid = item.itemuuid
                frmSerial3x.serialNo = ""
                frmSerial3x.serialUUID = serialUUID
                frmSerial3x.ShowDialog()
                Dim ret As String
                ret = frmSerial3x.serialUUID

                ' Each uuid in the returned string becomes one serial row linked to this line
                ' through dtluuid, filled from getItemSerial.
                Dim list As String() = ret.Split(New String() {"|~|"}, StringSplitOptions.None)
                Dim newLocation As clsInventory3x.inventory_barcode

                For Each uuid As String In list
                    newLocation = inventory3x_cls.getItemSerial(uuid)
                    Dim dy As DataRow = tblSerial.NewRow
                    dy("serial") = newLocation.serial
                    dy("serialuuid") = newLocation.serialuuid
                    dy("dtluuid") = invdtluuid
                    tblSerial.Rows.Add(dy)
                Next

                ' The line's quantity is set to the number of entries returned. For example,
                ' "a|~|b|~|c" sets quantity to 3, one unit per serial.
                For Each dr As DataRow In invDtlRows
                    dr.Item("quantity") = list.Count
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike showSerial, options run for any item that has entries in the cached ItemOptionList.
    ''' An item with none is left unchanged.
    ''' </summary>
    Private Sub showOption(ByVal item As clsInventory3x.item, ByVal invdtluuid As String)
        Dim foundRows As DataRow() = sysDS.Tables("ItemOptionList").Select("itemuuid = '" & item.itemuuid & "'")
        If foundRows.Count > 0 Then
            Dim DS As DataSet = gcinvDtl.DataSource
            Dim tbl As DataTable = DS.Tables("invoice")
            Dim tblOption As DataTable = DS.Tables("option")
            ' Option rows link to the invoice line through docuuid, not dtluuid.
            Dim optionRows As DataRow() = tblOption.Select("docuuid = '" & invdtluuid & "'")

            Dim optionUUID As String = ""
            ' Existing option group uuids are joined with "|~|" and their rows deleted, so the
            ' dialog's selection fully replaces them.
            For Each dr As DataRow In optionRows
                If dr.Item("itemgroupuuid").ToString <> "" Then
                    If optionUUID = "" Then
                        optionUUID = dr.Item("itemgroupuuid").ToString
                    Else
                        optionUUID = optionUUID & "|~|" & dr.Item("itemgroupuuid").ToString
                    End If
                End If
                dr.Delete()
            Next
            ' Puts the option dialog in invoice-selection mode with the item's option limit, then
            ' loads the item's options with the current ones marked before showing it modally.
            frmOption3x.selectInvoiceMode = True
            frmOption3x.selectMode = False
            frmOption3x.optionsLimit = item.options_limit
            frmOption3x.lblItemName.Text = item.name
            frmOption3x.currentOptionUUID = optionUUID
            frmOption3x.currentItemUUID = item.itemuuid
            frmOption3x.loadOption(item.itemuuid, optionUUID, "")
            frmOption3x.loadSelectedOption(optionUUID)
            frmOption3x.ShowDialog()
            Dim ret As String
            ret = frmOption3x.currentOptionUUID

            Dim list As String() = ret.Split(New String() {"|~|"}, StringSplitOptions.None)
            Dim newOption As clsInventory3x.itemGroup

            ' Each returned uuid becomes an option row with its name and price. doc_op_uuid is
            ' left empty. The option's price is added to the line, so a line priced 10 with
            ' options of 2 and 3 ends at 15.
            For Each uuid As String In list
                newOption = inventory3x_cls.getItemOption(uuid)
                Dim dy As DataRow = tblOption.NewRow
                dy("option_name") = newOption.groupname
                dy("option_price") = newOption.price
                dy("doc_op_uuid") = ""
                dy("docuuid") = invdtluuid
                dy("itemgroupuuid") = newOption.itemgroupuuid
                tblOption.Rows.Add(dy)
                addPrice(invdtluuid, newOption.price)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Adds price to the price column of every invoice row whose invdtluuid matches. Callers pass
    ''' the uuid of a single line.
    ''' </summary>
    Private Sub addPrice(ByVal invdtluuid As String, ByVal price As Double)
        Dim DS As DataSet = gcinvDtl.DataSource
        Dim tbl As DataTable = DS.Tables("invoice")
        Dim invDtlRows As DataRow() = tbl.Select("invdtluuid = '" & invdtluuid & "'")
        For Each dr As DataRow In invDtlRows
            dr.Item("price") += price
        Next
    End Sub

    ''' <summary>
    ''' The unit column gets a new lookup editor each time a cell is edited, filled from the "Item
    ''' Unit" report for the focused row's item only. This way each line can pick only units that
    ''' belong to its own item.
    ''' </summary>
    Private Sub gvinvDtl_CustomRowCellEditForEditing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvinvDtl.CustomRowCellEditForEditing
        If e.Column.Name = "colunituuid" Then
            Dim db As New clsReportDB

            Dim itemuuid As String
            Dim itemcode As String

            Dim row As DataRow = gvinvDtl.GetFocusedDataRow()

            ' With no focused row, the grid keeps its default editor for the column.
            If row Is Nothing Then Exit Sub
            itemuuid = row("itemuuid")
            itemcode = row("itemcode")

            Dim repLookup As New RepositoryItemLookUpEdit

            repLookup.DataSource = db.getReportDataSource("Item Unit", " where itemuuid = '" & itemuuid & "'", "", Nothing, "")
            repLookup.Name = "unituuid"
            repLookup.NullText = ""
            repLookup.PopulateColumns()
            ' The uuid columns are hidden from the dropdown. The editor shows unitname and stores
            ' unituuid as the cell value.
            repLookup.Columns("unituuid").Visible = False
            repLookup.Columns("priceuuid").Visible = False
            repLookup.Columns("itemuuid").Visible = False
            repLookup.Columns("unitname").Caption = "Unit"
            repLookup.DisplayMember = "unitname"
            repLookup.ValueMember = "unituuid"
            e.RepositoryItem = repLookup
        End If
    End Sub
    ''' <summary>
    ''' Sets up a newly expanded detail view for a line's serials or options. The master row is
    ''' focused so later actions apply to this line, and every column is hidden except serial,
    ''' option_name and option_price.
    ''' </summary>
    Private Sub gvinvDtl_MasterRowExpanded(sender As Object, e As CustomMasterRowEventArgs) Handles gvinvDtl.MasterRowExpanded
        Dim gv As GridView = DirectCast(sender, GridView)
        Dim dv As GridView = DirectCast(gv.GetDetailView(e.RowHandle, e.RelationIndex), GridView)


        dv.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
        dv.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
        dv.OptionsBehavior.Editable = True
        dv.OptionsView.NewItemRowPosition = NewItemRowPosition.None
        gvinvDtl.FocusedRowHandle = e.RowHandle
        ' The caption "Serial" is set for every relation, the option list included.
        dv.ViewCaption = "Serial"
        Dim col As GridColumn
        For Each col In dv.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "serial"
                    col.Caption = "Serial"
                    col.Visible = True

                Case "option_name"
                    col.Caption = "Option"
                    col.Visible = True
                Case "option_price"
                    col.Caption = "Price"
                    col.Visible = True
            End Select
        Next

        ' Routes cell edits in this detail view to dv_CustomRowCellEdit, which focuses the owning
        ' invoice line.
        AddHandler dv.CustomRowCellEdit, AddressOf dv_CustomRowCellEdit

    End Sub

    ''' <summary>
    ''' Editing a cell of an expanded serial or option list focuses the invoice line it belongs to,
    ''' so the buttons that read the focused row act on that line.
    ''' </summary>
    Private Sub dv_CustomRowCellEdit(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs)
        ' Looks at relation indexes 0 and 1 of each master row. Only an expanded detail view can
        ' equal sender, and the first match becomes the focused line.
        For i As Integer = 0 To gvinvDtl.RowCount - 1
            If gvinvDtl.GetDetailView(i, 0) Is sender Or gvinvDtl.GetDetailView(i, 1) Is sender Then
                gvinvDtl.FocusedRowHandle = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opens the option dialog for the focused invoice line. With no focused row, a message box
    ''' closes by itself after 800 ms and nothing else happens.
    ''' </summary>
    Private Sub btnOption_Click(sender As Object, e As EventArgs) Handles btnOption.Click
        Dim row As DataRow = gvinvDtl.GetFocusedDataRow()

        If row Is Nothing Then
            Dim dialog As New frmTopMsgBox
            dialog.Timer_autooff.Interval = 800
            dialog.Timer_autooff.Enabled = True
            dialog.Label1.Text = "No Option Available"
            dialog.Label1.Visible = True
            dialog.ShowDialog()
            Exit Sub
        End If

        Dim invDetailUUID As String = row.Item("invdtluuid").toString
        Dim itemuuid As String = row.Item("itemuuid").ToString
        Dim priceuuid As String = row.Item("priceuuid").ToString
        ' The item is reloaded by its uuid and the line's price uuid, so showOption gets the
        ' current option limit and name rather than values cached on the row.
        Dim item As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemuuid, priceuuid, False)

        showOption(item, invDetailUUID)

        Dim DS As DataSet = gcinvDtl.DataSource
        Dim tbl As DataTable = DS.Tables("invoice")
        Dim invDtlRows As DataRow() = tbl.Select("invdtluuid = '" & invDetailUUID & "'")

        ' showOption has added option prices straight into the price column, so the line is
        ' recalculated through calcInvDtl to carry them into its other computed values.
        For Each dr As DataRow In invDtlRows
            calcInvDtl(dr)
        Next
    End Sub



End Class
