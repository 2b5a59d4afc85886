' Builds the in-memory data behind the point-of-sale line grid and binds it to the grid. The main
' line table gets its typed columns, and three companion tables for options, set components and
' serial numbers get theirs. All four tables go into one DataSet, linked by relations keyed on
' each line's posdetailuuid. The grid view's columns are then captioned, formatted and shown or
' hidden from display settings, after which a stored grid layout, a permission check and font
' settings are applied. Empty copies of three table schemas are also published in a second DataSet
' on pos_cls. Every column, table and relation is added only when absent, so the routine can run
' again on a form whose tables already exist.
Imports System.Data.SqlServerCe
Imports ixlavel.clsBMOOCR
Imports DevExpress.XtraEditors.Repository
Imports System.Drawing
Imports System.Web
Imports System.Net.Mail
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraSplashScreen
Imports System.ComponentModel
Imports ixlavel.clsIF
Imports JalveRio.clsLayoutSetting
Imports JalveRio.PaxClass
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports System.Text.RegularExpressions
Imports JalveRio.clsReportSetting

Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler

    ''' <summary>
    ''' Runs from start to finish with loadingPosLayout raised, so code that tests the flag can tell
    ''' the grid is being rebuilt. The flag is cleared only at the very last step. POStblOption,
    ''' POStblSerial and POStblSet must already be instantiated before the call, because only POStbl
    ''' is created here when it is missing.
    ''' </summary>
    Sub layoutPOS(ByVal keepColumnRow As Boolean)
        loadingPosLayout = True
        ' An existing table is kept together with its rows; only a missing table is replaced. This
        ' means lines already in the sale survive a layout rebuild.
        If POStbl Is Nothing Then POStbl = New DataTable
        ' The name must stay POStbl. It is the key tested against POSds.Tables, the grid's
        ' DataMember, and the name given to the mirror table in pos_cls.dsTcpapi.
        POStbl.TableName = "POStbl"
        Dim colImg As DataColumn = New DataColumn
        With colImg
            ' Typing the column as System.Drawing.Image lets each cell hold an image object that
            ' the picture editor set up further down can draw directly.
            .DataType = GetType(System.Drawing.Image)
            .ColumnName = "ColImg"
        End With
        ' Every column follows the same pattern: build a fresh DataColumn, then add it only if no
        ' column of that name exists. Columns.Add raises a duplicate-name error, so this check is
        ' what makes repeated calls harmless. When the column already exists, the new object is
        ' dropped and the existing column keeps its current type.
        If POStbl.Columns("ColImg") Is Nothing Then
            POStbl.Columns.Add(colImg)
        End If

        Dim itemID As New DataColumn
        With itemID
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "item"
        End With
        If POStbl.Columns("item") Is Nothing Then
            POStbl.Columns.Add(itemID)
        End If

        Dim nickname As New DataColumn
        With nickname
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "nickname"
        End With
        If POStbl.Columns("nickname") Is Nothing Then
            POStbl.Columns.Add(nickname)
        End If

        Dim itemDesc As New DataColumn
        With itemDesc
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "itemDesc"
        End With
        If POStbl.Columns("itemDesc") Is Nothing Then
            POStbl.Columns.Add(itemDesc)
        End If

        Dim itemPrice As New DataColumn
        With itemPrice
            ' Price, qty, disc, percentage and amount are Doubles. The numeric display formats and
            ' the footer sums configured below depend on that.
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "price"
        End With
        If POStbl.Columns("price") Is Nothing Then
            POStbl.Columns.Add(itemPrice)
        End If

        Dim qty As New DataColumn
        With qty
            ' A Double quantity allows fractional amounts, which matches the four-decimal display
            ' given to this column later.
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "qty"
        End With
        If POStbl.Columns("qty") Is Nothing Then
            POStbl.Columns.Add(qty)
        End If

        Dim itemuuid As New DataColumn
        With itemuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "itemuuid"
        End With
        If POStbl.Columns("itemuuid") Is Nothing Then
            POStbl.Columns.Add(itemuuid)
        End If

        Dim disc As New DataColumn
        With disc
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "disc"
        End With
        If POStbl.Columns("disc") Is Nothing Then
            POStbl.Columns.Add(disc)
        End If

        Dim discPERCENT As New DataColumn
        With discPERCENT
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "percentage"
        End With
        If POStbl.Columns("percentage") Is Nothing Then
            POStbl.Columns.Add(discPERCENT)
        End If

        Dim amount As New DataColumn
        With amount
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "amount"
        End With
        If POStbl.Columns("amount") Is Nothing Then
            POStbl.Columns.Add(amount)
        End If

        Dim parent_itemuuid As New DataColumn
        With parent_itemuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "parent_itemuuid"
        End With
        If POStbl.Columns("parent_itemuuid") Is Nothing Then
            POStbl.Columns.Add(parent_itemuuid)
        End If

        Dim unituuid As New DataColumn
        With unituuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "unituuid"
        End With
        If POStbl.Columns("unituuid") Is Nothing Then
            POStbl.Columns.Add(unituuid)
        End If

        Dim remark As New DataColumn
        With remark
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "remark"
        End With
        If POStbl.Columns("remark") Is Nothing Then
            POStbl.Columns.Add(remark)
        End If

        Dim option1 As New DataColumn
        With option1
            .DataType = System.Type.GetType("System.String")
            ' The column is named option. The variable needs another name because Option is a
            ' reserved word in Visual Basic.
            .ColumnName = "option"
        End With
        If POStbl.Columns("option") Is Nothing Then
            POStbl.Columns.Add(option1)
        End If

        Dim optionuuid As New DataColumn
        With optionuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "optionuuid"
        End With
        If POStbl.Columns("optionuuid") Is Nothing Then
            POStbl.Columns.Add(optionuuid)
        End If

        Dim serial As New DataColumn
        With serial
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "serial"
        End With
        If POStbl.Columns("serial") Is Nothing Then
            POStbl.Columns.Add(serial)
        End If

        Dim serialuuid As New DataColumn
        With serialuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "serialuuid"
        End With
        If POStbl.Columns("serialuuid") Is Nothing Then
            POStbl.Columns.Add(serialuuid)
        End If

        Dim goodsexchange As New DataColumn
        With goodsexchange
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "goodsexchange"
        End With
        If POStbl.Columns("goodsexchange") Is Nothing Then
            POStbl.Columns.Add(goodsexchange)
        End If

        Dim goodsexchangeuuid As New DataColumn
        With goodsexchangeuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "goodsexchangeuuid"
        End With
        If POStbl.Columns("goodsexchangeuuid") Is Nothing Then
            POStbl.Columns.Add(goodsexchangeuuid)
        End If

        Dim tax As New DataColumn
        With tax
            ' Tax is stored as text, not as a number, so any arithmetic on it has to convert the
            ' value first.
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "tax"
        End With
        If POStbl.Columns("tax") Is Nothing Then
            POStbl.Columns.Add(tax)
        End If

        Dim chk As New DataColumn
        With chk
            ' A Boolean column; the chk grid column set up below is always visible and editable.
            .DataType = System.Type.GetType("System.Boolean")
            .ColumnName = "chk"
        End With
        If POStbl.Columns("chk") Is Nothing Then
            POStbl.Columns.Add(chk)
        End If

        Dim serv As New DataColumn
        With serv
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "serv"
        End With
        If POStbl.Columns("serv") Is Nothing Then
            POStbl.Columns.Add(serv)
        End If

        Dim servByid As New DataColumn
        With servByid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "servByid"
        End With
        If POStbl.Columns("servByid") Is Nothing Then
            POStbl.Columns.Add(servByid)
        End If

        Dim setid As New DataColumn
        With setid
            ' setid is the only integer column in the table.
            .DataType = System.Type.GetType("System.Int32")
            .ColumnName = "setid"
        End With
        If POStbl.Columns("setid") Is Nothing Then
            POStbl.Columns.Add(setid)
        End If

        Dim priceuuid As New DataColumn
        With priceuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "priceuuid"
        End With
        If POStbl.Columns("priceuuid") Is Nothing Then
            POStbl.Columns.Add(priceuuid)
        End If

        Dim locuuid As New DataColumn
        With locuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "locuuid"
        End With
        If POStbl.Columns("locuuid") Is Nothing Then
            POStbl.Columns.Add(locuuid)
        End If

        Dim unit As New DataColumn
        With unit
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "unit"
        End With
        If POStbl.Columns("unit") Is Nothing Then
            POStbl.Columns.Add(unit)
        End If

        Dim dateCreation As New DataColumn
        With dateCreation
            .DataType = System.Type.GetType("System.DateTime")
            .ColumnName = "dateCreation"
        End With
        If POStbl.Columns("dateCreation") Is Nothing Then
            POStbl.Columns.Add(dateCreation)
        End If

        Dim cost As New DataColumn
        With cost
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "cost"
        End With
        If POStbl.Columns("cost") Is Nothing Then
            POStbl.Columns.Add(cost)
        End If

        Dim tax_type As New DataColumn
        With tax_type
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "tax_type"
        End With
        If POStbl.Columns("tax_type") Is Nothing Then
            POStbl.Columns.Add(tax_type)
        End If

        Dim tax_enabled As New DataColumn
        With tax_enabled
            .DataType = System.Type.GetType("System.Boolean")
            .ColumnName = "tax_enabled"
        End With
        If POStbl.Columns("tax_enabled") Is Nothing Then
            POStbl.Columns.Add(tax_enabled)
        End If

        Dim categoryuuid As New DataColumn
        With categoryuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "categoryuuid"
        End With
        If POStbl.Columns("categoryuuid") Is Nothing Then
            POStbl.Columns.Add(categoryuuid)
        End If

        Dim posdetailuuid As New DataColumn
        With posdetailuuid
            .DataType = System.Type.GetType("System.String")
            ' posdetailuuid is the parent key for all three relations added at the end. Once those
            ' relations exist, two lines with the same value are rejected by the unique constraint
            ' they create.
            .ColumnName = "posdetailuuid"
        End With
        If POStbl.Columns("posdetailuuid") Is Nothing Then
            POStbl.Columns.Add(posdetailuuid)
        End If

        Dim tax_code As New DataColumn
        With tax_code
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "tax_code"
        End With
        If POStbl.Columns("tax_code") Is Nothing Then
            POStbl.Columns.Add(tax_code)
        End If

        Dim taxcodeuuid As New DataColumn
        With taxcodeuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "taxcodeuuid"
        End With
        If POStbl.Columns("taxcodeuuid") Is Nothing Then
            POStbl.Columns.Add(taxcodeuuid)
        End If

        Dim complete_date As New DataColumn
        With complete_date
            .DataType = System.Type.GetType("System.DateTime")
            .ColumnName = "complete_date"
        End With
        If POStbl.Columns("complete_date") Is Nothing Then
            POStbl.Columns.Add(complete_date)
        End If

        Dim item_tag As New DataColumn
        With item_tag
            ' Typed as Object, so any value can be stored here without type checking; readers must
            ' cast what they get back.
            .DataType = System.Type.GetType("System.Object")
            .ColumnName = "item_tag"
        End With
        If POStbl.Columns("item_tag") Is Nothing Then
            POStbl.Columns.Add(item_tag)
        End If

        Dim hide_from_receipt As New DataColumn
        With hide_from_receipt
            .DataType = System.Type.GetType("System.Boolean")
            .ColumnName = "hide_from_receipt"
        End With
        If POStbl.Columns("hide_from_receipt") Is Nothing Then
            POStbl.Columns.Add(hide_from_receipt)
        End If

        Dim disc_ori_value As New DataColumn
        With disc_ori_value
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "disc_ori_value"
        End With
        If POStbl.Columns("disc_ori_value") Is Nothing Then
            POStbl.Columns.Add(disc_ori_value)
        End If

        Dim disc_ori_percent As New DataColumn
        With disc_ori_percent
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "disc_ori_percent"
        End With
        If POStbl.Columns("disc_ori_percent") Is Nothing Then
            POStbl.Columns.Add(disc_ori_percent)
        End If

        Dim price_ori_value As New DataColumn
        With price_ori_value
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "price_ori_value"
        End With
        If POStbl.Columns("price_ori_value") Is Nothing Then
            POStbl.Columns.Add(price_ori_value)
        End If

        Dim hide As New DataColumn
        With hide
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "hide"
        End With
        If POStbl.Columns("hide") Is Nothing Then
            POStbl.Columns.Add(hide)
        End If

        Dim setloadedrow As New DataColumn
        With setloadedrow
            .DataType = System.Type.GetType("System.String")
            ' The variable name differs from the column name loadedrow. The grid later shows this
            ' column with the caption "*".
            .ColumnName = "loadedrow"
        End With
        If POStbl.Columns("loadedrow") Is Nothing Then
            POStbl.Columns.Add(setloadedrow)
        End If

        Dim parent_dtluuid As New DataColumn
        With parent_dtluuid
            .DataType = System.Type.GetType("System.String")
            ' The same column is copied into POStblSet below. There it becomes the child key of
            ' Set_relation, pointing back to the posdetailuuid of the owning line.
            .ColumnName = "parent_dtluuid"
        End With
        If POStbl.Columns("parent_dtluuid") Is Nothing Then
            POStbl.Columns.Add(parent_dtluuid)
        End If

        ' The Options, Set_relation and serial_relation relations give each row detail levels;
        ' this hides the tab headers over them.
        gvPOS.OptionsDetail.ShowDetailTabs = False
        ' This makes the whole view read-only. The AllowEdit flags set on individual columns below
        ' only take effect once the view's Editable option is switched on.
        gvPOS.OptionsBehavior.Editable = False


        ' A single memo editor is shared by the item column and, when images are off, by the image
        ' column. Memo text wraps, and with RowAutoHeight enabled further down, rows grow to fit
        ' it.
        Dim repositem As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
        repositem = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        ' Every column the view already has is first hidden, made unfilterable and uneditable, and
        ' kept out of the customization form. Only fields matched by a Case get a caption and
        ' regain visibility or editing, so any other field stays hidden even though the table
        ' holds it.
        For Each col In gvPOS.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            col.OptionsFilter.AllowFilter = False
            col.OptionsColumn.AllowEdit = False
            Select Case col.FieldName
                Case "ColImg"
                    col.Caption = "Image"
                    col.Visible = WELSALIXAdmin3x.varPosDisplayImage
                    col.ColumnEdit = repositem
                    col.OptionsColumn.ShowInCustomizationForm = True
                    ' With images enabled, a picture editor replaces the memo editor. Squeeze
                    ' shrinks larger images to fit the cell, and CustomHeight asks for 150-pixel
                    ' rows so pictures have room.
                    If WELSALIXAdmin3x.varPosDisplayImage = True Then
                        Dim ri As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                        ri = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                        With ri
                            .Name = "itemImg"
                            .SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
                            .ShowMenu = False
                            .CustomHeight = 150
                        End With
                        col.ColumnEdit = ri
                    End If

                Case "item"
                    col.Caption = "Item"
                    col.Visible = WELSALIXAdmin3x.varPosDisplayItemName
                    col.ColumnEdit = repositem
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "itemDesc"
                    col.Caption = "Description"
                    col.Visible = WELSALIXAdmin3x.varPosDisplayItemDesc
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "nickname"
                    col.Caption = "Nickname"
                    col.Visible = WELSALIXAdmin3x.varPosDisplayNickname
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "price"
                    col.Caption = "Price"
                    col.Visible = WELSALIXAdmin3x.varPosDisplayPrice
                    col.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                    col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    ' A zero setting falls back to two decimals. For example, a setting of 0 gives
                    ' "n2", while a setting of 3 gives "n3", so 1234.5 shows as 1,234.500 with the
                    ' culture's separators.
                    Dim decAllowed As Integer = WELSALIXAdmin3x.varDecimalAllowed
                    If decAllowed = 0 Then
                        decAllowed = 2
                    End If
                    col.DisplayFormat.FormatString = "n" & decAllowed.ToString
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.OptionsColumn.AllowEdit = True

                Case "qty"
                    col.Caption = "Qty"
                    col.Width = 40
                    col.Visible = WELSALIXAdmin3x.varPosDisplayQty
                    col.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                    col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    ' Quantities always show four decimals whatever the decimal setting, so 2
                    ' appears as 2.0000.
                    col.DisplayFormat.FormatString = "n4"

                    ' The existing summaries are scanned so that a rebuild does not add a second
                    ' Sum. Without this, each call would stack another total in the footer.
                    Dim iscol1 As Boolean = False
                    For Each scol1 As DevExpress.XtraGrid.GridColumnSummaryItem In col.Summary
                        If scol1.SummaryType = DevExpress.Data.SummaryItemType.Sum Then iscol1 = True
                    Next

                    ' No display format is given, so the quantity total uses the footer's default
                    ' formatting rather than n4.
                    If iscol1 = False Then col.Summary.Add(DevExpress.Data.SummaryItemType.Sum)
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.OptionsColumn.AllowEdit = True
                Case "amount"
                    col.Caption = "Amount"
                    col.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                    col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    ' The amount column is fixed at two decimals regardless of the decimal
                    ' setting.
                    col.DisplayFormat.FormatString = "n2"
                    col.Visible = WELSALIXAdmin3x.varPosDisplayAmount

                    Dim iscol2 As Boolean = False
                    For Each scol2 As DevExpress.XtraGrid.GridColumnSummaryItem In col.Summary
                        If scol2.SummaryType = DevExpress.Data.SummaryItemType.Sum Then iscol2 = True
                    Next

                    ' The footer total gets the same n2 format as the cells, so amounts of 10.5
                    ' and 3.25 show a total of 13.75.
                    If iscol2 = False Then
                        Dim isum As DevExpress.XtraGrid.GridColumnSummaryItem
                        isum = col.Summary.Add(DevExpress.Data.SummaryItemType.Sum)
                        isum.DisplayFormat = "{0:n2}"
                    End If
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.OptionsColumn.AllowEdit = True

                Case "disc"
                    col.Caption = "Disc"
                    col.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                    col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    ' The setting is used here without the zero fallback applied to price. A
                    ' setting of 0 gives "n0", so a discount of 12.4 is shown as 12.
                    col.DisplayFormat.FormatString = "n" & WELSALIXAdmin3x.varDecimalAllowed.ToString
                    col.Visible = WELSALIXAdmin3x.varPosDisplayDisc
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "percentage"
                    ' The caption is "%", and percentages keep two decimals independent of the
                    ' decimal setting.
                    col.Caption = "%"
                    col.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                    col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    col.DisplayFormat.FormatString = "n2"
                    col.Visible = WELSALIXAdmin3x.varPosDisplayDiscPercent
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "remark"
                    col.Caption = "Remark"
                    col.Visible = WELSALIXAdmin3x.varPosDisplayRemark
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "serial"
                    col.Caption = "Serial"
                    col.Visible = WELSALIXAdmin3x.varPosDisplaySerial
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "goodsexchange"
                    col.Caption = "Goods Exchange"
                    col.Visible = WELSALIXAdmin3x.varPosDisplayGoodsExchange
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "tax"
                    col.Caption = "Tax"
                    col.Visible = WELSALIXAdmin3x.varPosDisplayTax
                    col.OptionsColumn.ShowInCustomizationForm = True

                ' Unlike the other matched columns, chk is shown and editable without consulting
                ' any display setting.
                Case "chk"
                    col.Caption = "chk"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.OptionsColumn.AllowEdit = True

                Case "option"
                    col.Caption = "Options"
                    col.Visible = WELSALIXAdmin3x.varPosDisplayOption
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "serv"
                    col.Caption = "Serv By"
                    col.Visible = WELSALIXAdmin3x.varPosDisplayServiceBy
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "unit"
                    col.Caption = "Unit"
                    col.Visible = WELSALIXAdmin3x.varPosDisplayUnit
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "cost"
                    col.Caption = "Cost"
                    col.Visible = WELSALIXAdmin3x.varPosDisplayCost
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "tax_code"
                    col.Caption = "Tax Code"
                    col.Visible = WELSALIXAdmin3x.varPosDisplayTaxCode
                    col.OptionsColumn.ShowInCustomizationForm = True

                Case "complete_date"
                    col.Caption = "Completed On"
                    col.Visible = WELSALIXAdmin3x.varPosDisplayCompleteDate
                    col.OptionsColumn.ShowInCustomizationForm = True

                ' The hide column stays hidden and, because it never regains
                ' ShowInCustomizationForm, the user cannot bring it back. It gets a button editor
                ' registered with the grid control.
                Case "hide"

                    col.Visible = False
                    Dim rep As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
                    rep = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
                    gcPOS.RepositoryItems.Add(rep)
                    col.ColumnEdit = rep
                    col.Caption = "Hide Fr Receipt"

                ' Hidden by default, but this column is listed in the customization form and
                ' editable, so a user can show it and toggle it.
                Case "hide_from_receipt"

                    col.Visible = False
                    col.Caption = "Hide Fr Receipt"
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.OptionsColumn.AllowEdit = True
                ' A narrow marker column capped at 20 pixels that is always displayed.
                Case "loadedrow"

                    col.Caption = "*"
                    col.MaxWidth = 20
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True

            End Select
        Next

        ' The companion tables are given their own DataColumn objects because one DataColumn can
        ' belong to only one table.
        Dim doc_op_uuid As New DataColumn
        doc_op_uuid.ColumnName = "doc_op_uuid"
        doc_op_uuid.Caption = "doc_op_uuid"
        doc_op_uuid.DataType = GetType(String)

        Dim docuuid As New DataColumn
        docuuid.ColumnName = "docuuid"
        docuuid.Caption = "docuuid"
        docuuid.DataType = GetType(String)

        Dim itemgroupuuid As New DataColumn
        itemgroupuuid.ColumnName = "itemgroupuuid"
        itemgroupuuid.Caption = "itemgroupuuid"
        itemgroupuuid.DataType = GetType(String)

        Dim option_name As New DataColumn
        option_name.ColumnName = "option_name"
        option_name.Caption = "option_name"
        option_name.DataType = GetType(String)

        ' The option table reuses the names qty and Qty, as a separate Double column.
        Dim qtyx As New DataColumn
        qtyx.ColumnName = "qty"
        qtyx.Caption = "Qty"
        qtyx.DataType = GetType(Double)

        Dim option_price As New DataColumn
        option_price.ColumnName = "option_price"
        option_price.Caption = "option_price"
        option_price.DataType = GetType(Double)

        ' The name set here is the one tested by POSds.Tables.Contains further down.
        POStblOption.TableName = "POStblOption"

        ' Columns are added in a different order than they were built. As a result, option_price
        ' comes before qty in the table's ordinal order.
        If POStblOption.Columns("doc_op_uuid") Is Nothing Then
            POStblOption.Columns.Add(doc_op_uuid)
        End If
        If POStblOption.Columns("docuuid") Is Nothing Then
            POStblOption.Columns.Add(docuuid)
        End If
        If POStblOption.Columns("itemgroupuuid") Is Nothing Then
            POStblOption.Columns.Add(itemgroupuuid)
        End If
        If POStblOption.Columns("option_name") Is Nothing Then
            POStblOption.Columns.Add(option_name)
        End If
        If POStblOption.Columns("option_price") Is Nothing Then
            POStblOption.Columns.Add(option_price)
        End If
        If POStblOption.Columns("qty") Is Nothing Then
            POStblOption.Columns.Add(qtyx)
        End If

        Dim serialuuidx As New DataColumn
        serialuuidx.ColumnName = "serialuuid"
        serialuuidx.Caption = "serialuuid"
        serialuuidx.DataType = GetType(String)

        Dim serialx As New DataColumn
        serialx.ColumnName = "serial"
        serialx.Caption = "Serial"
        serialx.DataType = GetType(String)

        Dim customeruuid As New DataColumn
        customeruuid.ColumnName = "customeruuid"
        customeruuid.Caption = "customeruuid"
        customeruuid.DataType = GetType(String)

        Dim statuss As New DataColumn
        statuss.ColumnName = "status"
        statuss.Caption = "Status"
        statuss.DataType = GetType(String)

        Dim dtluuid As New DataColumn
        dtluuid.ColumnName = "dtluuid"
        dtluuid.Caption = "dtluuid"
        dtluuid.DataType = GetType(String)


        ' companyid is declared as Double in the serial table.
        Dim companyid As New DataColumn
        companyid.ColumnName = "companyid"
        companyid.Caption = "companyid"
        companyid.DataType = GetType(Double)

        ' The dtluuid column added here is the child key of serial_relation, matched against each
        ' line's posdetailuuid.
        POStblSerial.TableName = "POStblSerial"
        If POStblSerial.Columns("serialuuid") Is Nothing Then
            POStblSerial.Columns.Add(serialuuidx)
        End If
        If POStblSerial.Columns("serial") Is Nothing Then
            POStblSerial.Columns.Add(serialx)
        End If
        If POStblSerial.Columns("customeruuid") Is Nothing Then
            POStblSerial.Columns.Add(customeruuid)
        End If
        If POStblSerial.Columns("status") Is Nothing Then
            POStblSerial.Columns.Add(statuss)
        End If
        If POStblSerial.Columns("dtluuid") Is Nothing Then
            POStblSerial.Columns.Add(dtluuid)
        End If
        If POStblSerial.Columns("companyid") Is Nothing Then
            POStblSerial.Columns.Add(companyid)
        End If

        ' The set table gets one column per POStbl column, copying only name, type and caption;
        ' defaults, constraints and other settings are not copied. This step must come after every
        ' POStbl column has been added, and a column already present in POStblSet is left
        ' unchanged even if its type differs.
        POStblSet.TableName = "POStblSet"
        For Each item As DataColumn In POStbl.Columns
            If POStblSet.Columns(item.ColumnName) Is Nothing Then
                Dim newCol As DataColumn = POStblSet.Columns.Add(item.ColumnName, item.DataType)
                newCol.Caption = item.Caption
            End If
        Next

        ' A relation can only join tables in the same DataSet, so all four tables are added before
        ' any relation. The Contains guard avoids the error Tables.Add raises for a table name
        ' that is already present.
        If POSds.Tables.Contains("POStbl") = False Then
            POSds.Tables.Add(POStbl)
        End If
        If POSds.Tables.Contains("POStblSet") = False Then
            POSds.Tables.Add(POStblSet)
        End If
        If POSds.Tables.Contains("POStblOption") = False Then
            POSds.Tables.Add(POStblOption)
        End If
        If POSds.Tables.Contains("POStblSerial") = False Then
            POSds.Tables.Add(POStblSerial)
        End If

        Dim zRel As DataRelation
        ' Each line's posdetailuuid is matched to option rows whose docuuid equals it. By default,
        ' adding this relation puts a unique constraint on posdetailuuid and a foreign key on
        ' docuuid. An option row pointing at a missing line is then rejected, and deleting a line
        ' cascades to its options.
        zRel = New DataRelation("Options",
                                 POStbl.Columns("posdetailuuid"),
                                 POStblOption.Columns("docuuid"))
        ' The relation object is built on every call but added only when no relation called
        ' Options exists yet, since a second relation with the same name would raise an error.
        If POSds.Relations.Contains("Options") = False Then
            POSds.Relations.Add(zRel)
        End If

        'grid set with relation
        Dim zRelSet As DataRelation
        ' Set components hang under their line through parent_dtluuid. The relation shares the
        ' unique key on posdetailuuid and, like Options, cascades deletes to the child rows.
        zRelSet = New DataRelation("Set_relation",
                                 POStbl.Columns("posdetailuuid"),
                                 POStblSet.Columns("parent_dtluuid"))

        If POSds.Relations.Contains("Set_relation") = False Then
            POSds.Relations.Add(zRelSet)
        End If

        'grid serial with relation
        Dim zRel3 As DataRelation
        ' Serial numbers attach to a line through dtluuid, under the same constraint rules as the
        ' other two relations.
        zRel3 = New DataRelation("serial_relation",
                                 POStbl.Columns("posdetailuuid"),
                                 POStblSerial.Columns("dtluuid"))
        If POSds.Relations.Contains("serial_relation") = False Then
            POSds.Relations.Add(zRel3)
        End If

        ' Binding happens after the relations exist. This way the grid shows POStbl as the master
        ' level and can reach the detail rows through each relation.
        gcPOS.DataSource = POSds
        gcPOS.DataMember = "POStbl"

        ' Each index is a position in ImageCollection1, so reordering that collection changes the
        ' icons on the navigator buttons.
        gcPOS.EmbeddedNavigator.Buttons.ImageList = ImageCollection1
        gcPOS.EmbeddedNavigator.Buttons.First.ImageIndex = 4
        gcPOS.EmbeddedNavigator.Buttons.PrevPage.ImageIndex = 9
        gcPOS.EmbeddedNavigator.Buttons.Prev.ImageIndex = 8
        gcPOS.EmbeddedNavigator.Buttons.Next.ImageIndex = 6
        gcPOS.EmbeddedNavigator.Buttons.NextPage.ImageIndex = 7
        gcPOS.EmbeddedNavigator.Buttons.Last.ImageIndex = 5
        gcPOS.EmbeddedNavigator.Buttons.Append.ImageIndex = 0
        gcPOS.EmbeddedNavigator.Buttons.Remove.ImageIndex = 10
        gcPOS.EmbeddedNavigator.Buttons.Edit.ImageIndex = 1
        gcPOS.EmbeddedNavigator.Buttons.EndEdit.ImageIndex = 2
        gcPOS.EmbeddedNavigator.Buttons.CancelEdit.ImageIndex = 3
        ' Lets rows grow for wrapped memo text and for the 150-pixel image rows.
        gvPOS.OptionsView.RowAutoHeight = True

        Dim ClsL As clsLayoutSetting
        ClsL = New clsLayoutSetting(SettingLoc)

        ' The stored layout is loaded after the defaults above, so whatever it applies to gvPOS
        ' replaces those defaults.
        ClsL.loadSetting(gvPOS, clsLayoutSetting.GridName.POSMain)

        ' This runs after the stored layout is loaded, so when the permission holds, users cannot
        ' show or hide any column, whatever the saved layout allows.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) Then
            For Each gr As DevExpress.XtraGrid.Columns.GridColumn In gvPOS.Columns
                gr.OptionsColumn.AllowShowHide = False
            Next
        End If

        ' The grid font is Tahoma, sized from a setting and rebuilt on every call.
        gvPOS.Appearance.Row.Font = New Font("Tahoma", WELSALIXInterface.L_itemFontSize, FontStyle.Regular)
        gvPOS.IndicatorWidth = 35
        ' With sorting disabled, rows stay in the order they were added to POStbl.
        gvPOS.OptionsCustomization.AllowSort = False
        chkEditGrid.Checked = False


        ' A new DataSet replaces the previous one on every call. Its tables are empty copies of
        ' the schemas, holding no rows, no relations and no serial table.
        pos_cls.dsTcpapi = New DataSet
        Dim tcPOStbl As New DataTable
        tcPOStbl.TableName = "POStbl"

        pos_cls.dsTcpapi.Tables.Add(tcPOStbl)
        ' As with POStblSet, only name, type and caption are copied. This must follow the
        ' completion of POStbl so every column is included.
        For Each item As DataColumn In POStbl.Columns
            If tcPOStbl.Columns(item.ColumnName) Is Nothing Then

                Dim newCol As DataColumn = tcPOStbl.Columns.Add(item.ColumnName, item.DataType)
                newCol.Caption = item.Caption
            End If
        Next

        Dim tcPOStblOption As New DataTable
        tcPOStblOption.TableName = "POStblOption"

        pos_cls.dsTcpapi.Tables.Add(tcPOStblOption)
        For Each item As DataColumn In POStblOption.Columns
            If tcPOStblOption.Columns(item.ColumnName) Is Nothing Then
                Dim newCol As DataColumn = tcPOStblOption.Columns.Add(item.ColumnName, item.DataType)
                newCol.Caption = item.Caption
            End If
        Next

        Dim tcPOStblSet As New DataTable
        tcPOStblSet.TableName = "POStblSet"

        pos_cls.dsTcpapi.Tables.Add(tcPOStblSet)
        ' POStblSet was itself copied from POStbl. Unless it held extra columns beforehand, this
        ' mirror ends up with the same columns as the main line table.
        For Each item As DataColumn In POStblSet.Columns
            If tcPOStblSet.Columns(item.ColumnName) Is Nothing Then
                Dim newCol As DataColumn = tcPOStblSet.Columns.Add(item.ColumnName, item.DataType)
                newCol.Caption = item.Caption
            End If
        Next

        ' Clearing the flag last marks the whole layout, binding and mirror DataSet as ready.
        loadingPosLayout = False

    End Sub

End Class
