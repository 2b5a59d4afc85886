' Builds the item-settings page inside container.Panel2 at run time. It checks that the first sync
' has produced a company ID, clears the panel, and then creates checkboxes, radio buttons, combo
' boxes, text boxes and DevExpress lookup editors, each seeded from the shared WELSALIXAdmin3x
' settings object. The controls are nested in group boxes, and each one is positioned by offsets
' from a sibling control that already exists, so layout follows declaration order. The three
' default-GL lookups share one account DataTable fetched from clsReportDB. The Save button's Click
' is routed to btnOK_Click.
Imports System.Data.SQLite
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository


Imports MySql.Data.MySqlClient
Imports System.Drawing
Imports System.Data.SqlServerCe

Imports ixlavel
Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the item options panel from scratch on every call, loading each control's starting
    ''' value from WELSALIXAdmin3x. Every control here is a local, so other code can reach it only
    ''' through the Panel2 control tree, by the Name set on it.
    ''' </summary>
    Sub Inventory_Item()

        ' Val gives 0 for an empty or non-numeric company ID, so an unsynced company is stopped
        ' here. The check runs before the panel is cleared, so whatever page was already shown
        ' stays on screen.
        If Val(WELSALIXAdmin3x.getCompanyID) <= 0.0 Then
            MsgBox("Please do the first sync before open extra setting")

            Exit Sub

        End If

        ' Removing the previous page first stops a second call from stacking a second set of
        ' controls with the same Names under Panel2.
        container.Panel2.Controls.Clear()

        ' Each later control takes its Location from an earlier one (its X plus Width, or its Y
        ' plus Height). Moving or resizing an anchor control therefore shifts everything chained
        ' to it.
        Dim chkunique As New CheckBox
        With chkunique
            .Name = "chkUniqueMFGCode"
            .Text = "Unique Mfg Code"
            .Location = New Point(10, 20)
            .Width = 150
            .Checked = WELSALIXAdmin3x.varUniqueManufacturerCode
        End With


        Dim chkautohidecategory As New CheckBox
        With chkautohidecategory
            .Name = "chkAutoHideCategory"
            .Text = "Auto Hide Empty Item Category"
            ' Height is read before the anchor checkbox has a parent, so it is the control's
            ' default height. The second checkbox sits directly under the first at X = 10.
            .Location = New Point(chkunique.Location.X, chkunique.Location.Y + chkunique.Height)
            .Width = 150
            .Checked = WELSALIXAdmin3x.varAutoHideEmptyCategory
        End With

        'AlertPriceLessThanCost
        Dim ChkAlertPriceLessThanCost As New CheckBox
        With ChkAlertPriceLessThanCost
            .Name = "chkAlertPriceLessThanCost"
            .Text = "Alert when selling price less than cost"
            ' This (10, 20) is relative to GrpSellingPrice, not to Panel2. All controls placed
            ' inside a group box use the box's own coordinates.
            .Location = New Point(10, 20)
            .Width = 210
            .Checked = WELSALIXAdmin3x.varAlertPriceLessThanCost
        End With


        'RejectPriceLessThanCost
        Dim ChkRejectPriceLessThanCost As New CheckBox
        With ChkRejectPriceLessThanCost
            .Name = "chkRejectPriceLessThanCost"
            .Text = "Reject if selling price less than cost"
            ' Stacked under the alert checkbox inside the same group. Both are 210 wide, which
            ' fits within the 230-wide group.
            .Location = New Point(ChkAlertPriceLessThanCost.Location.X, ChkAlertPriceLessThanCost.Location.Y + ChkAlertPriceLessThanCost.Height)
            .Width = 210
            .Checked = WELSALIXAdmin3x.varRejectPriceLessThanCost

        End With

        Dim GrpSellingPrice As New GroupBox
        With GrpSellingPrice
            .Width = 230
            .Height = 80
            .Text = "Selling Price Alert"
            ' X = 10 + 150 = 160 and Y = 20, so the selling-price group sits on the same row as
            ' the unique-code checkbox, immediately to its right.
            .Location = New Point(chkunique.Location.X + chkunique.Width, chkunique.Location.Y)
            .Controls.Add(ChkAlertPriceLessThanCost)
            .Controls.Add(ChkRejectPriceLessThanCost)
        End With

        ' The service-charge group uses two columns. The checkboxes are at X = 10, and the
        ' label/input pairs start at 10 + 200 = 210, with inputs at 210 + 150 = 360. That makes
        ' the right edge 360 + 150 = 510, inside the 550-wide group.
        Dim chkSrvcCtrlOnline As New CheckBox
        With chkSrvcCtrlOnline
            .Name = "chkSrvcOnline"
            .Text = "Srvc Charge Control Online"
            .Location = New Point(10, 20)
            .Width = 200
            .Checked = WELSALIXAdmin3x.varSrvcOnline
        End With

        Dim chkSrvcCtrlEnabled As New CheckBox
        With chkSrvcCtrlEnabled
            .Name = "chkSrvcEnabled"
            .Text = "Srcv Charge Enable"
            .Location = New Point(chkSrvcCtrlOnline.Location.X, chkSrvcCtrlOnline.Location.Y + chkSrvcCtrlOnline.Height)
            .Width = 200
            .Checked = WELSALIXAdmin3x.varSrvcEnabled
        End With

        Dim lblChargeType As New Label
        With lblChargeType
            .Name = "lblChargeType"
            .Text = "Charge Type"
            .Location = New Point(chkSrvcCtrlOnline.Location.X + chkSrvcCtrlOnline.Width, chkSrvcCtrlOnline.Location.Y)
            .Width = 150
        End With
        Dim cboChargeType As New ComboBox
        With cboChargeType
            .Name = "cboChargeType"
            .Text = "Charge Type"
            .Location = New Point(lblChargeType.Location.X + lblChargeType.Width, lblChargeType.Location.Y)
            .Width = 150
            ' This assignment replaces the "Charge Type" text set above. The combo uses the
            ' default DropDown style, so the stored value is shown as typed text even when it
            ' matches neither item added below.
            .Text = WELSALIXAdmin3x.varSrvcType
            .Items.Clear()
            .Items.Add("Percentage")
            .Items.Add("Amount")
        End With

        Dim lblChargeAmt As New Label
        With lblChargeAmt
            .Name = "lblChargeAmt"
            .Text = "Charge Amount"
            ' The amount row sits one label height below the charge-type label, in the same column
            ' at X = 210.
            .Location = New Point(lblChargeType.Location.X, lblChargeType.Location.Y + lblChargeType.Height)
            .Width = 150
        End With
        Dim txtSrvcChargeAmt As New System.Windows.Forms.TextBox
        With txtSrvcChargeAmt
            .Name = "txtChargeAmt"
            .Text = WELSALIXAdmin3x.varSrvcAmount
            .Location = New Point(lblChargeAmt.Location.X + lblChargeAmt.Width, lblChargeAmt.Location.Y)
            .Width = 150
        End With

        Dim GrpChargeServices As New GroupBox
        With GrpChargeServices
            .Text = "Overall Service Charge Control"
            .Width = 550
            .Height = 100

            .Controls.Add(chkSrvcCtrlOnline)
            .Controls.Add(chkSrvcCtrlEnabled)
            .Controls.Add(lblChargeType)
            .Controls.Add(cboChargeType)
            .Controls.Add(lblChargeAmt)
            .Controls.Add(txtSrvcChargeAmt)

            ' Placed at (10, 100), below the first row of settings. The tax group below starts at
            ' Y = 200, exactly where this 100-high group ends.
            .Location = New Point(10, 100)
        End With

        ' The tax group repeats the service-charge layout. Its labels are only 50 wide, so inputs
        ' start at 210 + 50 = 260.
        Dim chkTaxCtrlOnline As New CheckBox
        With chkTaxCtrlOnline
            .Name = "chkTaxOnline"
            .Text = "Tax Control Online"
            .Location = New Point(10, 20)
            .Width = 200
            .Checked = WELSALIXAdmin3x.varTaxOnline
        End With
        Dim chkTaxCtrlEnable As New CheckBox
        With chkTaxCtrlEnable
            .Name = "chkTaxEnable"
            .Text = "Tax Enable"
            .Width = 200
            .Location = New Point(chkTaxCtrlOnline.Location.X, chkTaxCtrlOnline.Location.Y + chkTaxCtrlOnline.Height)
            .Checked = WELSALIXAdmin3x.varTaxEnabled
        End With


        Dim lblTaxType As New Label
        With lblTaxType
            .Name = "lblTaxType"
            .Text = "Tax Type"
            .Location = New Point(chkTaxCtrlOnline.Location.X + chkTaxCtrlOnline.Width, chkTaxCtrlOnline.Location.Y)
            .Width = 50
        End With

        ' No Width is set, so this combo keeps the default ComboBox width. Its Text is assigned
        ' before the items exist, and, as with the charge type, any stored string is shown as it
        ' is.
        Dim cboTaxType As New ComboBox
        With cboTaxType
            .Name = "cboTaxType"
            .Text = WELSALIXAdmin3x.varTaxType
            .Items.Clear()
            .Items.Add("Percentage")
            .Items.Add("Amount")
            .Items.Add("Inclusive Percent")
            .Items.Add("Inclusive Amount")
            .Items.Add("Per Item")
            .Location = New Point(lblTaxType.Location.X + lblTaxType.Width, lblTaxType.Location.Y)
        End With


        Dim lblTaxAmt As New Label
        With lblTaxAmt
            .Name = "lblTaxAmt"
            .Text = "Tax Amount"
            .Location = New Point(lblTaxType.Location.X, lblTaxType.Location.Y + lblTaxType.Height)
            .Width = 50
        End With
        Dim txtTaxAmount As New System.Windows.Forms.TextBox
        With txtTaxAmount
            .Name = "txtTaxAmount"
            .Text = WELSALIXAdmin3x.varTaxAmount
            .Width = 100
            .Location = New Point(lblTaxAmt.Location.X + lblTaxAmt.Width, lblTaxAmt.Location.Y)
        End With

        ' The third row of the tax group. With the online checkbox at Y = 20, the type, amount and
        ' label rows each sit one label height lower than the last.
        Dim lblTaxLabel As New Label
        With lblTaxLabel
            .Name = "lblTaxLabel"
            .Text = "Tax Label"
            .Location = New Point(lblTaxAmt.Location.X, lblTaxAmt.Location.Y + lblTaxAmt.Height)
            .Width = 50
        End With

        Dim txtTaxLabel As New System.Windows.Forms.TextBox
        With txtTaxLabel
            .Name = "txtTaxLabel"
            .Text = WELSALIXAdmin3x.varTaxLabel
            .Width = 100

            .Location = New Point(lblTaxLabel.Location.X + lblTaxLabel.Width, lblTaxLabel.Location.Y)
        End With

        Dim grptax As New GroupBox
        With grptax
            .Text = "Overall Tax Control"
            .Width = 550
            .Height = 120

            .Controls.Add(chkTaxCtrlOnline)
            .Controls.Add(chkTaxCtrlEnable)
            .Controls.Add(lblTaxType)
            .Controls.Add(cboTaxType)
            .Controls.Add(lblTaxAmt)
            .Controls.Add(txtTaxAmount)
            .Controls.Add(lblTaxLabel)
            .Controls.Add(txtTaxLabel)
            ' At (10, 200) with height 120, the group ends at Y = 320. The combined
            ' purchase/minimum-quantity group starts at 330, leaving a 10-pixel gap.
            .Location = New Point(10, 200)
        End With


        ' WinForms makes radio buttons exclusive per parent container. So this pair and the pair
        ' in grpMinimumQtyCond act as two independent choices.
        Dim rdoGrpSameItem As New RadioButton
        With rdoGrpSameItem
            .Name = "rdoGrpSameItem"
            .Text = "Group Same Item"
            .Width = 150
            .Location = New Point(10, 20)
        End With
        Dim rdoGroupSingleItem As New RadioButton
        With rdoGroupSingleItem
            .Name = "rdoGroupSingleItem"
            .Text = "Single Item Only"
            .Width = 150
            .Location = New Point(rdoGrpSameItem.Location.X, rdoGrpSameItem.Location.Y + rdoGrpSameItem.Height)
        End With


        ' Any varDtlGroup value other than dtlGroup.Group selects "Single Item Only", so exactly
        ' one of the pair always starts checked.
        If WELSALIXAdmin3x.varDtlGroup = clsAdmin3x.dtlGroup.Group Then
            rdoGrpSameItem.Checked = True
        Else
            rdoGroupSingleItem.Checked = True
        End If
        ' No Location or Text is set, so this inner group sits at (0, 0) of the outer group with
        ' no caption.
        Dim grpPurchaseDtlGrp As New GroupBox
        With grpPurchaseDtlGrp
            .Width = 200
            .Height = 100
            .Controls.Add(rdoGrpSameItem)
            .Controls.Add(rdoGroupSingleItem)
        End With

        Dim rdoAllItemsFollow As New RadioButton
        With rdoAllItemsFollow
            .Name = "rdoAllItemsFollow"
            .Text = "All Items Follow New Price"
            .Width = 200
            .Location = New Point(10, 20)
        End With
        Dim rdoOnlyOneItem As New RadioButton
        With rdoOnlyOneItem
            .Name = "rdoOnlyOneItem"
            .Text = "Only Item That Reached Minimum"
            .Width = 200
            .Location = New Point(rdoAllItemsFollow.Location.X, rdoAllItemsFollow.Location.Y + rdoAllItemsFollow.Height)
        End With

        ' True selects "All Items Follow New Price"; False selects "Only Item That Reached
        ' Minimum". As above, one of the two always starts checked.
        If WELSALIXAdmin3x.varMinimumQtyCond = True Then
            rdoAllItemsFollow.Checked = True
        Else
            rdoOnlyOneItem.Checked = True
        End If
        Dim grpMinimumQtyCond As New GroupBox
        With grpMinimumQtyCond
            .Width = 200
            .Text = "Minimun Quantity Conditions"

            ' grpPurchaseDtlGrp is still at (0, 0), so this evaluates to X = 0 + 200 + 10 = 210, Y
            ' = 0. No Height is set, so the group keeps its default height.
            .Location = New Point(grpPurchaseDtlGrp.Location.X + grpPurchaseDtlGrp.Width + 10, grpPurchaseDtlGrp.Location.Y)
            .Controls.Add(rdoAllItemsFollow)
            .Controls.Add(rdoOnlyOneItem)
        End With
        'Put Purchase Detail Group and Minimum Quantity Conditions to the Same GroupBox
        Dim grpPurchaseDtlGrpMinimumQtyCond As New GroupBox
        With grpPurchaseDtlGrpMinimumQtyCond
            ' Both inner groups are children of this box, so their coordinates are relative to it.
            ' The box itself sits in Panel2 at (10, 330) and ends at Y = 430.
            .Location = New Point(10, 330)
            .Width = 550
            .Height = 100

            .Controls.Add(grpPurchaseDtlGrp)
            .Controls.Add(grpMinimumQtyCond)
        End With

        Dim chkAllowDeleteSetItems As New CheckBox
        With chkAllowDeleteSetItems
            .Name = "chkAllowDeleteSetItems"
            .Text = "Allow Delete Items In Set"
            .Width = 150
            ' Placed directly in Panel2 at (10, 330 + 100) = (10, 430), just below the combined
            ' group.
            .Location = New Point(grpPurchaseDtlGrpMinimumQtyCond.Location.X, grpPurchaseDtlGrpMinimumQtyCond.Location.Y + grpPurchaseDtlGrpMinimumQtyCond.Height)
            .Checked = WELSALIXAdmin3x.varAllowDeleteSetItems
        End With

        Dim chkDisableUsePriceCodeInRemark As New CheckBox
        With chkDisableUsePriceCodeInRemark
            .Name = "chkDisableUsePriceCodeInRemark"
            .Text = "Disable Use Price Code In Remark"
            .Width = 200
            .Location = New Point(chkAllowDeleteSetItems.Location.X, chkAllowDeleteSetItems.Location.Y + chkAllowDeleteSetItems.Height)
            .Checked = WELSALIXAdmin3x.varDisableUsePriceCodeInRemark
        End With

        Dim btnOK As New Button
        With btnOK
            .Name = "btnSave"
            .Text = "Save"
            .Location = New Point(chkDisableUsePriceCodeInRemark.Location.X, chkDisableUsePriceCodeInRemark.Location.Y + chkDisableUsePriceCodeInRemark.Height)
        End With
        ' The button is recreated on every call and the old one is removed by the Clear above.
        ' Because of that, a handler is attached only once to each button instance and never
        ' accumulates on a single button.
        AddHandler btnOK.Click, AddressOf btnOK_Click

        Dim chkSelectSalesGL As New CheckBox
        With chkSelectSalesGL
            .Name = "chkSelectSalesGL"
            .Text = "Must select sales GL"
            .Width = 150
            ' These three checkboxes and the lookups below are placed with coordinates relative to
            ' grpAccounting, starting at (10, 20).
            .Location = New Point(10, 20)
            .Checked = WELSALIXAdmin3x.varSelectSalesGL
        End With
        Dim chkSelectPurchaseGL As New CheckBox
        With chkSelectPurchaseGL
            .Name = "chkSelectPurchaseGL"
            .Text = "Must select purchase GL"
            .Width = 150
            .Location = New Point(chkSelectSalesGL.Location.X, chkSelectSalesGL.Location.Y + chkSelectSalesGL.Height)
            .Checked = WELSALIXAdmin3x.varSelectPurchaseGL
        End With

        Dim chkSelectCOGGL As New CheckBox
        With chkSelectCOGGL
            .Name = "chkSelectCOGGL"
            .Text = "Must select COG GL"
            .Width = 150
            .Location = New Point(chkSelectPurchaseGL.Location.X, chkSelectPurchaseGL.Location.Y + chkSelectPurchaseGL.Height)
            .Checked = WELSALIXAdmin3x.varSelectCOGGL
        End With

        Dim lblDefItemSalesGL As New Label
        Dim lbleDefItemSalesGL As New DevExpress.XtraEditors.LookUpEdit

        Dim lblDefItemPurchaseGL As New Label
        Dim lbleDefItemPurchaseGL As New DevExpress.XtraEditors.LookUpEdit

        Dim lblDefItemCOGGL As New Label
        Dim lbleDefItemCOGGL As New DevExpress.XtraEditors.LookUpEdit

        Dim clsRpt As New clsReportDB

        ' One table is fetched and bound to all three lookup editors. An extra row with every
        ' field empty is appended, so the lists contain a blank entry. With NullText set to "",
        ' that entry shows as nothing.
        Dim dtAcc As DataTable = clsRpt.getReportDataSource("Account Code Simple", "", "", Nothing, "")
        Dim rowItem As DataRow = dtAcc.NewRow
        dtAcc.Rows.Add(rowItem)

        With lblDefItemSalesGL
            .Text = "Default Item Sales Code"
            .Width = 150
            ' The first label/editor row sits one checkbox height below the COG checkbox. The
            ' editors start at 10 + 150 = 160 and are 200 wide.
            .Location = New Point(chkSelectCOGGL.Location.X, chkSelectCOGGL.Location.Y + chkSelectCOGGL.Height)
        End With


        With lbleDefItemSalesGL
            ' The display shows GLacc, while EditValue holds the matching glaccuuid. For that
            ' reason, the stored default must be a glaccuuid value for the editor to display an
            ' account code.
            .Properties.DataSource = Nothing
            .Properties.DataSource = dtAcc
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.ForceInitialize()
            ' PopulateColumns builds one popup column per field of dtAcc. The loop below hides
            ' them all and then shows only GLacc (sorted ascending) and accdesc, so glaccuuid and
            ' any other fields stay hidden.
            .Properties.PopulateColumns()
            .Properties.PopupWidth = 550
            .Properties.NullText = ""
            For Each column As LookUpColumnInfo In .Properties.Columns
                column.Visible = False
                Select Case column.FieldName
                    Case "GLacc"
                        column.Visible = True
                        column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                    Case "accdesc"
                        column.Visible = True

                End Select


            Next
            .Name = "leDefItemSalesGL"
            ' Set after the data source and columns are in place, so the stored uuid is looked up
            ' among the rows of dtAcc.
            .EditValue = WELSALIXAdmin3x.varDefItemSalesGL
            .Width = 200
            .Location = New Point(lblDefItemSalesGL.Location.X + lblDefItemSalesGL.Width, lblDefItemSalesGL.Location.Y)
        End With


        With lblDefItemPurchaseGL
            .Text = "Default Item Purchase GL"
            .Width = 150
            .Location = New Point(lblDefItemSalesGL.Location.X, lblDefItemSalesGL.Location.Y + lblDefItemSalesGL.Height)
        End With

        ' Configured exactly like the sales lookup, over the same dtAcc instance. Any change to
        ' that table would appear in all three popups.
        With lbleDefItemPurchaseGL
            .Properties.DataSource = Nothing
            .Properties.DataSource = dtAcc
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.ForceInitialize()
            .Properties.PopulateColumns()
            .Properties.PopupWidth = 550
            .Properties.NullText = ""
            For Each column As LookUpColumnInfo In .Properties.Columns
                column.Visible = False
                Select Case column.FieldName
                    Case "GLacc"
                        column.Visible = True
                        column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                    Case "accdesc"
                        column.Visible = True

                End Select


            Next
            .Name = "leDefItemPurchaseGL"
            .EditValue = WELSALIXAdmin3x.varDefItemPurchaseGL
            .Width = 200
            .Location = New Point(lblDefItemPurchaseGL.Location.X + lblDefItemPurchaseGL.Width, lblDefItemPurchaseGL.Location.Y)
        End With
        With lblDefItemCOGGL
            .Text = "Default COG Code"
            .Width = 150
            .Location = New Point(lblDefItemPurchaseGL.Location.X, lblDefItemPurchaseGL.Location.Y + lblDefItemPurchaseGL.Height)
        End With

        ' The third lookup follows the same pattern. It is seeded from varDefItemCOGGL and named
        ' leDefItemCOGGL for lookup by Name.
        With lbleDefItemCOGGL
            .Properties.DataSource = Nothing
            .Properties.DataSource = dtAcc
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.ForceInitialize()
            .Properties.PopulateColumns()
            .Properties.PopupWidth = 550
            .Properties.NullText = ""
            For Each column As LookUpColumnInfo In .Properties.Columns
                column.Visible = False
                Select Case column.FieldName
                    Case "GLacc"
                        column.Visible = True
                        column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                    Case "accdesc"
                        column.Visible = True

                End Select


            Next
            .Name = "leDefItemCOGGL"
            .EditValue = WELSALIXAdmin3x.varDefItemCOGGL
            .Width = 200
            .Location = New Point(lblDefItemCOGGL.Location.X + lblDefItemCOGGL.Width, lblDefItemCOGGL.Location.Y)
        End With

        Dim grpAccounting As New GroupBox
        With grpAccounting
            .Name = "grpAccounting"
            .Text = "Accounting (create item)"

            .Controls.Add(chkSelectSalesGL)
            .Controls.Add(chkSelectPurchaseGL)
            .Controls.Add(chkSelectCOGGL)

            .Controls.Add(lblDefItemSalesGL)
            .Controls.Add(lbleDefItemSalesGL)
            .Controls.Add(lblDefItemPurchaseGL)
            .Controls.Add(lbleDefItemPurchaseGL)
            .Controls.Add(lblDefItemCOGGL)
            .Controls.Add(lbleDefItemCOGGL)
            ' X = 10 + 550 + 10 = 570 and Y = 100, so this group sits to the right of the
            ' service-charge group. Its 200 height spans both the service and tax groups (100 to
            ' 300).
            .Width = 400
            .Height = 200
            .Location = New Point(GrpChargeServices.Location.X + GrpChargeServices.Width + 10, GrpChargeServices.Location.Y)
        End With

        ' Only these ten top-level controls go directly into Panel2, and every other named control
        ' is a child of a group box. So any search by Name must descend through the group boxes to
        ' find them.
        container.Panel2.Controls.Add(chkunique)
        container.Panel2.Controls.Add(chkautohidecategory)
        container.Panel2.Controls.Add(GrpSellingPrice)
        container.Panel2.Controls.Add(GrpChargeServices)
        container.Panel2.Controls.Add(grptax)
        container.Panel2.Controls.Add(grpPurchaseDtlGrpMinimumQtyCond)
        container.Panel2.Controls.Add(chkAllowDeleteSetItems)
        container.Panel2.Controls.Add(chkDisableUsePriceCodeInRemark)
        container.Panel2.Controls.Add(grpAccounting)
        ' The Save button ends up at X = 10 and Y = 430 plus two checkbox heights, below the last
        ' checkbox in the left column.
        container.Panel2.Controls.Add(btnOK)

    End Sub

End Class
