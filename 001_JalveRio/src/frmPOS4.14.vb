' Prepares the in-memory data model and grid behind the point-of-sale line list. It adds any
' missing columns to POStbl, POStblOption, POStblSerial and POStblSet, sets up each gvPOS column
' from the WELSALIXAdmin3x display flags, and links the three child tables to POStbl through
' posdetailuuid in POSds. It then binds gcPOS, loads the saved grid layout and applies the
' column-chooser permission. Last, it gives pos_cls.dsTcpapi empty schema copies of three of the
' tables. Tables must be in POSds before the relations are created, and POStblSet and the dsTcpapi
' copies are made only after every POStbl column exists.
Imports Ionic.Zip
Imports System.Data.SqlServerCe
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports System.ComponentModel
Imports DevExpress.Data
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports System.Net.Mail

Partial Public Class frmPOS4
    Inherits Form

    ''' <summary>
    ''' Repeated calls keep the existing schema and rows, because every column, table and relation
    ''' is added only when one of that name is missing. The exceptions are the repository item for
    ''' the hide column and pos_cls.dsTcpapi, which are created again on each call. keepColumnRow is
    ''' not read anywhere in the body.
    ''' </summary>
    Public Sub layoutPOS(ByVal keepColumnRow As Boolean)
        ' POStbl is created only when it is Nothing. An existing table keeps its rows and receives
        ' only the columns it lacks.
        If POStbl Is Nothing Then
            POStbl = New DataTable
        End If
        POStbl.TableName = "POStbl"

        ' Columns are found only by their ColumnName string, so a variable name says nothing about
        ' which column it holds. For example, col_unituuid is added as parent_itemuuid and
        ' col_parent_dtl as unituuid.
        Dim amount, chk, category, col3, col4, col2, tax_code, taxuuid As DataColumn
        Dim ColImg As New DataColumn
        With ColImg
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "ColImg"
        End With
        ' The name indexer of DataColumnCollection returns Nothing for a missing column. This
        ' guard stops a second call from adding a duplicate name, which would throw, and a column
        ' built but not added is simply discarded.
        If POStbl.Columns("ColImg") Is Nothing Then POStbl.Columns.Add(ColImg)

        Dim col_item As New DataColumn
        With col_item
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "item"
        End With
        If POStbl.Columns("item") Is Nothing Then POStbl.Columns.Add(col_item)

        Dim col_nickname As New DataColumn
        With col_nickname
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "nickname"
        End With
        If POStbl.Columns("nickname") Is Nothing Then POStbl.Columns.Add(col_nickname)

        Dim col_itemDesc As New DataColumn
        With col_itemDesc
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "itemDesc"
        End With
        If POStbl.Columns("itemDesc") Is Nothing Then POStbl.Columns.Add(col_itemDesc)

        ' Money and quantity columns are typed Double, so stored values are binary floating point
        ' rather than Decimal.
        Dim Col_price As New DataColumn
        With Col_price
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "price"
        End With
        If POStbl.Columns("price") Is Nothing Then POStbl.Columns.Add(Col_price)

        Dim col_qty As New DataColumn
        With col_qty
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "qty"
        End With
        If POStbl.Columns("qty") Is Nothing Then POStbl.Columns.Add(col_qty)

        Dim colitemuuid As New DataColumn
        With colitemuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "itemuuid"
        End With
        If POStbl.Columns("itemuuid") Is Nothing Then POStbl.Columns.Add(colitemuuid)

        Dim col_disc As New DataColumn
        With col_disc
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "disc"
        End With
        If POStbl.Columns("disc") Is Nothing Then POStbl.Columns.Add(col_disc)

        Dim col_percentage As New DataColumn
        With col_percentage
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "percentage"
        End With
        If POStbl.Columns("percentage") Is Nothing Then POStbl.Columns.Add(col_percentage)

        amount = New DataColumn
        With amount
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "amount"
        End With
        If POStbl.Columns("amount") Is Nothing Then POStbl.Columns.Add(amount)

        Dim col_unituuid As New DataColumn
        With col_unituuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "parent_itemuuid"
        End With
        ' The column name is parent_itemuuid, whatever the variable is called.
        If POStbl.Columns("parent_itemuuid") Is Nothing Then POStbl.Columns.Add(col_unituuid)

        Dim col_parent_dtl As New DataColumn
        With col_parent_dtl
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "unituuid"
        End With
        If POStbl.Columns("unituuid") Is Nothing Then POStbl.Columns.Add(col_parent_dtl)

        Dim col_remark As New DataColumn
        With col_remark
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "remark"
        End With
        If POStbl.Columns("remark") Is Nothing Then POStbl.Columns.Add(col_remark)

        Dim col_option As New DataColumn
        With col_option
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "option"
        End With
        If POStbl.Columns("option") Is Nothing Then POStbl.Columns.Add(col_option)

        Dim col_optionuuid As New DataColumn
        With col_optionuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "optionuuid"
        End With
        If POStbl.Columns("optionuuid") Is Nothing Then POStbl.Columns.Add(col_optionuuid)

        Dim col_serial As New DataColumn
        With col_serial
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "serial"
        End With
        If POStbl.Columns("serial") Is Nothing Then POStbl.Columns.Add(col_serial)

        Dim col_serialuuid As New DataColumn
        With col_serialuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "serialuuid"
        End With
        If POStbl.Columns("serialuuid") Is Nothing Then POStbl.Columns.Add(col_serialuuid)

        Dim col_goodsexchange As New DataColumn
        With col_goodsexchange
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "goodsexchange"
        End With
        If POStbl.Columns("goodsexchange") Is Nothing Then POStbl.Columns.Add(col_goodsexchange)
        Dim col_goodsexchangeuuid As New DataColumn
        With col_goodsexchangeuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "goodsexchangeuuid"
        End With
        If POStbl.Columns("goodsexchangeuuid") Is Nothing Then POStbl.Columns.Add(col_goodsexchangeuuid)


        Dim col_tax As New DataColumn
        With col_tax
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "tax"
        End With
        If POStbl.Columns("tax") Is Nothing Then POStbl.Columns.Add(col_tax)

        ' chk is Boolean and is the only POStbl column the grid loop below always makes visible.
        chk = New DataColumn
        With chk
            .DataType = System.Type.GetType("System.Boolean")
            .ColumnName = "chk"
        End With
        If POStbl.Columns("chk") Is Nothing Then POStbl.Columns.Add(chk)

        Dim col_serv As New DataColumn
        With col_serv
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "serv"
        End With
        If POStbl.Columns("serv") Is Nothing Then POStbl.Columns.Add(col_serv)

        Dim col_servByid As New DataColumn
        With col_servByid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "servByid"
        End With
        If POStbl.Columns("servByid") Is Nothing Then POStbl.Columns.Add(col_servByid)

        ' setid is the only Int32 column in POStbl.
        Dim col_setid As New DataColumn
        With col_setid
            .DataType = System.Type.GetType("System.Int32")
            .ColumnName = "setid"
        End With
        If POStbl.Columns("setid") Is Nothing Then POStbl.Columns.Add(col_setid)

        Dim col_priceuuid As New DataColumn
        With col_priceuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "priceuuid"
        End With
        If POStbl.Columns("priceuuid") Is Nothing Then POStbl.Columns.Add(col_priceuuid)

        Dim col_locuuid As New DataColumn
        With col_locuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "locuuid"
        End With
        If POStbl.Columns("locuuid") Is Nothing Then POStbl.Columns.Add(col_locuuid)

        Dim col_unit As New DataColumn
        With col_unit
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "unit"
        End With
        If POStbl.Columns("unit") Is Nothing Then POStbl.Columns.Add(col_unit)

        col3 = New DataColumn
        With col3
            .DataType = System.Type.GetType("System.DateTime")
            .ColumnName = "dateCreation"
        End With
        If POStbl.Columns("dateCreation") Is Nothing Then POStbl.Columns.Add(col3)

        col4 = New DataColumn
        With col4
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "cost"
        End With
        If POStbl.Columns("cost") Is Nothing Then POStbl.Columns.Add(col4)

        Dim col_tax_type As New DataColumn
        With col_tax_type
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "tax_type"
        End With
        If POStbl.Columns("tax_type") Is Nothing Then POStbl.Columns.Add(col_tax_type)

        Dim col_tax_enabled As New DataColumn
        With col_tax_enabled
            .DataType = System.Type.GetType("System.Boolean")
            .ColumnName = "tax_enabled"
        End With
        If POStbl.Columns("tax_enabled") Is Nothing Then POStbl.Columns.Add(col_tax_enabled)

        category = New DataColumn
        With category
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "categoryuuid"
        End With
        If POStbl.Columns("categoryuuid") Is Nothing Then POStbl.Columns.Add(category)

        Dim col_posdetailuuid As New DataColumn
        With col_posdetailuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "posdetailuuid"
        End With
        If POStbl.Columns("posdetailuuid") Is Nothing Then POStbl.Columns.Add(col_posdetailuuid)

        tax_code = New DataColumn
        With tax_code
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "tax_code"
        End With
        If POStbl.Columns("tax_code") Is Nothing Then POStbl.Columns.Add(tax_code)

        taxuuid = New DataColumn
        With taxuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "taxcodeuuid"
        End With
        If POStbl.Columns("taxcodeuuid") Is Nothing Then POStbl.Columns.Add(taxuuid)

        col2 = New DataColumn
        With col2
            .DataType = System.Type.GetType("System.DateTime")
            .ColumnName = "complete_date"
        End With
        If POStbl.Columns("complete_date") Is Nothing Then POStbl.Columns.Add(col2)

        ' item_tag is typed Object, so it takes any value. Its type is carried unchanged into the
        ' POStblSet and dsTcpapi copies.
        Dim item_tag As New DataColumn
        With item_tag
            .DataType = System.Type.GetType("System.Object")
            .ColumnName = "item_tag"
        End With
        If POStbl.Columns("item_tag") Is Nothing Then POStbl.Columns.Add(item_tag)

        Dim hide_from_receipt As New DataColumn
        With hide_from_receipt
            .DataType = System.Type.GetType("System.Boolean")
            .ColumnName = "hide_from_receipt"
        End With
        If POStbl.Columns("hide_from_receipt") Is Nothing Then POStbl.Columns.Add(hide_from_receipt)

        Dim disc_ori_value As New DataColumn
        With disc_ori_value
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "disc_ori_value"
        End With
        If POStbl.Columns("disc_ori_value") Is Nothing Then POStbl.Columns.Add(disc_ori_value)

        Dim disc_ori_percent As New DataColumn
        With disc_ori_percent
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "disc_ori_percent"
        End With
        If POStbl.Columns("disc_ori_percent") Is Nothing Then POStbl.Columns.Add(disc_ori_percent)

        Dim price_ori_value As New DataColumn
        With price_ori_value
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "price_ori_value"
        End With
        If POStbl.Columns("price_ori_value") Is Nothing Then POStbl.Columns.Add(price_ori_value)

        Dim hide_item As New DataColumn
        With hide_item
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "hide"
        End With
        If POStbl.Columns("hide") Is Nothing Then POStbl.Columns.Add(hide_item)



        ' loadedrow is shown in the grid as the narrow "*" column.
        Dim loadedrow As New DataColumn
        With loadedrow
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "loadedrow"
        End With
        If POStbl.Columns("loadedrow") Is Nothing Then POStbl.Columns.Add(loadedrow)

        ' POStbl also gets parent_dtluuid because POStblSet copies POStbl's schema, and in that
        ' copy parent_dtluuid is the child key of Set_relation.
        Dim col_parent_dtluuid As New DataColumn
        With col_parent_dtluuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "parent_dtluuid"
        End With
        If POStbl.Columns("parent_dtluuid") Is Nothing Then POStbl.Columns.Add(col_parent_dtluuid)

        ' Detail levels created by the relations further down stay reachable, but their tabs are
        ' not drawn.
        gvPOS.OptionsDetail.ShowDetailTabs = False
        ' While the view itself is not editable, the per-column AllowEdit = True settings below do
        ' not make any cell editable. They matter only if Editable is turned on elsewhere.
        gvPOS.OptionsBehavior.Editable = False
        ' One memo editor is shared by the item column so that long names wrap. RowAutoHeight is
        ' set further down so rows can grow to fit.
        Dim rimeItemDesc As New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit

        ' Each grid column is first reset to hidden, unfilterable, non-editable and absent from
        ' the customization form, and the Select then re-enables known fields. Fields without a
        ' Case, such as itemuuid or posdetailuuid, stay hidden and cannot be chosen. Only columns
        ' already in gvPOS.Columns are touched here, since the data source is bound after this
        ' loop.
        For Each col As GridColumn In gvPOS.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            col.OptionsFilter.AllowFilter = False

            col.OptionsColumn.AllowEdit = False

            Select Case col.FieldName
                Case "item"
                    col.Caption = "Item"
                    ' Visibility of each known field comes from a WELSALIXAdmin3x flag, so the
                    ' default shown set is configuration-driven. The saved layout loaded later is
                    ' applied on top of it.
                    col.Visible = WELSALIXAdmin3x.varPosDisplayItemName
                    col.ColumnEdit = rimeItemDesc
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
                    col.DisplayFormat.FormatType = FormatType.Numeric
                    Dim decimalAllowed As Integer = WELSALIXAdmin3x.varDecimalAllowed
                    ' For an Integer, Nothing equals 0, so a setting of 0 falls back to 2
                    ' decimals. For example, 3 gives "n3" and shows 12.5 as 12.500, while 0 gives
                    ' "n2".
                    If decimalAllowed = Nothing Then decimalAllowed = 2
                    col.DisplayFormat.FormatString = "n" & decimalAllowed.ToString
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.OptionsColumn.AllowEdit = True
                Case "qty"
                    col.Caption = "Qty"
                    col.Width = 40
                    col.Visible = WELSALIXAdmin3x.varPosDisplayQty
                    col.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                    col.DisplayFormat.FormatType = FormatType.Numeric
                    ' Quantities always show four decimals, so 1.5 appears as 1.5000.
                    col.DisplayFormat.FormatString = "n4"
                    Dim summaryCostExist As Boolean = False
                    ' Summaries are scanned first so that repeated calls do not stack a second Sum
                    ' in the footer. The qty Sum is added with the default display format.
                    For Each itm As GridColumnSummaryItem In col.Summary
                        If itm.SummaryType = SummaryItemType.Sum Then
                            summaryCostExist = True
                        End If

                    Next

                    If summaryCostExist = False Then
                        col.Summary.Add(SummaryItemType.Sum)
                    End If
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.OptionsColumn.AllowEdit = True
                Case "amount"
                    col.Caption = "Amount"
                    col.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                    col.DisplayFormat.FormatType = FormatType.Numeric

                    col.DisplayFormat.FormatString = "n2"

                    col.Visible = WELSALIXAdmin3x.varPosDisplayAmount
                    Dim summaryCostExist As Boolean = False
                    For Each itm As GridColumnSummaryItem In col.Summary
                        If itm.SummaryType = SummaryItemType.Sum Then
                            summaryCostExist = True
                        End If

                    Next

                    If summaryCostExist = False Then
                        ' The amount total is formatted separately as "{0:n2}". For example, lines
                        ' of 10.5 and 3.25 show a footer of 13.75.
                        Dim sm As GridSummaryItem = col.Summary.Add(SummaryItemType.Sum)
                        sm.DisplayFormat = "{0:n2}"
                    End If

                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.OptionsColumn.AllowEdit = True
                Case "disc"
                    col.Caption = "Disc"
                    col.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                    col.DisplayFormat.FormatType = FormatType.Numeric
                    ' Unlike price, disc uses varDecimalAllowed with no fallback, so a setting of
                    ' 0 gives "n0" and shows 12.34 as 12.
                    col.DisplayFormat.FormatString = "n" & WELSALIXAdmin3x.varDecimalAllowed.ToString
                    col.Visible = WELSALIXAdmin3x.varPosDisplayDisc
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "percentage"
                    col.Caption = "%"
                    col.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                    col.DisplayFormat.FormatType = FormatType.Numeric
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
                Case "chk"
                    ' chk is forced visible and marked editable regardless of any display flag.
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
                Case "hide"
                    ' The hide column starts hidden but stays in the customization form, so users
                    ' can bring it back.
                    col.Visible = False
                    Dim icon As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
                    ' A new button editor is registered in gcPOS.RepositoryItems on every call, so
                    ' repeated calls add more items to that collection.
                    gcPOS.RepositoryItems.Add(icon)
                    col.ColumnEdit = icon
                    col.Caption = "Hide Fr Receipt"
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "loadedrow"
                    ' loadedrow is always shown, capped at 20 pixels wide, under a "*" caption.
                    col.Caption = "*"
                    col.MaxWidth = 20
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
            End Select
        Next
        ' The POStblOption columns are built on every call but added only when a column of that
        ' name is missing.
        Dim doc_op_uuid As New DataColumn
        doc_op_uuid.ColumnName = ("doc_op_uuid")
        doc_op_uuid.Caption = ("doc_op_uuid")
        doc_op_uuid.DataType = GetType(String)

        Dim docuuid As New DataColumn
        docuuid.ColumnName = ("docuuid")
        docuuid.Caption = ("docuuid")
        docuuid.DataType = GetType(String)

        Dim itemgroupuuid As New DataColumn
        itemgroupuuid.ColumnName = ("itemgroupuuid")
        itemgroupuuid.Caption = ("itemgroupuuid")
        itemgroupuuid.DataType = GetType(String)

        Dim option_name As New DataColumn
        option_name.ColumnName = ("option_name")
        option_name.Caption = ("option_name")
        option_name.DataType = GetType(String)

        Dim qty As New DataColumn
        qty.ColumnName = ("qty")
        qty.Caption = ("Qty")
        qty.DataType = GetType(Double)

        Dim option_price As New DataColumn
        option_price.ColumnName = ("option_price")
        option_price.Caption = ("option_price")
        option_price.DataType = GetType(Double)

        ' POStblOption, POStblSerial and POStblSet are used without a Nothing check, so they must
        ' already be instantiated before this method runs. qty is appended after option_price, so
        ' it is the last column of a new table.
        POStblOption.TableName = "POStblOption"
        If POStblOption.Columns("doc_op_uuid") Is Nothing Then POStblOption.Columns.Add(doc_op_uuid)
        If POStblOption.Columns("docuuid") Is Nothing Then POStblOption.Columns.Add(docuuid)
        If POStblOption.Columns("itemgroupuuid") Is Nothing Then POStblOption.Columns.Add(itemgroupuuid)
        If POStblOption.Columns("option_name") Is Nothing Then POStblOption.Columns.Add(option_name)
        If POStblOption.Columns("option_price") Is Nothing Then POStblOption.Columns.Add(option_price)
        If POStblOption.Columns("qty") Is Nothing Then POStblOption.Columns.Add(qty)


        Dim serialuuid As New DataColumn
        serialuuid.ColumnName = ("serialuuid")
        serialuuid.Caption = ("serialuuid")
        serialuuid.DataType = GetType(String)

        Dim serial As New DataColumn
        serial.ColumnName = ("serial")
        serial.Caption = ("Serial")
        serial.DataType = GetType(String)

        Dim customeruuid As New DataColumn
        customeruuid.ColumnName = ("customeruuid")
        customeruuid.Caption = ("customeruuid")
        customeruuid.DataType = GetType(String)

        Dim status As New DataColumn
        status.ColumnName = ("status")
        status.Caption = ("Status")
        status.DataType = GetType(String)

        Dim dtluuid As New DataColumn
        dtluuid.ColumnName = ("dtluuid")
        dtluuid.Caption = ("dtluuid")
        dtluuid.DataType = GetType(String)

        Dim companyid As New DataColumn
        companyid.ColumnName = ("companyid")
        companyid.Caption = ("companyid")
        companyid.DataType = GetType(Double)


        POStblSerial.TableName = "POStblSerial"
        If POStblSerial.Columns("serialuuid") Is Nothing Then POStblSerial.Columns.Add(serialuuid)
        If POStblSerial.Columns("serial") Is Nothing Then POStblSerial.Columns.Add(serial)
        If POStblSerial.Columns("customeruuid") Is Nothing Then POStblSerial.Columns.Add(customeruuid)
        If POStblSerial.Columns("status") Is Nothing Then POStblSerial.Columns.Add(status)
        ' dtluuid is the child key that serial_relation ties to POStbl.posdetailuuid.
        If POStblSerial.Columns("dtluuid") Is Nothing Then POStblSerial.Columns.Add(dtluuid)
        If POStblSerial.Columns("companyid") Is Nothing Then POStblSerial.Columns.Add(companyid)


        ' POStblSet copies only the name, type and caption of each POStbl column, not other column
        ' settings. It runs after every POStbl column has been added, so its rows carry all POStbl
        ' fields, including parent_dtluuid. Columns added to POStbl later reach POStblSet only on
        ' the next call.
        POStblSet.TableName = "POStblSet"
        For Each col As DataColumn In POStbl.Columns
            If POStblSet.Columns(col.ColumnName) Is Nothing Then
                Dim newCol As DataColumn = POStblSet.Columns.Add(col.ColumnName, col.DataType)
                newCol.Caption = col.Caption
            End If
        Next

        ' A DataRelation can only join tables of the same DataSet, so all four tables must be in
        ' POSds before the relations below are added. Contains checks by table name.
        If Not POSds.Tables.Contains("POStbl") Then
            POSds.Tables.Add(POStbl)
        End If
        If Not POSds.Tables.Contains("POStblSet") Then
            POSds.Tables.Add(POStblSet)
        End If

        If Not POSds.Tables.Contains("POStblOption") Then
            POSds.Tables.Add(POStblOption)
        End If
        If Not POSds.Tables.Contains("POStblSerial") Then
            POSds.Tables.Add(POStblSerial)
        End If

        Dim relationStr As String = "Options"
        ' The relation object is built on every call and dropped unused when one named Options
        ' already exists. When added, it also puts a unique constraint on POStbl.posdetailuuid and
        ' a foreign key on POStblOption.docuuid. Each line then needs a distinct posdetailuuid,
        ' and option rows must match an existing line.
        Dim docDetailOption As DataRelation = New DataRelation(relationStr, POStbl.Columns("posdetailuuid"), POStblOption.Columns("docuuid"))
        If Not POSds.Relations.Contains(relationStr) Then
            POSds.Relations.Add(docDetailOption)
        End If

        relationStr = "Set_relation"
        ' Set_relation hangs POStblSet rows under a POStbl line through parent_dtluuid, with the
        ' same unique and foreign-key constraints on those columns.
        Dim posDtlSet_relation As DataRelation = New DataRelation(relationStr, POStbl.Columns("posdetailuuid"), POStblSet.Columns("parent_dtluuid"))
        If Not POSds.Relations.Contains(relationStr) Then
            POSds.Relations.Add(posDtlSet_relation)
        End If

        relationStr = "serial_relation"
        ' serial_relation links POStblSerial rows to their line through dtluuid.
        Dim posDtlSerial_relation As DataRelation = New DataRelation(relationStr, POStbl.Columns("posdetailuuid"), POStblSerial.Columns("dtluuid"))
        If Not POSds.Relations.Contains(relationStr) Then
            POSds.Relations.Add(posDtlSerial_relation)
        End If
        ' Binding the whole DataSet with DataMember POStbl makes POStbl the master level, and the
        ' three relations become its detail levels.
        gcPOS.DataSource = POSds
        gcPOS.DataMember = POStbl.TableName
        ' Each navigator button is given a fixed index into ImageCollection1, so reordering that
        ' collection changes which image every button shows.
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

        ' RowAutoHeight lets rows grow to fit the wrapped memo text of the item column.
        gvPOS.OptionsView.RowAutoHeight = True
        ' The saved layout is loaded after the default column setup, so anything it restores is
        ' applied on top of those defaults.
        Dim clsGS As New clsLayoutSetting(SettingLoc)

        clsGS.loadSetting(gvPOS, clsLayoutSetting.GridName.POSMain)


        ' The permission check runs after the layout load. When it returns True, users cannot show
        ' or hide any grid column.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) = True Then
            For Each col As GridColumn In gvPOS.Columns
                col.OptionsColumn.AllowShowHide = False

            Next
        End If
        ' The row indicator is widened to 35 pixels.
        gvPOS.IndicatorWidth = 35

        ' Users cannot sort, so rows stay in the order they appear in POStbl.
        gvPOS.OptionsCustomization.AllowSort = False


        ' pos_cls.dsTcpapi is replaced on every call, dropping whatever it held before. It
        ' receives empty copies of the POStbl, POStblOption and POStblSet schemas, with no rows,
        ' no relations and no POStblSerial table.
        pos_cls.dsTcpapi = New DataSet
        Dim dt As New DataTable
        dt.TableName = "POStbl"
        pos_cls.dsTcpapi.Tables.Add(dt)
        ' Copying happens after all POStbl columns exist, so the copy has the same names and
        ' types. In a brand-new table the guard always passes, because source column names are
        ' unique.
        For Each col As DataColumn In POStbl.Columns
            If dt.Columns(col.ColumnName) Is Nothing Then
                Dim newCol As DataColumn = dt.Columns.Add(col.ColumnName, col.DataType)
                newCol.Caption = col.Caption
            End If
        Next

        Dim dt2 As New DataTable
        dt2.TableName = "POStblOption"
        pos_cls.dsTcpapi.Tables.Add(dt2)
        ' The POStblOption schema is copied by name, type and caption, under the same table name
        ' as the source.
        For Each col As DataColumn In POStblOption.Columns
            If dt2.Columns(col.ColumnName) Is Nothing Then
                Dim newCol As DataColumn = dt2.Columns.Add(col.ColumnName, col.DataType)
                newCol.Caption = col.Caption
            End If
        Next

        Dim dt3 As New DataTable
        dt3.TableName = "POStblSet"
        pos_cls.dsTcpapi.Tables.Add(dt3)
        ' POStblSet already mirrors POStbl at this point, so this third copy has the same columns
        ' as the first.
        For Each col As DataColumn In POStblSet.Columns
            If dt3.Columns(col.ColumnName) Is Nothing Then
                Dim newCol As DataColumn = dt3.Columns.Add(col.ColumnName, col.DataType)
                newCol.Caption = col.Caption
            End If
        Next

    End Sub
End Class
