' Loads one inventory item into the item editing form and keeps its dependent controls in step.
' loaditem resolves the item from its UUID and price UUID, fills the item-switch dropdown, creates
' fresh property-grid objects, and copies the admin grouping, tax and service-charge settings into
' their controls. It then either fills the fields from the item or resets them to defaults, and
' finally enables or hides controls by permission. The form field item that loaditem sets is read
' later by the cost-type handler and by the book property loader, so both need loaditem to have
' run first.
Imports System.Math
Imports JalveRio.modGlobals
Imports ThoughtWorks.QRCode.Codec
Imports System.Web
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraVerticalGrid

Partial Public Class frmItem3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When selectedItemuuid is empty, the passed targetitem is used as it is and the three GL
    ''' lookups are disabled. Otherwise the item is fetched again by UUID and price, and targetitem
    ''' is replaced. For example, loaditem(list, "A", "", Nothing) gets the price UUID for "A" from
    ''' getPriceUUID, then fetches "A" at that price.
    ''' </summary>
    Public Sub loaditem(itemlist As Dictionary(Of String, String), selectedItemuuid As String, priceuuid As String, targetitem As clsInventory3x.item)
        If selectedItemuuid <> "" Then
            If priceuuid = "" Then
                priceuuid = inventory3x_cls.getPriceUUID(selectedItemuuid).ToString
            End If
            targetitem = inventory3x_cls.getItemViaUUID(selectedItemuuid, priceuuid, False)
            ' selectedItemPriceuuid is read again below to choose the dropdown row and the
            ' price-grid row.
            selectedItemPriceuuid = priceuuid
        Else
            leSalesGL.Enabled = False
            lePurchaseGL.Enabled = False
            leCogGL.Enabled = False
        End If

        item = targetitem

        ' The combo is expected to hold one entry more than the category dictionary. With 10
        ' categories, 11 entries skips Preload and 10 entries triggers it, as does an empty unit
        ' list.
        If cboUnit.Items.Count = 0 Or cboCategory.Items.Count - 1 <> pos_cls.dic_cateuuid_uuid_all.Count Then
            Preload()
        End If

        If itemlist IsNot Nothing Then
            ' The old binding is dropped before the replacement table is built and bound.
            tsItemList.ComboBox.DataSource = Nothing
            Dim allitemtabls As New DataTable
            allitemtabls.Columns.Add("uuid", GetType(System.String))
            allitemtabls.Columns.Add("itemcode", GetType(System.String))
            For Each row In itemlist
                allitemtabls.Rows.Add(row.Key, row.Value)
            Next row
            tsItemList.ComboBox.DataSource = allitemtabls
            tsItemList.ComboBox.DisplayMember = "itemcode"
            tsItemList.ComboBox.ValueMember = "uuid"
            ' Rows are matched by their uuid column, so the itemlist keys must have the form
            ' itemuuid~priceuuid for this selection to find the current item.
            tsItemList.ComboBox.SelectedValue = selectedItemuuid + "~" + selectedItemPriceuuid
            itemlistDic = itemlist
            ' Removing before adding keeps exactly one subscription across repeated loads. On the
            ' first load the handler is attached only after the initial selection is set.
            RemoveHandler tsItemList.SelectedIndexChanged, AddressOf tsItemList_SelectedIndexChanged
            AddHandler tsItemList.SelectedIndexChanged, AddressOf tsItemList_SelectedIndexChanged
        End If


        ' New property objects are created on every load, so values from a previously shown item
        ' do not carry over into the grids.
        itemProp = New clsItemProperties
        PropertyGridControl1.SelectedObject = itemProp
        itemProp2 = New clsItemProperties2
        PropertyGridControl2.SelectedObject = itemProp2

        itemPrice = New clsItemPriceProperties
        propPrice.SelectedObject = itemPrice
        itemPrice.layout(propPrice)
        ' Employee commission editing stays off unless the module check returns exactly 1.
        If SN3x.getModule("employee_commission") <> 1 Then
            itemProp.provide_1st_level_employeecomm_enable(False, PropertyGridControl1)
        End If

        Dim gds As New genDS(DB)
        gds.updatedTable(sysDS, Nothing, genDS.sysOp.openItemEditForm, "")

        'allow turn on offeritem after first check button
        btnOfferItem.Enabled = False

        'firm setting 
        'default = average cost
        cbocosttype.SelectedIndex = 0

        ' Any grouping value other than sameitemsamelist selects the single-item option.
        If WELSALIXAdmin3x.varDtlGroup = ixlavel.clsAdmin3x.dtlGroup.sameitemsamelist Then
            rdoGroupSameItem.Checked = True
        Else
            rdoGroupSingleItem.Checked = True
        End If

        If WELSALIXAdmin3x.varMinimumQtyCond Then
            rdoAllItemsFollow.Checked = True
        Else
            rdoOnlyOneItem.Checked = True
        End If

        chkAutoPop.Checked = WELSALIXAdmin3x.varAutoAlertPopLogin
        chkAlertPriceLessThanCost.Checked = WELSALIXAdmin3x.varAlertPriceLessThanCost
        chkRejectPriceLessThanCost.Checked = WELSALIXAdmin3x.varRejectPriceLessThanCost

        chkTaxOnline.Checked = WELSALIXAdmin3x.varTaxOnline
        cboTaxTypeSett.Text = WELSALIXAdmin3x.varTaxType
        txtTaxAmount.Text = WELSALIXAdmin3x.varTaxAmount
        cboTaxCode.SelectedValue = WELSALIXAdmin3x.varTaxCode
        'if central tax control is enabled, auto check the online checkbox
        Dim centr As Boolean = False
        ' A failure while reading the centralized flag is swallowed, and the flag is then treated
        ' as off.
        Try
            centr = WELSALIX3x.getCentralized_tax_control
        Catch ex As Exception
        End Try
        ' When tax is centralized, the overall tax type and amount replace the admin values set
        ' just above, and the online box is forced on. Otherwise the box is forced off, whatever
        ' the admin setting says.
        If centr Then
            chkTaxOnline.Checked = True
            cboTaxType.Text = WELSALIX3x.getOverallTax_type
            txtTaxAmount.Text = WELSALIX3x.getOverallTax_txt
        Else 'else is added so that after two centralized tax, the 2nd branch will not be ticked
            chkTaxOnline.Checked = False
        End If
        chkTaxEnable.Checked = WELSALIXAdmin3x.varTaxEnabled
        chkSrvcOnline.Checked = WELSALIXAdmin3x.varSrvcOnline
        chkSrvcEnabled.Checked = WELSALIXAdmin3x.varSrvcEnabled
        cboChargeType.Text = WELSALIXAdmin3x.varSrvcType
        txtChargeAmt.Text = WELSALIXAdmin3x.varSrvcAmount


        If item IsNot Nothing Then

            ' An item object with an empty itemuuid is treated as new: the fields are cleared and
            ' the form-level mfgcode is prefilled.
            If item.itemuuid <> "" Then
                populatePricesGV(item.itemuuid, WELSALIX3x.locuuid, selectedItemPriceuuid)
                ' This clears any price row clicked during an earlier load.
                selectedItemPriceuuidClicked = ""

                inv_frm_cls.populateSets(cboAvailableSets, item.itemuuid)
                inv_frm_cls.populateSetsDataGrid(dgwItemSetsList, item.itemuuid)
                'extract all values from item and populate the textbox
                populateTextBoxes(item)

                ' One encoder is configured once and reused for up to three QR images: byte mode,
                ' module scale 2 and the lowest error-correction level, L.
                Dim qrcoder As New QRCodeEncoder

                With qrcoder
                    .QRCodeEncodeMode = QRCodeEncoder.ENCODE_MODE.BYTE
                    .QRCodeScale = 2
                    .QRCodeVersion = Nothing
                    .QRCodeErrorCorrect = QRCodeEncoder.ERROR_CORRECTION.L
                End With

                ' The barcode composite and the two code QR images are built only when the item
                ' already has a barcode image; otherwise the QR module label is hidden.
                If item.barcodeImage IsNot Nothing Then
                    itemProp2.mfgcode = item.mfgcode

                    ' The canvas is 450 by 220. The barcode is stretched into the top 180 pixels,
                    ' and the mfgcode is centred in a text band starting at y = 182.
                    ' Nearest-neighbour interpolation keeps the bar edges hard when the image is
                    ' scaled.
                    Dim newBMP As Bitmap = New Bitmap(450, 220)
                    Dim rec As Rectangle = New Rectangle(0, 0, 450, 220)
                    Dim g As Graphics = Graphics.FromImage(newBMP)
                    g.Clear(Color.White)
                    g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
                    g.FillRectangle(Brushes.White, rec)
                    g.DrawImage(item.barcodeImage, 0, 0, 450, 180)

                    Dim textFont = New Font("Arial", 24)
                    Dim textBrush = New SolidBrush(Color.Black)
                    Dim textRect = New Rectangle(0, 182, 450, 40)
                    Dim textFormat = New StringFormat()
                    textFormat.Alignment = StringAlignment.Center
                    g.DrawString(item.mfgcode, textFont, textBrush, textRect, textFormat)

                    itemProp2.picBarcode = newBMP

                    Dim stringcode As String

                    ' The four identifiers are joined with "|s|", as in "i|s|c|s|l|s|p", and then
                    ' encoded as UTF-8 and Base64. The Base64 text is URL-encoded because it can
                    ' contain +, / and =, which would otherwise change meaning in a query string.
                    stringcode = item.itemuuid + "|s|" + WELSALIX3x.companyid + "|s|" + WELSALIX3x.locuuid + "|s|" + item.priceuuid
                    Dim encoded As Byte() = System.Text.Encoding.UTF8.GetBytes(stringcode)
                    Dim encodedString = Convert.ToBase64String(encoded)
                    Dim img As Image = qrcoder.Encode("https://api.orders.example/order/index1.php?qrid=" + System.Web.HttpUtility.UrlEncode(encodedString))
                    itemProp2.picQRcode = New Bitmap(img)
                    lblQRModule.Visible = True
                    ' The order QR is produced either way; the label only warns when the
                    ' online_order module does not return 1.
                    If SN3x.getModule("online_order") <> 1 Then
                        lblQRModule.Text = "QR module activation required"
                    End If
                    ' This second QR holds the raw mfgcode text, so the manufacturer code can be
                    ' scanned directly.
                    Dim ansstring = item.mfgcode
                    img = qrcoder.Encode(ansstring)
                    itemProp2.picMFGQRcode = New Bitmap(img)
                Else
                    lblQRModule.Visible = False
                End If
                ' The website QR does not depend on a barcode image being present.
                If item.website <> "" Then
                    Dim weburl = item.website
                    Dim webimg As Image = qrcoder.Encode(weburl)
                    itemProp2.websiteQRcode = New Bitmap(webimg)

                End If

                Me.dtpFromDate.Value = Date.Now.ToString("dd MMM yyyy")
                Me.dtpToDate.Value = Date.Now.ToString("dd MMM yyyy")

                'check if item has purchase , sales, stockin or receipts  and do not allow to change serial control

                If IsSerialSold(item.itemuuid) Then
                    ' Once the item's serials count as sold, both serial-control properties are
                    ' locked.
                    itemProp.serialcontrol_enable(False, PropertyGridControl1)
                    itemProp.serialCtrlonline_enable(False, PropertyGridControl1)

                End If

                populateVendorItem(dgwVendor, item.itemuuid)
                ResetVendorInfo()

                ' Each GL lookup is assigned only when the item has a value, so an empty field
                ' leaves the lookup as it was.
                If item.salesgl <> "" Then
                    leSalesGL.EditValue = item.salesgl
                End If

                If item.purchasegl <> "" Then
                    lePurchaseGL.EditValue = item.purchasegl
                End If

                If item.cogsgl <> "" Then
                    leCogGL.EditValue = item.cogsgl
                End If

                leSalesGL.Refresh()
                lePurchaseGL.Refresh()
                leCogGL.Refresh()
                PropertyGridControl2.Refresh()
                itemProp2.layout(PropertyGridControl2)

            Else
                clearTextBox()
                txtMfgCode.Text = mfgcode
                ' The default unit is applied only when its length is 36, the length of a
                ' hyphenated GUID string.
                If WELSALIXAdmin3x.varDefaultUnit.Length = 36 Then
                    cboUnit.SelectedValue = WELSALIXAdmin3x.varDefaultUnit
                End If


            End If

        Else

            clearTextBox()
            txtMfgCode.Text = mfgcode
            If WELSALIXAdmin3x.varDefaultUnit.Length = 36 Then
                cboUnit.SelectedValue = WELSALIXAdmin3x.varDefaultUnit
            End If

            ' With no item object at all, the admin default GL accounts are prefilled instead.
            If WELSALIXAdmin3x.varDefItemSalesGL <> "" Then
                leSalesGL.EditValue = WELSALIXAdmin3x.varDefItemSalesGL
            End If

            If WELSALIXAdmin3x.varDefItemPurchaseGL <> "" Then
                lePurchaseGL.EditValue = WELSALIXAdmin3x.varDefItemPurchaseGL
            End If

            If WELSALIXAdmin3x.varDefItemCOGGL <> "" Then
                leCogGL.EditValue = WELSALIXAdmin3x.varDefItemCOGGL
            End If
        End If

        ' The barcode list is available only for items with serialctrl equal to 1.
        If item.serialctrl = 1 Then
            tsBtnBarcodeList.Enabled = True
        Else
            tsBtnBarcodeList.Enabled = False
        End If


        ' Each control is disabled or hidden when the matching disable permission is granted to
        ' the user.
        txtcost.Enabled = Not WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_Edit_Cost)
        cbocosttype.Enabled = Not WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_Edit_Cost_Type)

        If (WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_View_Cost_Type)) = True Then
            cbocosttype.Visible = False
            lblCostType.Visible = False
        Else
            cbocosttype.Visible = True
            lblCostType.Visible = True
        End If
        tsBtnNewItem.Enabled = Not WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_New_item)

        tsBtnSave.Enabled = Not WELSALIX3x.getPermission(WELSALIX3x.perm_disable_edit_item)
        tsBtnQuickReceive.Enabled = Not WELSALIX3x.getPermission(WELSALIX3x.perm_disable_quick_receive)
        tsBtnReceive.Enabled = Not WELSALIX3x.getPermission(WELSALIX3x.perm_disable_receive)

        itemProp.layout(PropertyGridControl1)
        itemProp2.layout(PropertyGridControl2)

        ' The batch editor is found by its repository name among the grid editors. The handler is
        ' rewired with remove-then-add so that one subscription remains, and the search stops at
        ' the first match.
        For Each rep As RepositoryItem In PropertyGridControl1.RepositoryItems
            If rep.Name = "cbobatch" Then
                Dim cboBatch As RepositoryItemComboBox
                cboBatch = rep

                RemoveHandler cboBatch.EditValueChanged, AddressOf cboBatch_SelectedIndexChanged
                AddHandler cboBatch.EditValueChanged, AddressOf cboBatch_SelectedIndexChanged
                Exit For
            End If
        Next

        ' The set grid is cleared first, so an earlier item's set rows do not remain when the
        ' current item has no set.
        gcItemSetItem.DataSource = Nothing
        gcItemSetItem.Refresh()
        If item.itemsetuuid <> "" Then
            populateItemSetItem(item.itemsetuuid)
        End If

        txtSetName.Text = item.setname

        ' Any status other than exactly "Active" selects the second entry.
        If item.set_status = "Active" Then
            cboSetStatus.SelectedIndex = 0
        Else
            cboSetStatus.SelectedIndex = 1
        End If

        cboPriceType.Text = item.price_type
        txtPrice_type_amount.Text = item.price_type_amount.ToString

        propPrice.Visible = False
        Me.Text = item.name
    End Sub
    ''' <summary>
    ''' Choosing Average Cost shows one of two reminders: one for a new item (item is Nothing) and
    ''' one for an existing item. The auto-off timer is disabled, so the dialog waits for Ok.
    ''' Ticking the checkbox sets the matching flag and saves the setting at once, which stops that
    ''' reminder permanently.
    ''' </summary>
    Private Sub cbocosttype_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbocosttype.SelectedIndexChanged
        If cbocosttype.Text = "Average Cost" Then
            If item Is Nothing Then
                If WELSALIXAdmin3x.varNeverShowReminderAverageCostNewItem = False Then
                    Dim tm As New frmTopMsgBox
                    tm.Label1.Text = "If you set Average Cost as your cost type for new item, please remember to enter initail on hand quantity"
                    tm.Label1.Visible = True
                    tm.Timer_autooff.Interval = 1500
                    tm.Timer_autooff.Enabled = False
                    tm.Button1.Visible = True
                    tm.Button1.Text = "Ok"
                    tm.chkBox1.Visible = True
                    tm.chkBox1.Text = "Do not show this reminder again (By disabling this reminder, you agree that any future " & vbCrLf & "details that this reminder entails that you overlooked will be your own responsibility)"
                    tm.ShowDialog()
                    If tm.chkBox1.Checked Then
                        WELSALIXAdmin3x.varNeverShowReminderAverageCostNewItem = True
                        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
                    End If
                End If
            Else
                If WELSALIXAdmin3x.varNeverShowReminderAverageCostEditItem = False Then
                    Dim tm As New frmTopMsgBox
                    tm.Label1.Text = "If you set Average Cost as your cost type for existing item, please remember to receive stock or recalculate the cost"
                    tm.Label1.Visible = True
                    tm.Timer_autooff.Interval = 1500
                    tm.Timer_autooff.Enabled = False
                    tm.Button1.Visible = True
                    tm.Button1.Text = "Ok"
                    tm.chkBox1.Visible = True
                    tm.chkBox1.Text = "Do not show this reminder again (By disabling this reminder, you agree that any future " & vbCrLf & "details that this reminder entails that you overlooked will be your own responsibility)"
                    tm.ShowDialog()
                    If tm.chkBox1.Checked Then
                        WELSALIXAdmin3x.varNeverShowReminderAverageCostEditItem = True
                        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
                    End If
                End If

            End If

            ' Under Average Cost, the cost box is disabled when the edit-cost permission is
            ' withheld.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_Edit_Cost) = True Then
                txtcost.Enabled = False
            End If

        Else

            txtcost.Enabled = True

        End If
    End Sub
    Private Sub cboProp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProp.SelectedIndexChanged
        Try
            ' Val returns 0 for text that is not numeric, so an empty or invalid selection clears
            ' the property panel. Any exception while loading is swallowed.
            If Val(cboProp.SelectedValue) <= 0 Then
                removeAllProp()
                Exit Sub
            End If
            LoadProperty(cboProp.SelectedValue)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Every book field is reset along with the panel, so the next item does not show the previous
    ''' item's book data.
    ''' </summary>
    Public Sub removeAllProp()

        tProp.Controls.Clear()
        grpProp_book.Visible = False
        book_txtAuthor.Text = ""
        book_txtCoAuthor.Text = ""
        book_cboPublisher.SelectedIndex = -1
        book_cboPublisher.SelectedValue = ""
        book_nuYear.Value = 0
        book_cboLang.SelectedIndex = -1
        book_cboLang.SelectedValue = ""
        book_txtDesc.Text = ""
        book_txtExcerpt.Text = ""

    End Sub
    ''' <summary>
    ''' Only ID 1 does anything. The other listed IDs and any unlisted ID leave the panel unchanged.
    ''' </summary>
    Private Sub LoadProperty(itemPropertyid As Integer)
        Select Case itemPropertyid
            Case 1 'book
                showProperty_book(item.itemuuid)

            Case 2 'watch

            Case 3 'jewellery

            Case 5 'ladies

            Case 7 'mens

            Case 13 'coffee

            Case 15 'car

            Case 17 'food

            Case 19 'electronics

            Case 21 'textile

            Case 23 'stationery

            Case 25 'illness

            Case 26 'clothing

            Case 27 'accessories

            Case 28 'shoes

            Case 29 'poultry

            Case 30 'seafood

            Case 31 'vegetables

            Case 35 'firearmunition

            Case 36 'sports

        End Select
    End Sub
    ''' <summary>
    ''' The panel is emptied and then hosts only the book group, placed at its top-left corner.
    ''' </summary>
    Private Sub showProperty_book(itemuuid As String)
        tProp.Controls.Clear()
        tProp.Controls.Add(grpProp_book)
        grpProp_book.Location = New Point(0, 0)
        grpProp_book.Visible = True
        Dim data As clsInventory3x.prop_book
        If itemuuid <> "" Then
            data = inventory3x_cls.getPropBook(itemuuid)
            book_txtAuthor.Text = data.author
            book_txtCoAuthor.Text = data.co_author
            ' An empty publisher clears the selection; otherwise the display text is set first and
            ' then the bound value.
            If data.publisher = "" Then
                book_cboPublisher.SelectedValue = ""
                book_cboPublisher.SelectedIndex = -1
            Else
                book_cboPublisher.Text = data.pubname
                book_cboPublisher.SelectedValue = data.publisher
            End If
            ' Val turns a year such as "1999" into 1999 and text that is not numeric into 0.
            book_nuYear.Value = Val(data.year)
            If data.language = "" Then
                book_cboLang.SelectedValue = ""
                book_cboLang.SelectedIndex = -1
            Else
                book_cboLang.Text = data.language
                book_cboLang.SelectedValue = data.language
            End If

            book_txtDesc.Text = data.desc
            book_txtExcerpt.Text = data.excerpt
        Else
            book_cboPublisher.SelectedIndex = -1
            book_cboPublisher.SelectedValue = ""
            book_cboLang.SelectedIndex = -1
            book_cboLang.SelectedValue = ""
        End If

    End Sub

End Class
