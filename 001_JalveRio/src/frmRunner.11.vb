' Builds the in-memory table layout for POS order lines and registers a column-only copy of it on
' pos_cls.dsTcpapi, alongside a task frequency enum and a task structure declared for the form.
' layoutPOS defines a line-item table, copies its schema into a set table, and defines option and
' serial tables. It places all four in a local DataSet and links them by relations keyed on the
' line's posdetailuuid. It then replaces pos_cls.dsTcpapi with a new DataSet whose three tables
' (POStbl, POStblOption, POStblSet) repeat those columns, captions and order, but carry no
' relations or constraints. Within the method, tables must exist and be filled with columns before
' the relations that join them are built.
Imports ixlavel.POS

Partial Public Class frmRunner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Members have no explicit values, so they number from zero in declaration order: annually is
    ''' 0, monthly is 2 and daily is 5. Any code that stores or compares these as integers depends
    ''' on this order, and inserting a member in the middle shifts every value after it.
    ''' </summary>
    Public Enum task_frequency
        annually
        quarterly
        monthly          '1 month
        weekly_sunday
        weekly_monday
        daily            'daily
    End Enum
    ''' <summary>
    ''' Holds a single Boolean field, so a runner_task declared without assignment has dislay_alert
    ''' set to False.
    ''' </summary>
    Public Structure runner_task
        Public dislay_alert As Boolean
    End Structure
#Region "FOR POS ORDER INFO"
    ''' <summary>
    ''' Each call builds every table from scratch and does not read existing form state, so repeated
    ''' calls give the same layout. The last step assigns a new DataSet to pos_cls.dsTcpapi, so
    ''' whatever that reference held before is replaced. The local DataSet ds and its relations are
    ''' not assigned anywhere outside this method. The order of steps matters: POStbl must be
    ''' complete before POStblSet copies it, and all tables must sit in ds before any relation is
    ''' added.
    ''' </summary>
    Public Sub layoutPOS()

        ' Unlike the three tables below, POStbl is declared without New, so the Nothing check
        ' further down always finds it empty and creates a fresh table on every call.
        Dim POStbl As DataTable
        Dim POStblOptions As New DataTable
        Dim POStblSets As New DataTable
        Dim POStblSerials As New DataTable
        ' Relations can only join columns whose tables belong to the same DataSet, which is why
        ' all four tables are added to ds before the three relations are built.
        Dim ds As New DataSet

        'POS TABLE
        Dim POStblimg As DataColumn
        ' Each DataColumn variable below builds exactly one POStbl column, in the order the
        ' columns end up in the table. Variable names do not always match column names:
        ' POStblparentdtluuid builds "parent_itemuuid", POStblunit builds "unituuid" and
        ' POStblunitname builds "unit". Code that looks columns up by name must use the ColumnName
        ' strings.
        Dim POStblitem As DataColumn
        Dim POStblnickname As DataColumn
        Dim POStblitemDesc As DataColumn
        Dim POStblprice As DataColumn
        Dim POStblqty As DataColumn
        Dim POStblitemuuid As DataColumn
        Dim POStbldisc As DataColumn
        Dim POStblpercentage As DataColumn
        Dim POStblamount As DataColumn
        Dim POStblparentdtluuid As DataColumn
        Dim POStblunit As DataColumn
        Dim POStblremark As DataColumn
        Dim POStbloption As DataColumn
        Dim POStbloptionuuid As DataColumn
        Dim POStblserial As DataColumn
        Dim POStblserialuuid As DataColumn
        Dim POStblGoodsExchange As DataColumn
        Dim POStblGoodsExchangeuuid As DataColumn
        Dim POStbltax As DataColumn
        Dim POStblchk As DataColumn
        Dim POStblserv As DataColumn
        Dim POStblservByid As DataColumn
        Dim POStblsetid As DataColumn
        Dim POStblpriceuuid As DataColumn
        Dim POStbllocuuid As DataColumn
        Dim POStblunitname As DataColumn
        Dim POStbldateCreation As DataColumn
        Dim POStblcost As DataColumn
        Dim POStbltax_type As DataColumn
        Dim POStbltax_enabled As DataColumn
        Dim POStblcategoryuuid As DataColumn
        Dim POStblposdetailuuid As DataColumn
        Dim POStbltax_code As DataColumn
        Dim POStbltaxcodeuuid As DataColumn
        Dim POStblcomplete_date As DataColumn
        Dim POStblitem_tag As DataColumn
        Dim POStblhide_from_receipt As DataColumn
        Dim POStblDiscOriValue As DataColumn
        Dim POStblDiscOriPercent As DataColumn
        Dim POStblPriceOriValue As DataColumn
        Dim POStblhide As DataColumn
        Dim POStblLoadedRow As DataColumn
        Dim POStblparent_dtluuid As DataColumn

        If POStbl Is Nothing Then
            POStbl = New DataTable
        End If
        ' The Contains checks on ds and the copy in pos_cls.dsTcpapi both refer to the table by
        ' this name.
        POStbl.TableName = "POStbl"

        POStblimg = New DataColumn
        With POStblimg
            ' ColImg holds System.Drawing.Image objects rather than a path or bytes, and as the
            ' first column added it sits at index 0.
            .DataType = GetType(System.Drawing.Image)
            .ColumnName = "ColImg"
        End With
        ' Columns(name) returns Nothing when the column is absent, and adding a second column with
        ' an existing name raises DuplicateNameException. On this fresh table every guard passes,
        ' so each column is added exactly once.
        If POStbl.Columns("ColImg") Is Nothing Then
            POStbl.Columns.Add(POStblimg)
        End If

        POStblitem = New DataColumn
        With POStblitem
            ' Type.GetType with a full core type name resolves the same type as GetType(String).
            ' No Caption is set on any POStbl column, so each caption defaults to the column name,
            ' and the copy loops carry those captions forward.
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "item"
        End With
        If POStbl.Columns("item") Is Nothing Then
            POStbl.Columns.Add(POStblitem)
        End If

        POStblnickname = New DataColumn
        With POStblnickname
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "nickname"
        End With
        If POStbl.Columns("nickname") Is Nothing Then
            POStbl.Columns.Add(POStblnickname)
        End If

        POStblitemDesc = New DataColumn
        With POStblitemDesc
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "itemDesc"
        End With
        If POStbl.Columns("itemDesc") Is Nothing Then
            POStbl.Columns.Add(POStblitemDesc)
        End If

        POStblprice = New DataColumn
        With POStblprice
            ' price, qty, disc, percentage and amount are all Double, so line arithmetic is done
            ' in floating point.
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "price"
        End With
        If POStbl.Columns("price") Is Nothing Then
            POStbl.Columns.Add(POStblprice)
        End If

        POStblqty = New DataColumn
        With POStblqty
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "qty"
        End With
        If POStbl.Columns("qty") Is Nothing Then
            POStbl.Columns.Add(POStblqty)
        End If

        POStblitemuuid = New DataColumn
        With POStblitemuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "itemuuid"
        End With
        If POStbl.Columns("itemuuid") Is Nothing Then
            POStbl.Columns.Add(POStblitemuuid)
        End If

        POStbldisc = New DataColumn
        With POStbldisc
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "disc"
        End With
        If POStbl.Columns("disc") Is Nothing Then
            POStbl.Columns.Add(POStbldisc)
        End If

        POStblpercentage = New DataColumn
        With POStblpercentage
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "percentage"
        End With
        If POStbl.Columns("percentage") Is Nothing Then
            POStbl.Columns.Add(POStblpercentage)
        End If

        POStblamount = New DataColumn
        With POStblamount
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "amount"
        End With
        If POStbl.Columns("amount") Is Nothing Then
            POStbl.Columns.Add(POStblamount)
        End If

        POStblparentdtluuid = New DataColumn
        With POStblparentdtluuid
            .DataType = System.Type.GetType("System.String")
            ' This column is "parent_itemuuid". It is separate from "parent_dtluuid" added at the
            ' end of the table, and only the latter takes part in a relation.
            .ColumnName = "parent_itemuuid"
        End With
        If POStbl.Columns("parent_itemuuid") Is Nothing Then
            POStbl.Columns.Add(POStblparentdtluuid)
        End If

        POStblunit = New DataColumn
        With POStblunit
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "unituuid"
        End With
        If POStbl.Columns("unituuid") Is Nothing Then
            POStbl.Columns.Add(POStblunit)
        End If

        POStblremark = New DataColumn
        With POStblremark
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "remark"
        End With
        If POStbl.Columns("remark") Is Nothing Then
            POStbl.Columns.Add(POStblremark)
        End If

        POStbloption = New DataColumn
        With POStbloption
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "option"
        End With
        If POStbl.Columns("option") Is Nothing Then
            POStbl.Columns.Add(POStbloption)
        End If

        POStbloptionuuid = New DataColumn
        With POStbloptionuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "optionuuid"
        End With
        If POStbl.Columns("optionuuid") Is Nothing Then
            POStbl.Columns.Add(POStbloptionuuid)
        End If

        POStblserial = New DataColumn
        With POStblserial
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "serial"
        End With
        If POStbl.Columns("serial") Is Nothing Then
            POStbl.Columns.Add(POStblserial)
        End If

        POStblserialuuid = New DataColumn
        With POStblserialuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "serialuuid"
        End With
        If POStbl.Columns("serialuuid") Is Nothing Then
            POStbl.Columns.Add(POStblserialuuid)
        End If

        POStblGoodsExchange = New DataColumn
        With POStblGoodsExchange
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "goodsexchange"
        End With
        If POStbl.Columns("goodsexchange") Is Nothing Then
            POStbl.Columns.Add(POStblGoodsExchange)
        End If

        POStblGoodsExchangeuuid = New DataColumn
        With POStblGoodsExchangeuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "goodsexchangeuuid"
        End With
        If POStbl.Columns("goodsexchangeuuid") Is Nothing Then
            POStbl.Columns.Add(POStblGoodsExchangeuuid)
        End If
        POStbltax = New DataColumn
        With POStbltax
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "tax"
        End With
        If POStbl.Columns("tax") Is Nothing Then
            POStbl.Columns.Add(POStbltax)
        End If

        POStblchk = New DataColumn
        With POStblchk
            ' As with every column here, no DefaultValue is set, so a new row leaves chk as DBNull
            ' until it is assigned, not False.
            .DataType = System.Type.GetType("System.Boolean")
            .ColumnName = "chk"
        End With
        If POStbl.Columns("chk") Is Nothing Then
            POStbl.Columns.Add(POStblchk)
        End If

        POStblserv = New DataColumn
        With POStblserv
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "serv"
        End With
        If POStbl.Columns("serv") Is Nothing Then
            POStbl.Columns.Add(POStblserv)
        End If

        POStblservByid = New DataColumn
        With POStblservByid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "servByid"
        End With
        If POStbl.Columns("servByid") Is Nothing Then
            POStbl.Columns.Add(POStblservByid)
        End If

        POStblsetid = New DataColumn
        With POStblsetid
            ' setid is the only Int32 column in POStbl. Assigning a value that does not convert to
            ' an integer fails when the row field is set.
            .DataType = System.Type.GetType("System.Int32")
            .ColumnName = "setid"
        End With
        If POStbl.Columns("setid") Is Nothing Then
            POStbl.Columns.Add(POStblsetid)
        End If

        POStblpriceuuid = New DataColumn
        With POStblpriceuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "priceuuid"
        End With
        If POStbl.Columns("priceuuid") Is Nothing Then
            POStbl.Columns.Add(POStblpriceuuid)
        End If
        POStbllocuuid = New DataColumn
        With POStbllocuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "locuuid"
        End With
        If POStbl.Columns("locuuid") Is Nothing Then
            POStbl.Columns.Add(POStbllocuuid)
        End If

        POStblunitname = New DataColumn
        With POStblunitname
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "unit"
        End With
        If POStbl.Columns("unit") Is Nothing Then
            POStbl.Columns.Add(POStblunitname)
        End If

        POStbldateCreation = New DataColumn
        With POStbldateCreation
            ' dateCreation and complete_date are the two DateTime columns, and both stay DBNull in
            ' a new row until set.
            .DataType = System.Type.GetType("System.DateTime")
            .ColumnName = "dateCreation"
        End With
        If POStbl.Columns("dateCreation") Is Nothing Then
            POStbl.Columns.Add(POStbldateCreation)
        End If

        POStblcost = New DataColumn
        With POStblcost
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "cost"
        End With
        If POStbl.Columns("cost") Is Nothing Then
            POStbl.Columns.Add(POStblcost)
        End If

        POStbltax_type = New DataColumn
        With POStbltax_type
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "tax_type"
        End With
        If POStbl.Columns("tax_type") Is Nothing Then
            POStbl.Columns.Add(POStbltax_type)
        End If

        POStbltax_enabled = New DataColumn
        With POStbltax_enabled
            .DataType = System.Type.GetType("System.Boolean")
            .ColumnName = "tax_enabled"
        End With
        If POStbl.Columns("tax_enabled") Is Nothing Then
            POStbl.Columns.Add(POStbltax_enabled)
        End If

        POStblcategoryuuid = New DataColumn
        With POStblcategoryuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "categoryuuid"
        End With
        If POStbl.Columns("categoryuuid") Is Nothing Then
            POStbl.Columns.Add(POStblcategoryuuid)
        End If

        POStblposdetailuuid = New DataColumn
        With POStblposdetailuuid
            .DataType = System.Type.GetType("System.String")
            ' posdetailuuid is the parent key of all three relations in ds. Adding those relations
            ' puts a unique constraint on it, so two POStbl rows in ds cannot share a value; the
            ' second row raises a ConstraintException.
            .ColumnName = "posdetailuuid"
        End With
        If POStbl.Columns("posdetailuuid") Is Nothing Then
            POStbl.Columns.Add(POStblposdetailuuid)
        End If

        POStbltax_code = New DataColumn
        With POStbltax_code
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "tax_code"
        End With
        If POStbl.Columns("tax_code") Is Nothing Then
            POStbl.Columns.Add(POStbltax_code)
        End If

        POStbltaxcodeuuid = New DataColumn
        With POStbltaxcodeuuid
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "taxcodeuuid"
        End With
        If POStbl.Columns("taxcodeuuid") Is Nothing Then
            POStbl.Columns.Add(POStbltaxcodeuuid)
        End If

        POStblcomplete_date = New DataColumn
        With POStblcomplete_date
            .DataType = System.Type.GetType("System.DateTime")
            .ColumnName = "complete_date"
        End With
        If POStbl.Columns("complete_date") Is Nothing Then
            POStbl.Columns.Add(POStblcomplete_date)
        End If

        POStblitem_tag = New DataColumn
        With POStblitem_tag
            ' Typed as Object, item_tag accepts a value of any type with no conversion.
            .DataType = System.Type.GetType("System.Object")
            .ColumnName = "item_tag"
        End With
        If POStbl.Columns("item_tag") Is Nothing Then
            POStbl.Columns.Add(POStblitem_tag)
        End If

        POStblhide_from_receipt = New DataColumn
        With POStblhide_from_receipt
            .DataType = System.Type.GetType("System.Boolean")
            .ColumnName = "hide_from_receipt"
        End With
        If POStbl.Columns("hide_from_receipt") Is Nothing Then
            POStbl.Columns.Add(POStblhide_from_receipt)
        End If

        POStblDiscOriValue = New DataColumn
        With POStblDiscOriValue
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "disc_ori_value"
        End With
        If POStbl.Columns("disc_ori_value") Is Nothing Then
            POStbl.Columns.Add(POStblDiscOriValue)
        End If

        POStblDiscOriPercent = New DataColumn
        With POStblDiscOriPercent
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "disc_ori_percent"
        End With
        If POStbl.Columns("disc_ori_percent") Is Nothing Then
            POStbl.Columns.Add(POStblDiscOriPercent)
        End If

        POStblPriceOriValue = New DataColumn
        With POStblPriceOriValue
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "price_ori_value"
        End With
        If POStbl.Columns("price_ori_value") Is Nothing Then
            POStbl.Columns.Add(POStblPriceOriValue)
        End If

        POStblhide = New DataColumn
        With POStblhide
            ' hide and loadedrow are String columns, not Boolean, so any flag stored in them is
            ' read and compared as text.
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "hide"
        End With
        If POStbl.Columns("hide") Is Nothing Then
            POStbl.Columns.Add(POStblhide)
        End If

        POStblLoadedRow = New DataColumn
        With POStblLoadedRow
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "loadedrow"
        End With
        If POStbl.Columns("loadedrow") Is Nothing Then
            POStbl.Columns.Add(POStblLoadedRow)
        End If

        POStblparent_dtluuid = New DataColumn
        With POStblparent_dtluuid
            .DataType = System.Type.GetType("System.String")
            ' parent_dtluuid is the last of the 44 POStbl columns. It is copied into POStblSet,
            ' where it becomes the child key of Set_relation.
            .ColumnName = "parent_dtluuid"
        End With
        If POStbl.Columns("parent_dtluuid") Is Nothing Then
            POStbl.Columns.Add(POStblparent_dtluuid)
        End If

        'POS OPTION
        Dim POSOptiondoc_op_uuid As New DataColumn
        ' Option columns get explicit captions. Most match their names, but qty is captioned
        ' "Qty", and that caption is copied into pos_cls.dsTcpapi.
        With POSOptiondoc_op_uuid
            .ColumnName = "doc_op_uuid"
            .Caption = "doc_op_uuid"
            .DataType = GetType(String)
        End With

        Dim POSOptiondocuuid As New DataColumn
        With POSOptiondocuuid
            .ColumnName = "docuuid"
            .Caption = "docuuid"
            .DataType = GetType(String)
        End With

        Dim POSOptionitemgroupuuid As New DataColumn
        With POSOptionitemgroupuuid
            .ColumnName = "itemgroupuuid"
            .Caption = "itemgroupuuid"
            .DataType = GetType(String)
        End With

        Dim POSOptionoption_name As New DataColumn
        With POSOptionoption_name
            .ColumnName = "option_name"
            .Caption = "option_name"
            .DataType = GetType(String)
        End With

        Dim POSOptionqty As New DataColumn
        With POSOptionqty
            .ColumnName = "qty"
            .Caption = "Qty"
            .DataType = GetType(Double)
        End With

        Dim POSOptionoption_price As New DataColumn
        With POSOptionoption_price
            .ColumnName = "option_price"
            .Caption = "option_price"
            .DataType = GetType(Double)
        End With

        ' The Contains check before ds.Tables.Add and the copied table in pos_cls.dsTcpapi both
        ' use this name.
        POStblOptions.TableName = "POStblOption"

        If POStblOptions.Columns("doc_op_uuid") Is Nothing Then
            POStblOptions.Columns.Add(POSOptiondoc_op_uuid)
        End If
        If POStblOptions.Columns("docuuid") Is Nothing Then
            POStblOptions.Columns.Add(POSOptiondocuuid)
        End If
        If POStblOptions.Columns("itemgroupuuid") Is Nothing Then
            POStblOptions.Columns.Add(POSOptionitemgroupuuid)
        End If
        If POStblOptions.Columns("option_name") Is Nothing Then
            POStblOptions.Columns.Add(POSOptionoption_name)
        End If
        ' option_price is added before qty, even though qty is built first. The final order is
        ' doc_op_uuid, docuuid, itemgroupuuid, option_name, option_price, qty, so index 4 is
        ' option_price and index 5 is qty.
        If POStblOptions.Columns("option_price") Is Nothing Then
            POStblOptions.Columns.Add(POSOptionoption_price)
        End If
        If POStblOptions.Columns("qty") Is Nothing Then
            POStblOptions.Columns.Add(POSOptionqty)
        End If

        'POS SERIAL
        Dim POStblserialuuidaa As New DataColumn
        ' The serial table repeats the names serialuuid and serial from POStbl, but its columns
        ' are separate objects in a separate table. companyid is typed Double.
        With POStblserialuuidaa
            .ColumnName = "serialuuid"
            .Caption = "serialuuid"
            .DataType = GetType(String)
        End With
        Dim POStblserialname As New DataColumn
        With POStblserialname
            .ColumnName = "serial"
            .Caption = "Serial"
            .DataType = GetType(String)
        End With
        Dim POStblcustomeruuid As New DataColumn
        With POStblcustomeruuid
            .ColumnName = "customeruuid"
            .Caption = "customeruuid"
            .DataType = GetType(String)
        End With
        Dim POStblstatus As New DataColumn
        With POStblstatus
            .ColumnName = "status"
            .Caption = "Status"
            .DataType = GetType(String)
        End With
        Dim POStbldtluuidserial As New DataColumn
        With POStbldtluuidserial
            .ColumnName = "dtluuid"
            .Caption = "dtluuid"
            .DataType = GetType(String)
        End With
        Dim POStblcompanyid As New DataColumn
        With POStblcompanyid
            .ColumnName = "companyid"
            .Caption = "companyid"
            .DataType = GetType(Double)
        End With


        ' The Contains check before adding to ds uses this name. This table is not copied into
        ' pos_cls.dsTcpapi.
        POStblSerials.TableName = "POStblSerial"

        If POStblSerials.Columns("serialuuid") Is Nothing Then
            POStblSerials.Columns.Add(POStblserialuuidaa)
        End If
        If POStblSerials.Columns("serial") Is Nothing Then
            POStblSerials.Columns.Add(POStblserialname)
        End If
        If POStblSerials.Columns("customeruuid") Is Nothing Then
            POStblSerials.Columns.Add(POStblcustomeruuid)
        End If
        If POStblSerials.Columns("status") Is Nothing Then
            POStblSerials.Columns.Add(POStblstatus)
        End If
        If POStblSerials.Columns("dtluuid") Is Nothing Then
            POStblSerials.Columns.Add(POStbldtluuidserial)
        End If
        If POStblSerials.Columns("companyid") Is Nothing Then
            POStblSerials.Columns.Add(POStblcompanyid)
        End If

        'POS SET
        POStblSets.TableName = "POStblSet"
        ' POStblSet takes its schema from POStbl by creating new columns with the same name, type
        ' and caption, because a DataColumn object can belong to only one table. The result is the
        ' same 44 columns in the same order. This must run before Set_relation is built, because
        ' that relation needs the copied parent_dtluuid column.
        Dim setcols As System.Data.DataColumn
        For Each setcols In POStbl.Columns
            If POStblSets.Columns(setcols.ColumnName) Is Nothing Then
                Dim oCol As System.Data.DataColumn = POStblSets.Columns.Add(setcols.ColumnName, setcols.DataType)
                oCol.Caption = setcols.Caption
            End If
        Next setcols

        'ADD TABLE INTO DATASET
        If ds.Tables.Contains("POStbl") = False Then : ds.Tables.Add(POStbl) : End If
        ' Tables are added by name only when absent, since adding a second table with the same
        ' name to a DataSet raises an exception. All four must be in ds before the relations
        ' below.
        If ds.Tables.Contains("POStblSet") = False Then : ds.Tables.Add(POStblSets) : End If
        If ds.Tables.Contains("POStblOption") = False Then : ds.Tables.Add(POStblOptions) : End If
        If ds.Tables.Contains("POStblSerial") = False Then : ds.Tables.Add(POStblSerials) : End If

        ' Adding this relation to ds creates a unique constraint on POStbl.posdetailuuid and a
        ' foreign key on POStblOption.docuuid. An option row whose non-null docuuid matches no
        ' POStbl row is rejected. With the default cascade delete rule, deleting a parent row also
        ' deletes its children. Example: a line with posdetailuuid "A" and two option rows with
        ' docuuid "A" returns both from GetChildRows("Options"), and deleting the line removes
        ' both.
        Dim POStblRalationship As New System.Data.DataRelation("Options", POStbl.Columns("posdetailuuid"), POStblOptions.Columns("docuuid"))
        If ds.Relations.Contains("Options") = False Then : ds.Relations.Add(POStblRalationship) : End If

        ' Set rows link to their parent line through their own parent_dtluuid matching the
        ' parent's posdetailuuid. A set row's own posdetailuuid column takes no part in this
        ' relation.
        Dim setPOStblRalationship As New System.Data.DataRelation("Set_relation", POStbl.Columns("posdetailuuid"), POStblSets.Columns("parent_dtluuid"))
        If ds.Relations.Contains("Set_relation") = False Then : ds.Relations.Add(setPOStblRalationship) : End If

        ' Serial rows attach to a line through dtluuid. Both columns are String, which a relation
        ' requires, since parent and child key columns must share a data type.
        Dim setPOStblserial As New System.Data.DataRelation("serial_relation", POStbl.Columns("posdetailuuid"), POStblSerials.Columns("dtluuid"))
        If ds.Relations.Contains("serial_relation") = False Then : ds.Relations.Add(setPOStblserial) : End If

        '------------------------------------------------------------------------------------------------------------------------------------
        pos_cls.dsTcpapi = New DataSet
        ' pos_cls.dsTcpapi was given a new, empty DataSet just above, so each call drops the
        ' previous tables and rows from that reference. The tables built here receive only
        ' columns.
        Dim dst_POStbl As New DataTable
        dst_POStbl.TableName = "POStbl"
        pos_cls.dsTcpapi.Tables.Add(dst_POStbl)

        Dim cols As System.Data.DataColumn

        ' This copies column names, types and captions, not rows. No relations or constraints are
        ' added to pos_cls.dsTcpapi, so posdetailuuid is not required to be unique there and child
        ' rows are not checked against parents.
        For Each cols In POStbl.Columns
            If dst_POStbl.Columns(cols.ColumnName) Is Nothing Then
                Dim oCol As System.Data.DataColumn = dst_POStbl.Columns.Add(cols.ColumnName, cols.DataType)
                oCol.Caption = cols.Caption
            End If
        Next cols
        ' The copy follows POStblOptions' column order, so option_price also comes before qty
        ' here.
        Dim dst_POStblOption As New DataTable
        dst_POStblOption.TableName = "POStblOption"
        pos_cls.dsTcpapi.Tables.Add(dst_POStblOption)

        Dim colOptionCollums As System.Data.DataColumn

        For Each colOptionCollums In POStblOptions.Columns
            If dst_POStblOption.Columns(colOptionCollums.ColumnName) Is Nothing Then
                Dim oCol As System.Data.DataColumn = dst_POStblOption.Columns.Add(colOptionCollums.ColumnName, colOptionCollums.DataType)
                oCol.Caption = colOptionCollums.Caption
            End If
        Next colOptionCollums

        ' This is copied from POStblSets, which was itself copied from POStbl, so this table also
        ' holds the 44 POStbl columns in the same order.
        Dim dst_POStblSet As New DataTable
        dst_POStblSet.TableName = "POStblSet"
        pos_cls.dsTcpapi.Tables.Add(dst_POStblSet)
        Dim colSetCollums As System.Data.DataColumn

        For Each colSetCollums In POStblSets.Columns
            If dst_POStblSet.Columns(colSetCollums.ColumnName) Is Nothing Then
                Dim oCol As System.Data.DataColumn = dst_POStblSet.Columns.Add(colSetCollums.ColumnName, colSetCollums.DataType)
                oCol.Caption = colSetCollums.Caption
            End If
        Next colSetCollums

    End Sub
#End Region
End Class
