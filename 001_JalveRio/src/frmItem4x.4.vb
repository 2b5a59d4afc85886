' Fills the item edit form for one item, or blanks it for a new one, and reacts to the cost type
' and property type combos. loaditem resolves the item and its price record, calls Preload when
' the unit or category lists are stale, and binds fresh objects to the three property grids. It
' then copies admin settings into the option controls and fills prices, sets, vendors, GL accounts
' and generated barcode and QR images. After that it applies permissions and restores the saved
' grid layouts. cboProp_SelectedIndexChanged goes through LoadProperty to showProperty_book, which
' swaps the book group into tProp; removeAllProp empties tProp and resets the book fields.
Imports System.IO
Imports System.Web
Imports System.Text
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports MySql.Data.MySqlClient
Imports System.Net.HttpWebRequest
Imports System.Runtime.InteropServices
Imports Ionic.Zip
Partial Public Class frmItem4x
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' An empty selectedItemuuid means a new item: the form is cleared and targetitem, which may be
    ''' Nothing, becomes the item. Otherwise the passed targetitem is replaced by the item re-read
    ''' through its uuid and price uuid.
    ''' </summary>
    Public Sub loaditem(ByVal selectedItemuuid As String, ByVal priceuuid As String, ByVal targetitem As clsInventory3x.item)

        itemProp = New clsItemProperties() 'actual load is done in Preload(), but to prevent the PE giving NULL error after removing item, trying adding placeholder here
        Me.PropertyGridControl1.SelectedObject = Me.itemProp

        If selectedItemuuid <> "" Then
            ' With no price uuid passed, the one returned by getPriceUUID is used, so
            ' selectedItemPriceuuid is always set for an existing item.
            If priceuuid = "" Then ' this is only used when calling from PO
                priceuuid = inventory3x_cls.getPriceUUID(selectedItemuuid).ToString
            End If
            targetitem = inventory3x_cls.getItemViaUUID(selectedItemuuid, priceuuid, False)
            selectedItemPriceuuid = priceuuid
        Else
            clearTextBox()
        End If

        item = targetitem

        ' Preload runs on first open, when the unit list is empty, or when the category combo
        ' count minus one differs from the category dictionary. For example, 6 combo entries
        ' against 5 categories skips the reload, and 6 against 6 forces it.
        If cboUnit.Items.Count = 0 Or cboCategory.Items.Count - 1 <> pos_cls.dic_cateuuid_uuid_all.Count Then
            Preload()
        End If

        ' The second grid and the price grid get new objects on every load, so values from the
        ' previously shown item do not carry over.
        itemProp2 = New clsItemProperties2()
        Me.PropertyGridControl2.SelectedObject = Me.itemProp2
        itemPrice = New clsItemPriceProperties()
        Me.propPrice.SelectedObject = Me.itemPrice

        ' Any employee_commission module value other than 1 disables the first-level commission
        ' row in the first grid.
        If SN3x.getModule("employee_commission") <> 1 Then
            itemProp.provide_1st_level_employeecomm_enable(False, Me.PropertyGridControl1)
        End If

        Dim genDS_cls As genDS = New genDS(DB)
        genDS_cls.updatedTable(sysDS, Nothing, genDS.sysOp.openItemEditForm, "")

        btnOfferItem.Enabled = False
        ' Assigning the index can raise cbocosttype_SelectedIndexChanged, which may show the
        ' Average Cost reminder during load.
        cbocosttype.SelectedIndex = 0

        ' Each radio pair mirrors one admin flag, so exactly one button in each pair is checked.
        If WELSALIXAdmin3x.varDtlGroup = ixlavel.clsAdmin3x.dtlGroup.Same_Item Then
            rdoGroupSameItem.Checked = True
        Else
            rdoGroupSingleItem.Checked = True
        End If
        If WELSALIXAdmin3x.varMinimumQtyCond = True Then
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
        ' status stays False if the lookup throws, which leads to unchecking chkTaxOnline below.
        Dim status As Boolean = False
        Try ' to get the centralized_tax_status for 1st time after opening
            status = WELSALIX3x.getCentralized_tax_control
        Catch ex As Exception

        End Try

        ' A centralized tax setting overrides the admin values loaded just above: chkTaxOnline is
        ' forced on and the overall tax text replaces txtTaxAmount. The overall type is written to
        ' cboTaxType, a different combo from cboTaxTypeSett filled above.
        If status = True Then

            chkTaxOnline.Checked = True
            Me.cboTaxType.Text = WELSALIX3x.getOverallTax_type
            Me.txtTaxAmount.Text = WELSALIX3x.getOverallTax_txt
        Else
            chkTaxOnline.Checked = False
        End If
        chkTaxEnable.Checked = WELSALIXAdmin3x.varTaxEnabled

        chkSrvcOnline.Checked = WELSALIXAdmin3x.varSrvcOnline
        chkSrvcEnabled.Checked = WELSALIXAdmin3x.varSrvcEnabled
        cboChargeType.Text = WELSALIXAdmin3x.varSrvcType
        txtChargeAmt.Text = WELSALIXAdmin3x.varSrvcAmount

        ' There are three paths. An item with a uuid is fully populated. An item without a uuid,
        ' or no item at all, clears the form and prefills mfgcode and a default unit. Only the
        ' no-item path also applies the admin default GL accounts.
        If Not item Is Nothing Then
            If item.itemuuid <> "" Then
                ' Prices load for the current location with the selected price row, and
                ' selectedItemPriceuuidClicked is reset so no price row counts as clicked yet.
                populatePricesGV(item.itemuuid, WELSALIX3x.locuuid, selectedItemPriceuuid)

                selectedItemPriceuuidClicked = ""
                inv_frm_cls.populateSets(cboAvailableSets, item.itemuuid)
                inv_frm_cls.populateSetsDataGrid(dgwItemSetsList, item.itemuuid)

                populateTextBoxes(item)

                ' One encoder with byte mode, scale 2 and low error correction is shared by up to
                ' three QR images below.
                Dim qrCodeEncoder As New ThoughtWorks.QRCode.Codec.QRCodeEncoder
                With qrCodeEncoder
                    .QRCodeEncodeMode = ThoughtWorks.QRCode.Codec.QRCodeEncoder.ENCODE_MODE.BYTE
                    .QRCodeScale = 2
                    .QRCodeVersion = 0
                    .QRCodeErrorCorrect = ThoughtWorks.QRCode.Codec.QRCodeEncoder.ERROR_CORRECTION.L
                End With

                ' The barcode, order QR and mfgcode QR images are built only when the item already
                ' has a barcode image; without one, the QR module label is hidden.
                If Not item.barcodeImage Is Nothing Then
                    itemProp2.mfgcode = item.mfgcode

                    Dim oImg1 As System.Drawing.Bitmap
                    Dim gObj1 As System.Drawing.Graphics
                    ' The 450x220 canvas holds the barcode stretched into the top 180 pixels, with
                    ' the mfgcode text centred in a 40-pixel band starting at y=182.
                    Dim rectDestination1 As Rectangle = New Rectangle(0, 0, 450, 220)
                    oImg1 = New System.Drawing.Bitmap(450, 220)
                    gObj1 = Graphics.FromImage(oImg1)
                    gObj1.Clear(Color.White)
                    ' Nearest-neighbour sampling keeps bar edges sharp instead of blurring them
                    ' when the barcode is stretched to 450x180.
                    gObj1.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor
                    gObj1.FillRectangle(Brushes.White, rectDestination1)
                    gObj1.DrawImage(item.barcodeImage, 0, 0, 450, 180)
                    Dim myFont As Font
                    Dim myBrush As System.Drawing.SolidBrush
                    Dim rect As Rectangle
                    Dim format As StringFormat = New StringFormat

                    myFont = New Font("Arial", 24)
                    myBrush = New SolidBrush(Color.Black)
                    rect = New Rectangle(0, 182, 450, 40)
                    format.Alignment = StringAlignment.Center
                    gObj1.DrawString(item.mfgcode, myFont, myBrush, rect, format)
                    itemProp2.picBarcode = oImg1

                    ' The payload joins item uuid, company id, location uuid and price uuid with
                    ' the |s| separator, for example a|s|b|s|c|s|d. Its UTF-8 bytes are then
                    ' Base64-encoded.
                    Dim string_time As String = item.itemuuid & "|s|" & WELSALIX3x.companyid & "|s|" & WELSALIX3x.locuuid & "|s|" & item.priceuuid
                    'encoding into base64
                    Dim base64 As String
                    Dim bytes As Byte()

                    bytes = System.Text.Encoding.UTF8.GetBytes(string_time)
                    base64 = System.Convert.ToBase64String(bytes)

                    Dim img As System.Drawing.Image

                    ' The Base64 text is URL-encoded because its plus, slash and equals characters
                    ' would otherwise be altered inside a query string.
                    img = qrCodeEncoder.Encode("https://api.shop-orders.example/order/index1.php?qrid=" & System.Web.HttpUtility.UrlEncode(base64))
                    itemProp2.picQRcode = New Bitmap(img)
                    lblQRModule.Visible = True
                    ' The order QR image is generated either way; only the label text changes when
                    ' the online_order module value is not 1.
                    If SN3x.getModule("online_order") <> 1 Then
                        lblQRModule.Text = "QR module activation required"
                    End If
                    Dim img1 As System.Drawing.Image
                    ' This second QR holds the raw mfgcode, independent of the order payload.
                    Dim texttoencode As String = item.mfgcode
                    img1 = qrCodeEncoder.Encode(texttoencode)
                    itemProp2.picMFGQRcode = New Bitmap(img1)
                Else
                    lblQRModule.Visible = False
                End If

                ' The website QR is built whenever a website is set, even when the item has no
                ' barcode image.
                If item.website <> "" Then
                    Dim texttoencode As String = item.website
                    Dim img1 As System.Drawing.Image
                    img1 = qrCodeEncoder.Encode(texttoencode)
                    itemProp2.websiteQRcode = New Bitmap(img1)
                End If

                ' Both pickers are set from a date-only string, so the time of day is dropped and
                ' they start at today.
                Me.dtpFromDate.Value = System.DateTime.Now.ToString("dd MMM yyyy")
                Me.dtpToDate.Value = System.DateTime.Now.ToString("dd MMM yyyy")

                ' Once any serial of this item has been sold, both serial control rows are locked
                ' in the first grid.
                If IsSerialSold(item.itemuuid) = True Then
                    itemProp.serialcontrol_enable(False, Me.PropertyGridControl1)
                    itemProp.serialCtrlonline_enable(False, Me.PropertyGridControl1)
                End If
                populateVendorItem(Me.dgwVendor, item.itemuuid)
                ResetVendorInfo()

                ' Each GL lookup keeps its current value when the matching item field is empty;
                ' the three Refresh calls then redraw them.
                If item.salesgl <> "" Then
                    Me.leSalesGL.EditValue = item.salesgl
                End If
                If item.purchasegl <> "" Then
                    Me.lePurchaseGL.EditValue = item.purchasegl
                End If
                If item.cogsgl <> "" Then
                    Me.leCogGL.EditValue = item.cogsgl
                End If
                Me.leSalesGL.Refresh()
                Me.lePurchaseGL.Refresh()
                Me.leCogGL.Refresh()
            Else
                clearTextBox()
                Me.txtMfgCode.Text = mfgcode
                ' Only a 36-character value, the length of a hyphenated GUID, is accepted as the
                ' default unit.
                If WELSALIXAdmin3x.varDefaultUnit.Length = 36 Then
                    Me.cboUnit.SelectedValue = WELSALIXAdmin3x.varDefaultUnit
                End If
            End If
        Else
            clearTextBox()
            Me.txtMfgCode.Text = mfgcode
            If WELSALIXAdmin3x.varDefaultUnit.Length = 36 Then
                Me.cboUnit.SelectedValue = WELSALIXAdmin3x.varDefaultUnit
            End If
            If WELSALIXAdmin3x.varDefItemSalesGL <> "" Then
                Me.leSalesGL.EditValue = WELSALIXAdmin3x.varDefItemSalesGL
            End If
            If WELSALIXAdmin3x.varDefItemPurchaseGL <> "" Then
                Me.lePurchaseGL.EditValue = WELSALIXAdmin3x.varDefItemPurchaseGL
            End If

            If WELSALIXAdmin3x.varDefItemCOGGL <> "" Then
                Me.leCogGL.EditValue = WELSALIXAdmin3x.varDefItemCOGGL
            End If
        End If

        ' The barcode list button is enabled only when serialctrl is exactly 1.
        If item.serialctrl = 1 Then
            tsBtnBarcodeList.Enabled = True
        Else
            tsBtnBarcodeList.Enabled = False
        End If

        ' Each permission is a Disable flag, so holding it turns the control off. Hiding the cost
        ' type also hides its label.
        txtcost.Enabled = Not WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_Edit_Cost)
        cbocosttype.Enabled = Not WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_Edit_Cost_Type)
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_View_Cost_Type) = True Then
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

        itemProp.layout(Me.PropertyGridControl1)
        itemProp2.layout(Me.PropertyGridControl2)

        Dim ri1 As RepositoryItem
        ' Removing before adding keeps exactly one cboBatch_SelectedIndexChanged subscription on
        ' the cbobatch editor, even though loaditem runs on every load. Only the first editor
        ' named cbobatch is wired.
        For Each ri1 In Me.PropertyGridControl1.RepositoryItems
            If ri1.Name = "cbobatch" Then
                Dim batchCombo As RepositoryItemComboBox = DirectCast(ri1, RepositoryItemComboBox)

                RemoveHandler batchCombo.EditValueChanged, AddressOf cboBatch_SelectedIndexChanged
                AddHandler batchCombo.EditValueChanged, AddressOf cboBatch_SelectedIndexChanged
                Exit For
            End If
        Next

        ' The price type fields are filled from item after the branches above, so they reflect
        ' whichever item object was chosen.
        cboPriceType.Text = item.price_type
        txtPrice_type_amount.Text = item.price_type_amount.ToString
        Me.propPrice.Visible = False
        Me.Text = item.name


        ' Restoring a layout can move the scroll position, so each grid's top row index is
        ' captured first and written back afterwards. Each stream is rewound so the next load can
        ' read it from the start. A failure in one grid skips the restores after it and is
        ' otherwise ignored.
        Try
            ' prevent exception when TopVisibleRowIndex different
            Dim x As Integer
            Dim y As Integer

            x = Me.PropertyGridControl1.TopVisibleRowIndex
            Me.PropertyGridControl1.RestoreLayoutFromStream(layout_stream1)
            layout_stream1.Seek(0, SeekOrigin.Begin)
            Me.PropertyGridControl1.TopVisibleRowIndex = x

            y = Me.PropertyGridControl2.TopVisibleRowIndex
            Me.PropertyGridControl2.RestoreLayoutFromStream(layout_stream2)
            layout_stream2.Seek(0, SeekOrigin.Begin)
            Me.PropertyGridControl2.TopVisibleRowIndex = y

            ' prevent exception when TopVisibleRowIndex different
            Dim x1 As Integer
            x1 = Me.propPrice.TopVisibleRowIndex
            Me.propPrice.RestoreLayoutFromStream(layout_stream3)
            layout_stream3.Seek(0, SeekOrigin.Begin)
            Me.propPrice.TopVisibleRowIndex = x1
        Catch ex As Exception

        End Try
        optionPage(True)
        loadpageingre()


    End Sub

    ''' <summary>
    ''' Choosing Average Cost shows a reminder whose wording depends on whether an item is loaded.
    ''' Existing and new items have separate opt-out flags, each persisted through saveSetting_Adhoc
    ''' when the box is ticked.
    ''' </summary>
    Private Sub cbocosttype_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbocosttype.SelectedIndexChanged
        If cbocosttype.Text = "Average Cost" Then
            If Not item Is Nothing Then
                ' when existing item
                If WELSALIXAdmin3x.varNeverShowReminderAverageCostEditItem = False Then
                    Dim tMsg As New frmTopMsgBox

                    tMsg.Label1.Text = "If you set Average Cost as your cost type for existing item, please remember to receive stock or recalculate the cost"
                    tMsg.Label1.Visible = True
                    ' The auto-off timer stays disabled, so the reminder waits for the user; the
                    ' interval has no effect while the timer is off.
                    tMsg.Timer_autooff.Interval = 1500
                    tMsg.Timer_autooff.Enabled = False
                    tMsg.Button1.Visible = True
                    tMsg.Button1.Text = "Ok"
                    tMsg.chkBox1.Visible = True
                    tMsg.chkBox1.Text = "Do not show this reminder again (By disabling this reminder, you agree that any future " & vbCrLf & "details that this reminder entails that you overlooked will be your own responsibility)"
                    tMsg.ShowDialog()
                    ' The flag is set in memory before saving, so later selections in this session
                    ' skip the reminder even if the save does not persist it.
                    If tMsg.chkBox1.Checked = True Then
                        WELSALIXAdmin3x.varNeverShowReminderAverageCostEditItem = True
                        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
                    End If
                End If
            Else
                ' when new item
                If WELSALIXAdmin3x.varNeverShowReminderAverageCostNewItem = False Then
                    Dim tMsg As New frmTopMsgBox
                    tMsg.Label1.Text = "If you set Average Cost as your cost type for new item, please remember to enter initail on hand quantity"
                    tMsg.Label1.Visible = True
                    tMsg.Timer_autooff.Interval = 1500
                    tMsg.Timer_autooff.Enabled = False
                    tMsg.Button1.Visible = True
                    tMsg.Button1.Text = "Ok"
                    tMsg.chkBox1.Visible = True
                    tMsg.chkBox1.Text = "Do not show this reminder again (By disabling this reminder, you agree that any future " & vbCrLf & "details that this reminder entails that you overlooked will be your own responsibility)"
                    tMsg.ShowDialog()
                    If tMsg.chkBox1.Checked = True Then
                        WELSALIXAdmin3x.varNeverShowReminderAverageCostNewItem = True
                        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
                    End If
                End If
            End If
            ' With Average Cost, txtcost is disabled only when the Disable_Edit_Cost permission is
            ' held; any other cost type sets txtcost enabled.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_Edit_Cost) = True Then
                txtcost.Enabled = False
            End If
        Else
            txtcost.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A selected value that Val reads as zero or less means no property type, so the panel is
    ''' cleared. Any exception while loading is swallowed.
    ''' </summary>
    Private Sub cboProp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProp.SelectedIndexChanged
        Try
            If Val(cboProp.SelectedValue) <= 0 Then
                removeAllProp()
                Exit Sub
            End If
            LoadProperty(cboProp.SelectedValue)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resets the book panel by removing every control from tProp, hiding the book group and
    ''' blanking each field. Publisher and language clear both index and value so no entry stays
    ''' selected.
    ''' </summary>
    Public Sub removeAllProp()
        Me.tProp.Controls.Clear()
        Me.grpProp_book.Visible = False
        Me.book_txtAuthor.Text = ""
        Me.book_txtCoAuthor.Text = ""
        Me.book_cboPublisher.SelectedIndex = -1
        Me.book_cboPublisher.SelectedValue = ""
        Me.book_nuYear.Value = 0
        Me.book_cboLang.SelectedIndex = -1
        Me.book_cboLang.SelectedValue = ""
        Me.book_txtDesc.Text = ""
        Me.book_txtExcerpt.Text = ""
    End Sub

    ''' <summary>
    ''' Only id 1 shows a panel; every other listed id, and any unlisted one, leaves tProp as it
    ''' was.
    ''' </summary>
    Private Sub LoadProperty(ByVal itemPropertyid As Integer)
        Select Case itemPropertyid
            Case 1 ' 1:Books
                showProperty_book(Me.item.itemuuid)

            Case 2 ' 2:Perfume
            Case 3 ' 3:Contact Lens
            Case 5 ' 5:Spectacles (frame)
            Case 7 ' 7:Fashoin Accessories
            Case 13 ' 13:Perishable
            Case 15 ' 15:Maternity Products
            Case 17 ' 17:Sports
            Case 19 ' 19:Toys
            Case 21 ' 21:Software
            Case 23 ' 23:Music
            Case 25 ' 25:Gift Item
            Case 26 '26:Photo/Photo Frame
            Case 27 '27:Jewellery
            Case 28 '28:Electronic Accessories
            Case 29 '29:Pet Products
            Case 30 '30:Organic food
            Case 31 '31:Health Products
            Case 35 '35:Automotive
            Case 36 '36:Electronic Gadgets

        End Select

    End Sub

    ''' <summary>
    ''' Moves grpProp_book into tProp at the top-left and fills it from getPropBook. With an empty
    ''' uuid, only the publisher and language combos are cleared, and the text fields keep their
    ''' contents.
    ''' </summary>
    Private Sub showProperty_book(ByVal itemuuid As String)
        Me.tProp.Controls.Clear()
        Me.tProp.Controls.Add(Me.grpProp_book)

        Me.grpProp_book.Location = New Point(0, 0)
        Me.grpProp_book.Visible = True

        If itemuuid <> "" Then
            Dim prop_book As clsInventory3x.prop_book = inventory3x_cls.getPropBook(itemuuid)

            Me.book_txtAuthor.Text = prop_book.author

            Me.book_txtCoAuthor.Text = prop_book.co_author

            ' The publisher text is set for display before SelectedValue picks the key; an empty
            ' publisher clears both value and index.
            If prop_book.publisher = "" Then
                Me.book_cboPublisher.SelectedValue = ""
                Me.book_cboPublisher.SelectedIndex = -1
            Else
                Me.book_cboPublisher.Text = prop_book.pubname
                Me.book_cboPublisher.SelectedValue = prop_book.publisher
            End If

            ' Val reads leading digits, so a year such as 1999 stays 1999, while an empty or
            ' non-numeric year becomes 0.
            Me.book_nuYear.Value = CDec(Val(prop_book.year))
            If prop_book.language = "" Then
                Me.book_cboLang.SelectedValue = ""
                Me.book_cboLang.SelectedIndex = -1
            Else
                ' The language string serves as both the displayed text and the selected value.
                Me.book_cboLang.Text = prop_book.language
                Me.book_cboLang.SelectedValue = prop_book.language
            End If

            Me.book_txtDesc.Text = prop_book.desc
            Me.book_txtExcerpt.Text = prop_book.excerpt
        Else
            Me.book_cboPublisher.SelectedIndex = -1
            Me.book_cboPublisher.SelectedValue = ""
            Me.book_cboLang.SelectedIndex = -1
            Me.book_cboLang.SelectedValue = ""
        End If
    End Sub


End Class
