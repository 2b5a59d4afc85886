' Sets up the inventory grid so that each field of the bound item data shows with a chosen
' caption, column name, width, visibility and auto-filter rule. Any stored layout for the
' inventory grid is then applied over those defaults. Three kinds of input shape the result:
' permission checks on modGlobals.WELSALIX3x, the checked state of chkStockValue and chkSlowMove,
' and whether the vendor or GL account boxes hold text. All of these are read only while the
' method runs, so it has to be called again after any of them change for the grid to reflect them.
' GridView1 must already hold a column for every field named here, so this belongs after the data
' source has been bound.
Imports System.ComponentModel
Imports System.Linq
Imports JalveRio.modGlobals
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing

Partial Public Class frmInventory3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs in three stages: built-in defaults for every column, then the stored layout, then an
    ''' optional lock on the column chooser. Each later stage can change what an earlier one set.
    ''' Every block finds its column by field name through GridView1.Columns, so a field dropped
    ''' from the data source leaves that lookup without a column to configure.
    ''' </summary>
    Private Sub layoutInv2()
        Dim t As String = ""
        ' Fill docking makes the grid take whatever client area the other docked controls leave,
        ' so it grows and shrinks with the form instead of keeping a fixed size.
        GridControl1.Dock = DockStyle.Fill

        ' Item code is pinned to the left edge and cannot be dragged elsewhere. It therefore stays
        ' in view while the user scrolls sideways through the many columns to its right, and keeps
        ' its place as the row's identifying column.
        GridView1.Columns("itemcode").Caption = "Item"
        GridView1.Columns("itemcode").Name = "item"
        GridView1.Columns("itemcode").Width = 180
        GridView1.Columns("itemcode").Visible = True
        GridView1.Columns("itemcode").Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
        GridView1.Columns("itemcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        GridView1.Columns("itemcode").OptionsColumn.AllowMove = False
        ' Clearing first keeps repeated calls from stacking a second footer summary on the column.
        ' The Count summary counts rows and shows them with the n format, so 1234 rows reads as
        ' 1,234.00 under an English culture with two default decimals.
        GridView1.Columns("itemcode").Summary.Clear()
        GridView1.Columns("itemcode").Summary.Add(DevExpress.Data.SummaryItemType.Count, "no", "{0:n}")

        ' Text columns use Contains for the auto-filter row, so typing a fragment matches rows
        ' where that text appears anywhere in the value, not only at its start. Typing "ban" would
        ' match both "banana" and "urban".
        GridView1.Columns("nickname").Caption = "Nickname"
        GridView1.Columns("nickname").Name = "nickname"
        GridView1.Columns("nickname").Width = 150
        GridView1.Columns("nickname").Visible = True
        GridView1.Columns("nickname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        ' Lookups in this method always use the field name, never the Name set on a column. So
        ' itemdesc can be named desc here without breaking the later lines that still refer to
        ' itemdesc.
        GridView1.Columns("itemdesc").Caption = "Description"
        GridView1.Columns("itemdesc").Name = "desc"
        GridView1.Columns("itemdesc").Width = 90
        GridView1.Columns("itemdesc").Visible = True
        GridView1.Columns("itemdesc").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("cat").Caption = "Category"
        GridView1.Columns("cat").Name = "cat"
        GridView1.Columns("cat").Width = 90
        GridView1.Columns("cat").Visible = True
        ' Category gets a checked-list filter popup. The user can tick several categories at once
        ' from the header's filter button instead of filtering one value at a time, while the
        ' filter row still uses Contains.
        GridView1.Columns("cat").OptionsFilter.FilterPopupMode = DevExpress.XtraGrid.Columns.FilterPopupMode.CheckedList
        GridView1.Columns("cat").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        GridView1.Columns("price").Caption = "Price"
        GridView1.Columns("price").Name = "price"
        GridView1.Columns("price").Width = 70
        GridView1.Columns("price").Visible = True
        GridView1.Columns("price").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        ' Key columns such as itemuuid and priceuuid are hidden and also removed from the column
        ' chooser, so the user cannot bring them onto the screen. Their values still travel with
        ' each row in the bound data.
        GridView1.Columns("itemuuid").Name = "itemuuid"
        GridView1.Columns("itemuuid").Visible = False
        GridView1.Columns("itemuuid").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("priceuuid").Name = "priceuuid"
        GridView1.Columns("priceuuid").Visible = False
        GridView1.Columns("priceuuid").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("onhand").Caption = "Balance"
        ' The onhand field is renamed bal as a column, while its caption reads Balance. Three
        ' different labels therefore point at the same data, and all three have to be kept in mind
        ' when tracing a column.
        GridView1.Columns("onhand").Name = "bal"
        GridView1.Columns("onhand").Width = 60
        GridView1.Columns("onhand").Visible = True

        GridView1.Columns("onhand").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        ' Balance and cost share the n4 format: four decimals with group separators. An on-hand of
        ' 12.5 displays as 12.5000, and 1234.56789 displays as 1,234.5679 after rounding. Only the
        ' display changes; the underlying value keeps its full precision.
        GridView1.Columns("onhand").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GridView1.Columns("onhand").DisplayFormat.FormatString = "n4"

        GridView1.Columns("mfgcode").Caption = "Mfgcode"
        GridView1.Columns("mfgcode").Name = "mfgcode"
        GridView1.Columns("mfgcode").Width = 130
        GridView1.Columns("mfgcode").Visible = True
        GridView1.Columns("mfgcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("physicalcheck").Caption = "Physical Check"
        GridView1.Columns("physicalcheck").Name = "phy."
        GridView1.Columns("physicalcheck").Width = 50
        GridView1.Columns("physicalcheck").Visible = True
        GridView1.Columns("physicalcheck").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("serial_ctrl").Caption = "Serial Control"
        GridView1.Columns("serial_ctrl").Name = "serialctrl"
        GridView1.Columns("serial_ctrl").Width = 50
        GridView1.Columns("serial_ctrl").Visible = True
        GridView1.Columns("serial_ctrl").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' The usage unit key is hidden and kept out of the chooser. The readable unitname column
        ' below is what users see in its place.
        GridView1.Columns("usageunituuid").Name = "unituuid"
        GridView1.Columns("usageunituuid").Visible = False
        GridView1.Columns("usageunituuid").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("unitname").Caption = "Unit Name"
        GridView1.Columns("unitname").Name = "unitname"
        GridView1.Columns("unitname").Width = 70
        GridView1.Columns("unitname").Visible = True
        GridView1.Columns("unitname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' Category key stays out of sight and out of the chooser. The visible cat and allcategory
        ' columns carry the readable category information.
        GridView1.Columns("categoryuuid").Name = "categoryuuid"
        GridView1.Columns("categoryuuid").Visible = False
        GridView1.Columns("categoryuuid").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("costtype").Caption = "Cost Type"
        GridView1.Columns("costtype").Name = "costtype"
        GridView1.Columns("costtype").Width = 70
        ' Cost type follows a deny permission: holding perm_Disable_View_Cost_Type hides it.
        ' Visibility and chooser presence are switched together. A hidden column then cannot be
        ' restored from the chooser, and a shown one remains optional for the user.
        If modGlobals.WELSALIX3x.getPermission(modGlobals.WELSALIX3x.perm_Disable_View_Cost_Type) Then
            GridView1.Columns("costtype").Visible = False
            GridView1.Columns("costtype").OptionsColumn.ShowInCustomizationForm = False
        Else
            GridView1.Columns("costtype").Visible = True
            GridView1.Columns("costtype").OptionsColumn.ShowInCustomizationForm = True
        End If
        GridView1.Columns("costtype").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("cost").Caption = "Cost"
        GridView1.Columns("cost").Name = "cost"
        GridView1.Columns("cost").Width = 70
        ' Cost follows the opposite sense and is shown only when perm_Cost is granted. A user
        ' holding both perm_Cost and perm_Disable_View_Cost_Type sees the cost figure without its
        ' cost type. A user with neither sees the cost type but no cost.
        If Not modGlobals.WELSALIX3x.getPermission(modGlobals.WELSALIX3x.perm_Cost) Then
            GridView1.Columns("cost").Visible = False
            GridView1.Columns("cost").OptionsColumn.ShowInCustomizationForm = False
        Else
            GridView1.Columns("cost").Visible = True
            GridView1.Columns("cost").OptionsColumn.ShowInCustomizationForm = True
        End If
        GridView1.Columns("cost").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        GridView1.Columns("cost").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GridView1.Columns("cost").DisplayFormat.FormatString = "n4"

        ' Display, image location, order and price-changeable flags are all shown by default with
        ' narrow widths. This leaves room for the many other visible columns in the same row.
        GridView1.Columns("display").Caption = "Display"
        GridView1.Columns("display").Name = "disp"
        GridView1.Columns("display").Width = 50
        GridView1.Columns("display").Visible = True
        GridView1.Columns("display").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        GridView1.Columns("inv_imagepath").Caption = "imgloc"
        GridView1.Columns("inv_imagepath").Name = "imgloc"
        GridView1.Columns("inv_imagepath").Width = 60
        GridView1.Columns("inv_imagepath").Visible = True
        GridView1.Columns("inv_imagepath").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("pos_sequence").Caption = "Order"
        GridView1.Columns("pos_sequence").Name = "order"
        GridView1.Columns("pos_sequence").Width = 80
        GridView1.Columns("pos_sequence").Visible = True
        GridView1.Columns("pos_sequence").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        GridView1.Columns("pricechangeable").Caption = "Price Changeable"
        GridView1.Columns("pricechangeable").Name = "change"
        GridView1.Columns("pricechangeable").Width = 50
        GridView1.Columns("pricechangeable").Visible = True
        GridView1.Columns("pricechangeable").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' The efr and eto columns get captions and widths yet stay hidden and out of the chooser.
        ' Those captions only appear if a later step makes the columns visible.
        GridView1.Columns("efr").Caption = "efffr"
        GridView1.Columns("efr").Name = "efffr"
        GridView1.Columns("efr").Width = 35
        GridView1.Columns("efr").Visible = False
        GridView1.Columns("efr").OptionsColumn.ShowInCustomizationForm = False
        GridView1.Columns("efr").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("eto").Caption = "effto"
        GridView1.Columns("eto").Name = "effto"
        GridView1.Columns("eto").Width = 35
        GridView1.Columns("eto").Visible = False
        GridView1.Columns("eto").OptionsColumn.ShowInCustomizationForm = False
        GridView1.Columns("eto").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("tax_amount").Caption = "Tax"
        GridView1.Columns("tax_amount").Name = "tax"
        GridView1.Columns("tax_amount").Width = 60
        GridView1.Columns("tax_amount").Visible = True
        GridView1.Columns("tax_amount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' Remark is hidden and dropped from the chooser, unlike Type just below, which is shown.
        ' Both come from the same type record, judging by their field names typenote and typename.
        GridView1.Columns("typenote").Caption = "Remark"
        GridView1.Columns("typenote").Name = "remark"
        GridView1.Columns("typenote").Width = 30
        GridView1.Columns("typenote").Visible = False
        GridView1.Columns("typenote").OptionsColumn.ShowInCustomizationForm = False
        GridView1.Columns("typenote").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("typename").Caption = "Type"
        GridView1.Columns("typename").Name = "type"
        GridView1.Columns("typename").Width = 70
        GridView1.Columns("typename").Visible = True
        GridView1.Columns("typename").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' The inventory field is given the column name typeuuid and treated like the other keys:
        ' hidden and unreachable from the chooser.
        GridView1.Columns("inventory").Name = "typeuuid"
        GridView1.Columns("inventory").Visible = False
        GridView1.Columns("inventory").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("price_title").Caption = "Price title"
        GridView1.Columns("price_title").Name = "price_title"
        GridView1.Columns("price_title").Width = 100
        GridView1.Columns("price_title").Visible = True
        GridView1.Columns("price_title").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' Payment type, initiate and expiry keys, and the member category key are all hidden and
        ' out of the chooser. Each pair of lines has to agree so that none of them can slip back
        ' into view.
        GridView1.Columns("payment_type_id").Name = "payment_type_id"
        GridView1.Columns("payment_type_id").Visible = False
        GridView1.Columns("payment_type_id").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("initiate_actuuid").Name = "inituuid"
        GridView1.Columns("initiate_actuuid").Visible = False
        GridView1.Columns("initiate_actuuid").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("expired_actuuid").Name = "expiryuuid"
        GridView1.Columns("expired_actuuid").Visible = False
        GridView1.Columns("expired_actuuid").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("membercat_uuid").Name = "membercat_uuid"
        GridView1.Columns("membercat_uuid").Visible = False
        GridView1.Columns("membercat_uuid").OptionsColumn.ShowInCustomizationForm = False

        ' Consignment and barcode set name start hidden but stay in the column chooser, so a user
        ' can add them to the view. Their caption and width only matter once the user does so.
        GridView1.Columns("consignment").Caption = "Consignment"
        GridView1.Columns("consignment").Name = "consignment"
        GridView1.Columns("consignment").Width = 70
        GridView1.Columns("consignment").Visible = False
        GridView1.Columns("consignment").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("barcode_set_name").Caption = "Barcode Set Name"
        GridView1.Columns("barcode_set_name").Name = "barcodesetname"
        GridView1.Columns("barcode_set_name").Width = 80
        GridView1.Columns("barcode_set_name").Visible = False
        GridView1.Columns("barcode_set_name").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("barcodeuuid").Name = "barcodesetuuid"
        GridView1.Columns("barcodeuuid").Visible = False
        GridView1.Columns("barcodeuuid").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("allcategory").Caption = "All Category"
        GridView1.Columns("allcategory").Name = "allcategory"
        GridView1.Columns("allcategory").Width = 100
        GridView1.Columns("allcategory").Visible = True
        GridView1.Columns("allcategory").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("allbranch").Caption = "All Branch"
        GridView1.Columns("allbranch").Name = "allbranch"
        GridView1.Columns("allbranch").Width = 100
        GridView1.Columns("allbranch").Visible = True
        GridView1.Columns("allbranch").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("sales_agent_comm_entitle").Caption = "Agent Entitled For Commission"
        GridView1.Columns("sales_agent_comm_entitle").Name = "sales_agent_comm_entitle"
        GridView1.Columns("sales_agent_comm_entitle").Width = 80
        GridView1.Columns("sales_agent_comm_entitle").Visible = True
        GridView1.Columns("sales_agent_comm_entitle").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' The standard_price field appears on screen as Reload Credit with the name reloadCredit.
        ' Anyone looking for it in the grid must look under that caption, not the field name.
        GridView1.Columns("standard_price").Caption = "Reload Credit"
        GridView1.Columns("standard_price").Name = "reloadCredit"
        GridView1.Columns("standard_price").Width = 80
        GridView1.Columns("standard_price").Visible = True
        GridView1.Columns("standard_price").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("redeemable").Caption = "Redeemable"
        GridView1.Columns("redeemable").Name = "redeemable"
        GridView1.Columns("redeemable").Width = 70
        GridView1.Columns("redeemable").Visible = True
        GridView1.Columns("redeemable").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("affiliate_model").Caption = "Affiliate Model"
        GridView1.Columns("affiliate_model").Name = "affiliate_model"
        GridView1.Columns("affiliate_model").Width = 70
        GridView1.Columns("affiliate_model").Visible = True
        GridView1.Columns("affiliate_model").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("propertiesid").Name = "propertiesid"
        GridView1.Columns("propertiesid").Visible = False
        GridView1.Columns("propertiesid").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("StockValue").Caption = "Stock Value"
        GridView1.Columns("StockValue").Name = "stockValue"
        GridView1.Columns("StockValue").Width = 100
        ' Stock value follows chkStockValue at the moment of the call. Unlike the transaction date
        ' columns below, it stays in the chooser even when unchecked, so the user can still turn
        ' it on by hand.
        GridView1.Columns("StockValue").Visible = chkStockValue.Checked
        GridView1.Columns("StockValue").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("postransdate").Caption = "POS Transdate"
        GridView1.Columns("postransdate").Name = "POS_Transdate"
        GridView1.Columns("postransdate").Width = 100
        ' Both transaction date columns follow chkSlowMove for visibility and chooser presence
        ' alike. With the box clear they vanish entirely, and ticking it has no effect on the grid
        ' until this method runs again.
        GridView1.Columns("postransdate").Visible = chkSlowMove.Checked
        GridView1.Columns("postransdate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        GridView1.Columns("postransdate").OptionsColumn.ShowInCustomizationForm = chkSlowMove.Checked

        GridView1.Columns("invtransdate").Caption = "Inv Transdate"
        GridView1.Columns("invtransdate").Name = "inv_Transdate"
        GridView1.Columns("invtransdate").Width = 100
        GridView1.Columns("invtransdate").Visible = chkSlowMove.Checked
        GridView1.Columns("invtransdate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        GridView1.Columns("invtransdate").OptionsColumn.ShowInCustomizationForm = chkSlowMove.Checked

        ' Reorder and max levels, tax settings and status are shown by default. Each keeps the
        ' Contains filter even where the values are numbers or flags.
        GridView1.Columns("reorderlevel").Caption = "Reorder Level"
        GridView1.Columns("reorderlevel").Name = "reorderLevel"
        GridView1.Columns("reorderlevel").Width = 100
        GridView1.Columns("reorderlevel").Visible = True
        GridView1.Columns("reorderlevel").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("maxlevel").Caption = "Max Level"
        GridView1.Columns("maxlevel").Name = "maxLevel"
        GridView1.Columns("maxlevel").Width = 100
        GridView1.Columns("maxlevel").Visible = True
        GridView1.Columns("maxlevel").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("tax_enabled").Caption = "Tax Enabled"
        GridView1.Columns("tax_enabled").Name = "taxEnabled"
        GridView1.Columns("tax_enabled").Width = 100
        GridView1.Columns("tax_enabled").Visible = True
        GridView1.Columns("tax_enabled").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("tax_type").Caption = "Tax Type"
        GridView1.Columns("tax_type").Name = "taxType"
        GridView1.Columns("tax_type").Width = 70
        GridView1.Columns("tax_type").Visible = True
        GridView1.Columns("tax_type").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("tax_code").Caption = "Tax Code"
        GridView1.Columns("tax_code").Name = "taxCode"
        GridView1.Columns("tax_code").Width = 70
        GridView1.Columns("tax_code").Visible = True
        GridView1.Columns("tax_code").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("status").Caption = "Status"
        GridView1.Columns("status").Name = "status"
        GridView1.Columns("status").Width = 100
        GridView1.Columns("status").Visible = True
        GridView1.Columns("status").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' Starts False, so the vendor columns stay hidden unless one of the two boxes below holds
        ' text.
        Dim blnshowVendor As Boolean = False

        ' Each box is trimmed before the test, so a box holding only spaces counts as empty. A
        ' vendor box of three spaces with a GL account of 4000 still gives True through the second
        ' test. Or evaluates both sides, which is harmless here because Trim has no side effects.
        If Trim(txtVendorName.Text) <> "" Or Trim(txtGLAcc.Text) <> "" Then
            blnshowVendor = True
        End If

        ' Vendor name and code share one flag for both display and chooser presence. Either both
        ' appear or neither does, and neither can be added by hand while the flag is False.
        GridView1.Columns("VendorName").Caption = "Vendor"
        GridView1.Columns("VendorName").Name = "Vendor"
        GridView1.Columns("VendorName").Width = 120
        GridView1.Columns("VendorName").Visible = blnshowVendor
        GridView1.Columns("VendorName").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        GridView1.Columns("VendorName").OptionsColumn.ShowInCustomizationForm = blnshowVendor

        GridView1.Columns("VendorCode").Caption = "Vendor Code"
        GridView1.Columns("VendorCode").Name = "VendorCode"
        GridView1.Columns("VendorCode").Width = 80
        GridView1.Columns("VendorCode").Visible = blnshowVendor
        GridView1.Columns("VendorCode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        GridView1.Columns("VendorCode").OptionsColumn.ShowInCustomizationForm = blnshowVendor

        ' Location is always shown, whether or not a vendor or GL account has been entered.
        GridView1.Columns("locname").Caption = "Location"
        GridView1.Columns("locname").Name = "Location"
        GridView1.Columns("locname").Width = 100
        GridView1.Columns("locname").Visible = True
        GridView1.Columns("locname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' From here a long run of fields is hidden and dropped from the chooser. They remain in
        ' the data but are unreachable from the grid's own interface. A new field of this kind
        ' needs both lines, or it will either show up or sit selectable in the chooser.
        GridView1.Columns("category_desc").Visible = False
        GridView1.Columns("category_desc").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("discount").Visible = False
        GridView1.Columns("discount").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("discounttype").Visible = False
        GridView1.Columns("discounttype").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("time_from").Visible = False
        GridView1.Columns("time_from").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("time_to").Visible = False
        GridView1.Columns("time_to").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("effective_weekdays").Visible = False
        GridView1.Columns("effective_weekdays").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("promo_time_type").Visible = False
        GridView1.Columns("promo_time_type").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("membership_fixprice_enable").Visible = False
        GridView1.Columns("membership_fixprice_enable").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("membership_fixprice").Visible = False
        GridView1.Columns("membership_fixprice").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("qty").Visible = False
        GridView1.Columns("qty").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("qtyto").Visible = False
        GridView1.Columns("qtyto").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("min_qty").Visible = False
        GridView1.Columns("min_qty").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("qty_change").Visible = False
        GridView1.Columns("qty_change").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("batch").Visible = False
        GridView1.Columns("batch").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("max_commission").Visible = False
        GridView1.Columns("max_commission").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("must_change_price").Visible = False
        GridView1.Columns("must_change_price").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("must_change_qty").Visible = False
        GridView1.Columns("must_change_qty").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("mfg_expiry_ctrl").Visible = False
        GridView1.Columns("mfg_expiry_ctrl").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("custom_expiry_ctrl").Visible = False
        GridView1.Columns("custom_expiry_ctrl").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("add_to_locker").Visible = False
        GridView1.Columns("add_to_locker").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("auto_pettycash_out").Visible = False
        GridView1.Columns("auto_pettycash_out").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("disc_qty_limit").Visible = False
        GridView1.Columns("disc_qty_limit").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("qty_limit").Visible = False
        GridView1.Columns("qty_limit").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("non_profit").Visible = False
        GridView1.Columns("non_profit").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("serial_ctrl_online").Visible = False
        GridView1.Columns("serial_ctrl_online").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("qty_by_time").Visible = False
        GridView1.Columns("qty_by_time").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("customer_check").Visible = False
        GridView1.Columns("customer_check").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("min_price").Visible = False
        GridView1.Columns("min_price").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("model_name").Visible = False
        GridView1.Columns("model_name").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("properties_name").Visible = False
        GridView1.Columns("properties_name").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("item_btn_colour").Visible = False
        GridView1.Columns("item_btn_colour").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("auto_hide").Visible = False
        GridView1.Columns("auto_hide").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("options_limit").Visible = False
        GridView1.Columns("options_limit").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("must_service_by").Visible = False
        GridView1.Columns("must_service_by").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("tourism_tax_enabled").Visible = False
        GridView1.Columns("tourism_tax_enabled").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("tourism_tax_type").Visible = False
        GridView1.Columns("tourism_tax_type").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("tourism_tax_amount").Visible = False
        GridView1.Columns("tourism_tax_amount").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("salesglacc").Visible = False
        GridView1.Columns("salesglacc").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("salesglaccdesc").Visible = False
        GridView1.Columns("salesglaccdesc").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("add_to_locker_days").Visible = False
        GridView1.Columns("add_to_locker_days").OptionsColumn.ShowInCustomizationForm = False

        ' From price code onward, fields get captions and widths but start hidden while staying in
        ' the chooser. Several of them, such as pricecode and datecreation, keep whatever Name
        ' they already had instead of getting one here.
        GridView1.Columns("pricecode").Caption = "Price Code"
        GridView1.Columns("pricecode").Width = 130
        GridView1.Columns("pricecode").Visible = False
        GridView1.Columns("pricecode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' Base price is set up like the price column but starts hidden. A user can bring it in
        ' beside Price from the chooser to compare the two.
        GridView1.Columns("oriprice").Caption = "Base Price"
        GridView1.Columns("oriprice").Name = "oriprice"
        GridView1.Columns("oriprice").Width = 70
        GridView1.Columns("oriprice").Visible = False
        GridView1.Columns("oriprice").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("datecreation").Caption = "Date Creation"
        GridView1.Columns("datecreation").Width = 150
        GridView1.Columns("datecreation").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        ' hh with tt gives a 12-hour clock with an AM or PM mark, so a creation time of 14:05:09
        ' shows as 02:05:09 PM. The year-month-day order of the date part keeps earlier dates
        ' first when the text is compared.
        GridView1.Columns("datecreation").DisplayFormat.FormatString = "yyyy-MM-dd hh:mm:ss tt"
        GridView1.Columns("datecreation").Visible = False
        GridView1.Columns("datecreation").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("price_type").Caption = "Price Type"
        GridView1.Columns("price_type").Width = 130
        GridView1.Columns("price_type").Visible = False
        GridView1.Columns("price_type").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("price_type_amount").Caption = "Price Type Amount"
        GridView1.Columns("price_type_amount").Width = 130
        GridView1.Columns("price_type_amount").Visible = False
        GridView1.Columns("price_type_amount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' The four size and weight columns share a width of 130 and start hidden. Their captions
        ' carry the units, kilograms and metres, since the values themselves are shown without
        ' them.
        GridView1.Columns("weight_kg").Caption = "Weight(KG)"
        GridView1.Columns("weight_kg").Width = 130
        GridView1.Columns("weight_kg").Visible = False
        GridView1.Columns("weight_kg").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("length_m").Caption = "Length(M)"
        GridView1.Columns("length_m").Width = 130
        GridView1.Columns("length_m").Visible = False
        GridView1.Columns("length_m").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("height_m").Caption = "Height(M)"
        GridView1.Columns("height_m").Width = 130
        GridView1.Columns("height_m").Visible = False
        GridView1.Columns("height_m").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("width_m").Caption = "Width(M)"
        GridView1.Columns("width_m").Width = 130
        GridView1.Columns("width_m").Visible = False
        GridView1.Columns("width_m").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' These three fields are hidden and kept out of the chooser like the key columns above.
        ' The count field is separate from the row-count summary on the item column.
        GridView1.Columns("onhand2").Visible = False
        GridView1.Columns("onhand2").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("count").Visible = False
        GridView1.Columns("count").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns("diff").Visible = False
        GridView1.Columns("diff").OptionsColumn.ShowInCustomizationForm = False

        ' Shelf life through life-time quantity start hidden but stay available in the chooser,
        ' each with a readable caption for when a user turns it on.
        GridView1.Columns("shelf_life").Caption = "Shelf Life"
        GridView1.Columns("shelf_life").Width = 130
        GridView1.Columns("shelf_life").Visible = False
        GridView1.Columns("shelf_life").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("auto_add_serv_by").Caption = "Auto Add Service By"
        GridView1.Columns("auto_add_serv_by").Width = 130
        GridView1.Columns("auto_add_serv_by").Visible = False
        GridView1.Columns("auto_add_serv_by").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("auto_get_weight").Caption = "Auto Get Weight"
        GridView1.Columns("auto_get_weight").Width = 130
        GridView1.Columns("auto_get_weight").Visible = False
        GridView1.Columns("auto_get_weight").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("website").Caption = "Website"
        GridView1.Columns("website").Width = 130
        GridView1.Columns("website").Visible = False
        GridView1.Columns("website").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("uselater").Caption = "Use Later"
        GridView1.Columns("uselater").Width = 130
        GridView1.Columns("uselater").Visible = False
        GridView1.Columns("uselater").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("life_time_qty").Caption = "Life Time Quantity"
        GridView1.Columns("life_time_qty").Width = 130
        GridView1.Columns("life_time_qty").Visible = False
        GridView1.Columns("life_time_qty").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns("must_change_remark").Visible = False
        GridView1.Columns("must_change_remark").OptionsColumn.ShowInCustomizationForm = False

        ' Workmanship is the last column with built-in defaults. Any field added to the data after
        ' this point gets the grid's own defaults, unless the stored layout says otherwise.
        GridView1.Columns("workmanship").Caption = "Workmanship"
        GridView1.Columns("workmanship").Width = 130
        GridView1.Columns("workmanship").Visible = False
        GridView1.Columns("workmanship").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' get column setting
        Dim LayoutSetting As New clsLayoutSetting(modGlobals.SettingLoc)
        ' The stored layout for the Inventory grid is read using the location in
        ' modGlobals.SettingLoc. It runs after every default above, so any column property it sets
        ' takes the place of the caption, width or visibility assigned earlier in this method.
        LayoutSetting.loadSetting(GridView1, clsLayoutSetting.GridName.Inventory)
        Dim c As DevExpress.XtraGrid.Columns.GridColumn

        ' This lock runs after the stored layout so that it has the last word. With
        ' perm_disable_all_column_chooser granted, every column, including any the layout just
        ' showed, is frozen in its current shown or hidden state. Without the permission, nothing
        ' here touches AllowShowHide.
        If modGlobals.WELSALIX3x.getPermission(modGlobals.WELSALIX3x.perm_disable_all_column_chooser) Then
            ' The loop walks GridView1.Columns itself rather than a list of field names. Columns
            ' that exist on the view but are never configured above are locked as well.
            For Each c In GridView1.Columns
                c.OptionsColumn.AllowShowHide = False
            Next
        End If

    End Sub

End Class
