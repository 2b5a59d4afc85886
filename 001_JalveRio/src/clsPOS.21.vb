' Sends a sale's items to the kitchen or item printers. It prints either one ticket for the whole
' sale or separate tickets per category group, then clears pending cancellation notices for that
' sale. printItem first checks the layout and printer settings, and with split pay it narrows the
' print to items checked in frmPOS25x.gcPOS. With category cutting on, it reads the sale's
' categories from the database, pairs each with its configured printers, and sorts by printer
' name; unless merging is switched off, it joins neighbouring categories that share a printer into
' one ticket. Each ticket's text or datasets come from prepareKitchenItemStringKitchenLayout on a
' clsReportPrinter3x and are printed through a DevExpress layout file or the printer object's
' print method, repeated by a copy count read from modGlobals.WELSALIXAdmin3x. The closing update
' sets cancelnotice to '0', so the category query does not select those cancellation rows again
' unless their flag is set back to '1'.
Imports System.IO
Imports MJCommon
Imports ixlavel
Imports System.Data.SqlClient
Imports System.Math
Imports DPFP
Imports xwKeyBoard
Imports ReportingCloud.Engine
Imports ReportingCloud.Cloud.Sdk.Parameters
Imports ReportingCloud.Cloud.Sdk
Imports ReportingCloud.Cloud.Sdk.Interfaces
Imports ReportingCloud.Model
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports PdfSharp.Pdf
Imports PdfSharp
Imports WinSCP


Partial Public Class clsPOS

    ''' <summary>
    ''' posuuidpayreceipt is the sale id used by every query here, while txtreceiptno is read only
    ''' for the empty check. previousTable and newTable are passed unchanged to each ticket builder
    ''' and printer helper, and splitPay limits printing to the checked grid items.
    ''' </summary>
    Public Sub printItem(ByRef posuuidpayreceipt As String, ByRef txtreceiptno As TextBox, Optional ByVal previousTable As Integer = 0, Optional ByVal newTable As Integer = 0, Optional ByVal splitPay As Boolean = False)
        ' Stops only when both the receipt box and the sale id are empty; with a receipt number
        ' but an empty id, the queries below run with an empty @posuuid.
        If txtreceiptno.Text = "" And posuuidpayreceipt = "" Then
            MsgBox("Nothing to print")
            Exit Sub
        End If
        ' The custom-layout branches below load this file from disk and the default-printer ones
        ' print by varItemPrinterSetting's name, so both are checked up front; the text layout
        ' skips these checks.
        If modGlobals.WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
            If modGlobals.WELSALIXAdmin3x.varKitchenCustomLayoutKitchen = "" Then
                MsgBox("Please choose a kitchen layout")
                Exit Sub
            End If

            ' Checked here so a missing layout file stops the run before anything is printed,
            ' instead of failing partway through a set of tickets.
            If File.Exists(modGlobals.WELSALIXAdmin3x.varKitchenCustomLayoutKitchen) = False Then
                MsgBox("The kitchen layout file does not exists or has been removed")
                Exit Sub
            End If

            If modGlobals.WELSALIXAdmin3x.varItemPrinterSetting Is Nothing Then
                MsgBox("Please choose an item printer")
                Exit Sub
            End If
        End If

        Dim itemtoprint As String = "" ' we may not always print all the items; if itemtoprint is empty, print all, else print the chosen items
        ' Without split pay itemtoprint stays empty and every item on the sale is eligible. With
        ' it, the checked rows give a comma-separated list that the category query compares
        ' against posdetail.itemuuid.
        If splitPay Then
            itemtoprint = getCheckedItemForPrint(frmPOS25x.gcPOS)
        End If
        Dim cmditem As SqlCommand
        cmditem = modGlobals.getCmd()

        Dim reportprinter3x As clsReportPrinter3x
        ' Printer object for the default path only; category groups that have their own printers
        ' get a separate clsReportPrinter3x further down.
        reportprinter3x = New clsReportPrinter3x(modGlobals.WELSALIXAdmin3x.varItemPrinterSetting)
        ' Category cutting makes one ticket per category group, sent to that group's printer.
        ' Otherwise the Else branch prints the whole sale as one ticket on the default printer and
        ' then hands it to the 2nd to 6th printers.
        If modGlobals.WELSALIXAdmin3x.varCutItemCategory Then
            'pass into sql
            cmditem.Connection.Open()
            Dim part1 As String = ""

            ' Builds an OR list so that only the chosen items count; for "A,B", part1 ends as "
            ' and ( posdetail.itemuuid = @item0 or posdetail.itemuuid = @item1 ) ", with matching
            ' parameters @item0 = A and @item1 = B.
            If itemtoprint <> "" Then ' itemtoprint contains a list of item with ',' separation
                Dim iteminarr() As String = Split(itemtoprint, ",")
                Dim itemindex As Integer = 0
                For Each itemsingle In iteminarr
                    If part1 = "" Then
                        part1 = " posdetail.itemuuid = @item" & itemindex & " "
                    Else
                        part1 = part1 & " or posdetail.itemuuid = @item" & itemindex & " "
                    End If
                    cmditem.Parameters.AddWithValue("@item" & itemindex, itemsingle)
                    itemindex = itemindex + 1
                Next
                If part1 <> "" Then
                    part1 = " and (" & part1 & ") "
                End If

            End If

            Dim partprintrecent As String = ""
            ' Keeps only lines whose datecreation equals the sale's updatedate in pos, or whose
            ' itemqty is above itemqty_pre, so lines already sent at their current quantity drop
            ' out.
            If modGlobals.WELSALIXAdmin3x.varPrintRecent Then
                partprintrecent = " and (posdetail.datecreation in (select updatedate from pos where posuuid = @posuuid) or posdetail.itemqty > posdetail.itemqty_pre) "
            End If

            Dim part3 As String = ""

            Dim prepaid_item As String = dic_prepaid_item

            Dim redemption_item As String = dic_redemption_item

            ' The items in dic_prepaid_item and dic_redemption_item are excluded from the category
            ' list when set; an empty value adds no filter and no parameter.
            If prepaid_item <> "" Then
                part3 = part3 & " and posdetail.itemuuid <> @prepaiditem "
                cmditem.Parameters.AddWithValue("@prepaiditem", prepaid_item)
            End If

            If redemption_item <> "" Then
                part3 = part3 & " and posdetail.itemuuid <> @redemptionitem "
                cmditem.Parameters.AddWithValue("@redemptionitem", redemption_item)
            End If

            ' A Nothing sale id becomes an empty string so the parameter always has a value; the
            ' same @posuuid serves both halves of the union.
            cmditem.Parameters.AddWithValue("@posuuid", If(posuuidpayreceipt, ""))
            ' The first half lists the categories of the filtered sale lines. The union adds
            ' categories of items in pos_progress_status whose cancelnotice is '1', so a category
            ' still gets a ticket when its only news is a cancellation. The left joins let lines
            ' without an inventory item or category through with a null categoryuuid, and the
            ' outer group by returns one row per categoryuuid.
            cmditem.CommandText = "select max(category) as category, categoryuuid from (" &
                                    "Select max(c.category) as category, c.categoryuuid From posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid = @posuuid " & part3 & " " & part1 & " " & partprintrecent & " group by c.categoryuuid " &
                                    "union " &
                                    "select max(c.category) as category, c.categoryuuid from pos_progress_status pps left join inventoryitem i on i.itemuuid = pps.itemuuid left join itemcategory c on c.categoryuuid = i.categoryuuid where pps.posuuid = @posuuid and cancelnotice = '1' group by c.categoryuuid" &
                                    ") a group by categoryuuid"
            Dim readeritem As Object = cmditem.ExecuteReader

            ' One row per category and printer pair. The id column points back into arr_ps,
            ' because the sort below reorders the table rows but not the array.
            Dim dtcategory As New DataTable
            dtcategory.Columns.Add("id")
            dtcategory.Columns.Add("category")
            dtcategory.Columns.Add("categoryuuid")
            dtcategory.Columns.Add("printername")
            ' Declared with upper bound 100, so it holds ids 0 to 100; a row's id is its index
            ' here.
            Dim arr_ps(100) As PrinterSettings
            Dim id As Integer = 0
            Do While readeritem.Read
                Dim categoryuuid As String = readeritem.Item("categoryuuid").ToString
                ' A category with several printer settings yields one row per setting, so its
                ' items can go to more than one printer.
                Dim iraCategoryPrinterSetting As PrinterSettings() = modGlobals.runningReceipt3x.getCategoryItemPrintSetting_arr(categoryuuid)
                Dim printersetting As PrinterSettings = Nothing
                ' When the lookup returns Nothing, the category still gets a single row labelled
                ' "No Printer Set" with a Nothing setting, and the later lookup sends it down the
                ' default printer path.
                If iraCategoryPrinterSetting Is Nothing Then
                    dtcategory.Rows.Add(New Object() {id, readeritem.Item("category").ToString, categoryuuid, "No Printer Set"})
                    arr_ps(id) = printersetting
                    id = id + 1
                Else
                    For Each pss As PrinterSettings In iraCategoryPrinterSetting
                        If pss Is Nothing Then
                            printersetting = Nothing

                        Else
                            printersetting = pss
                        End If

                        dtcategory.Rows.Add(New Object() {id, readeritem.Item("category").ToString, categoryuuid, printersetting.PrinterName})
                        arr_ps(id) = printersetting
                        id = id + 1
                    Next

                    'put them all to dt with id
                End If
            Loop
            readeritem.Close()
            cmditem.Connection.Close()

            ' Sorting by printer name puts all categories for one printer next to each other,
            ' which the merge loop depends on. The columns are strings, so "No Printer Set" sorts
            ' as an ordinary name among the real ones.
            dtcategory.DefaultView.Sort = "printername asc"
            dtcategory = dtcategory.DefaultView.ToTable

            ' cat_dt_array and cat_ps_array run in parallel: row i of the table is printed with
            ' cat_ps_array(i).
            Dim cat_dt_array As New DataTable
            cat_dt_array.Columns.Add("category")
            cat_dt_array.Columns.Add("categoryuuid")
            Dim cat_ps_array(100) As PrinterSettings
            Dim categories As String = ""
            Dim categoryuuids As String = ""
            Dim cat_ps As PrinterSettings = Nothing
            Dim prev_printer As String = ""
            Dim id_array_count As Integer = 0


            ' Merge example: sorted rows (Bar, Drinks), (Bar, Desserts), (Kitchen, Mains) give a
            ' "Drinks,Desserts" row for Bar, stored when the Kitchen row arrives. The "Mains" row
            ' for Kitchen is stored after the loop.
            For Each rowid As DataRow In dtcategory.Rows
                ' With no-merge, each category and printer pair becomes its own ticket in sorted
                ' order, and the grouping variables below stay empty.
                If modGlobals.WELSALIXAdmin3x.varCutItemCategoryNoMerge Then
                    cat_dt_array.Rows.Add(New String() {rowid.Item("category"), rowid.Item("categoryuuid")})
                    cat_ps_array(id_array_count) = arr_ps(rowid.Item("id"))
                    id_array_count = id_array_count + 1
                Else
                    ' A Nothing setting is grouped under the same "No Printer Set" label used in
                    ' dtcategory, so all categories without a printer merge together.
                    Dim rowps As PrinterSettings = arr_ps(rowid.Item("id"))
                    Dim printername As String = ""
                    If rowps Is Nothing Then
                        printername = "No Printer Set"
                    Else
                        printername = rowps.PrinterName
                    End If

                    ' prev_printer is empty only before the first row, so that row always starts a
                    ' group; later rows join it while the printer name matches.
                    If prev_printer = "" Or prev_printer = printername Then
                        If categories = "" Then
                            categories = rowid.Item("category")
                            categoryuuids = rowid.Item("categoryuuid")
                            cat_ps = arr_ps(rowid.Item("id"))

                        Else
                            categories = categories & "," & rowid.Item("category")
                            categoryuuids = categoryuuids & "," & rowid.Item("categoryuuid")
                            cat_ps = arr_ps(rowid.Item("id"))
                        End If

                    Else
                        ' The printer changed, so the finished group is stored with its setting
                        ' and a new group starts from this row.
                        cat_dt_array.Rows.Add({categories, categoryuuids})
                        cat_ps_array(id_array_count) = cat_ps
                        id_array_count = id_array_count + 1

                        categories = rowid.Item("category")
                        categoryuuids = rowid.Item("categoryuuid")
                        cat_ps = arr_ps(rowid.Item("id"))

                    End If
                    prev_printer = printername
                End If

            Next
            ' The last group has no following row to trigger its flush, so it is stored here.
            ' categories stays empty with no-merge on or when the query returned nothing.
            If categories <> "" Then
                cat_dt_array.Rows.Add({categories, categoryuuids})
                cat_ps_array(id_array_count) = cat_ps
            End If

            ' Each row is one ticket, with category names in column 0 and uuids in column 1,
            ' comma-joined when merged.
            For i As Integer = 0 To cat_dt_array.Rows.Count - 1
                Dim itemdataset As Object

                ' The printer lookup is repeated with the row's uuid text, which after merging may
                ' hold several uuids joined by commas. Nothing selects the default printer path;
                ' anything else selects cat_ps_array(i).
                Dim iraCategoryPrinterSetting As PrinterSettings() = modGlobals.runningReceipt3x.getCategoryItemPrintSetting_arr(cat_dt_array.Rows(i).Item(1).ToString)
                If iraCategoryPrinterSetting Is Nothing Then
                    reportprinter3x.fontsize = modGlobals.WELSALIXAdmin3x.varItemFontSize
                    ' itemdataset starts as Nothing and is read after this call by the
                    ' custom-layout branches, so the call supplies it. An empty result means
                    ' nothing to print for this group and skips every printer, including the 2nd
                    ' to 6th.
                    Dim dataToPrint = reportprinter3x.prepareKitchenItemStringKitchenLayout(posuuidpayreceipt, cat_dt_array.Rows(i).Item(0).ToString, cat_dt_array.Rows(i).Item(1).ToString, itemtoprint, True, itemdataset, previousTable, newTable)                 'there is no printer setting, use default welsalix server printer

                    If dataToPrint <> "" Then

                        ' Separate-each-item gives one ticket per item: one per dataset with the
                        ' custom layout, one per "(^-^)" piece with the text layout.
                        If modGlobals.WELSALIXAdmin3x.varSeparateEachItem Then
                            If modGlobals.WELSALIXAdmin3x.varItemCopy > 0 Then

                                If modGlobals.WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                    'dataset is a dictionary containing "itemuuid-service level-modname-modifier" as key and dataset for each unit of the item
                                    '                               or containing dataset of items that printed twice (2 itemuuid that have same successor)
                                    '                               or dataset of items has printonce equal to 1 "posuuid-no-sucessor"
                                    Dim clstr As New clsReportDB
                                    ' Each dataset is bound to a report freshly loaded from the
                                    ' layout file, so one item's data never shares a report with
                                    ' another's; each report prints varItemCopy times.
                                    For Each ds As DataSet In itemdataset.Values
                                        Dim kitchenreport = DevExpress.XtraReports.UI.XtraReport.FromFile(modGlobals.WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                        kitchenreport.DataSource = ds
                                        Dim printTool1 = New ReportPrintTool(kitchenreport)

                                        For j As Integer = 1 To modGlobals.WELSALIXAdmin3x.varItemCopy
                                            printTool1.Print(modGlobals.WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                        Next
                                    Next
                                Else
                                    ' The text ticket holds one item per piece, separated by
                                    ' "(^-^)"; two items at two copies give four prints.
                                    Dim arrstring() As String = Split(dataToPrint, "(^-^)")
                                    For Each asingleitemstring In arrstring

                                        reportprinter3x.g_dataToPrint = asingleitemstring
                                        For j As Integer = 1 To modGlobals.WELSALIXAdmin3x.varItemCopy
                                            reportprinter3x.print()
                                        Next

                                    Next
                                End If


                            End If
                        Else

                            ' One ticket for the whole group; print() sends whatever g_dataToPrint
                            ' holds at that moment.
                            reportprinter3x.g_dataToPrint = dataToPrint
                            If modGlobals.WELSALIXAdmin3x.varItemCopy > 0 Then
                                If modGlobals.WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                    Dim clstr As New clsReportDB
                                    Dim kitchenreport = DevExpress.XtraReports.UI.XtraReport.FromFile(modGlobals.WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                    ' Here the whole itemdataset object is the report's data
                                    ' source, rather than one dataset per item.
                                    kitchenreport.DataSource = itemdataset
                                    Dim printTool1 = New ReportPrintTool(kitchenreport)

                                    For j As Integer = 1 To modGlobals.WELSALIXAdmin3x.varItemCopy
                                        printTool1.Print(modGlobals.WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                    Next
                                Else
                                    For j As Integer = 1 To modGlobals.WELSALIXAdmin3x.varItemCopy
                                        reportprinter3x.print()
                                    Next
                                End If
                            End If

                        End If

                        ' Errors from the second printer are shown and swallowed, so the 3rd to
                        ' 6th printers and the cancelnotice reset still run.
                        Try
                            If modGlobals.WELSALIXAdmin3x.var2ndItemPrinterSetting IsNot Nothing Then
                                Dim reportprinter2 As New clsReportPrinter3x(modGlobals.WELSALIXAdmin3x.var2ndItemPrinterSetting)

                                reportprinter2.fontsize = modGlobals.WELSALIXAdmin3x.varItemFontSize
                                Dim itemdataset2 As Object
                                ' The second printer builds its own ticket and datasets from the
                                ' same arguments; copies come from var2ndItemCopy.
                                Dim dataToPrint2 = reportprinter2.prepareKitchenItemStringKitchenLayout(posuuidpayreceipt, cat_dt_array.Rows(i).Item(0).ToString, cat_dt_array.Rows(i).Item(1).ToString, itemtoprint, True, itemdataset2, previousTable, newTable)


                                If modGlobals.WELSALIXAdmin3x.varSeparateEachItem Then
                                    If modGlobals.WELSALIXAdmin3x.var2ndItemCopy > 0 Then
                                        If modGlobals.WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                            Dim clstr As New clsReportDB
                                            For Each ds As DataSet In itemdataset2.Values
                                                Dim kitchenreport = DevExpress.XtraReports.UI.XtraReport.FromFile(modGlobals.WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                                kitchenreport.DataSource = ds
                                                Dim printTool1 = New ReportPrintTool(kitchenreport)

                                                For j As Integer = 1 To modGlobals.WELSALIXAdmin3x.var2ndItemCopy
                                                    printTool1.Print(modGlobals.WELSALIXAdmin3x.var2ndItemPrinterSetting.PrinterName)
                                                Next
                                            Next
                                        Else
                                            Dim arrstring() As String = Split(dataToPrint, "(^-^)")
                                            For Each asingleitemstring In arrstring

                                                reportprinter2.g_dataToPrint = asingleitemstring
                                                For j As Integer = 1 To modGlobals.WELSALIXAdmin3x.var2ndItemCopy
                                                    reportprinter2.print()
                                                Next
                                            Next
                                        End If

                                    End If

                                Else

                                    reportprinter2.g_dataToPrint = dataToPrint
                                    If modGlobals.WELSALIXAdmin3x.var2ndItemCopy > 0 Then

                                        If modGlobals.WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                            Dim clstr As New clsReportDB
                                            Dim kitchenreport = DevExpress.XtraReports.UI.XtraReport.FromFile(modGlobals.WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                            kitchenreport.DataSource = itemdataset2
                                            Dim printTool1 = New ReportPrintTool(kitchenreport)

                                            For j As Integer = 1 To modGlobals.WELSALIXAdmin3x.var2ndItemCopy
                                                printTool1.Print(modGlobals.WELSALIXAdmin3x.var2ndItemPrinterSetting.PrinterName)
                                            Next
                                        Else
                                            For j As Integer = 1 To modGlobals.WELSALIXAdmin3x.var2ndItemCopy
                                                reportprinter2.print()
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            MsgBox(ex.Message)

                        End Try


                        ' The 3rd to 6th printers go to checkPrintToItemPrinter with the first
                        ' printer's ticket text and datasets and their own settings and copy
                        ' counts.
                        checkPrintToItemPrinter(posuuidpayreceipt, dataToPrint, modGlobals.WELSALIXAdmin3x.var3rdItemPrinterSetting, modGlobals.WELSALIXAdmin3x.var3rdItemCopy, itemdataset, previousTable, newTable)


                        checkPrintToItemPrinter(posuuidpayreceipt, dataToPrint, modGlobals.WELSALIXAdmin3x.var4thItemPrinterSetting, modGlobals.WELSALIXAdmin3x.var4thItemCopy, itemdataset, previousTable, newTable)


                        checkPrintToItemPrinter(posuuidpayreceipt, dataToPrint, modGlobals.WELSALIXAdmin3x.var5thItemPrinterSetting, modGlobals.WELSALIXAdmin3x.var5thItemCopy, itemdataset, previousTable, newTable)



                        checkPrintToItemPrinter(posuuidpayreceipt, dataToPrint, modGlobals.WELSALIXAdmin3x.var6thItemPrinterSetting, modGlobals.WELSALIXAdmin3x.var6thItemCopy, itemdataset, previousTable, newTable)

                    End If

                Else
                    ' Category printer path: this is the setting stored with the group during the
                    ' merge.
                    Dim printersetting As PrinterSettings = cat_ps_array(i)

                    Dim reportprinter3x1 As New clsReportPrinter3x(printersetting)
                    reportprinter3x1.fontsize = modGlobals.WELSALIXAdmin3x.varItemFontSize

                    Dim catitemdataset As Object
                    ' Built with the category printer's setting and the group's names and uuids;
                    ' catitemdataset is supplied by the call, as itemdataset is above.
                    Dim cat_item = reportprinter3x1.prepareKitchenItemStringKitchenLayout(posuuidpayreceipt, cat_dt_array.Rows(i).Item(0).ToString, cat_dt_array.Rows(i).Item(1).ToString, itemtoprint, True, catitemdataset, previousTable, newTable)

                    If cat_item <> "" Then

                        If modGlobals.WELSALIXAdmin3x.varSeparateEachItem Then

                            ' Copies come from getCategoryPrintCopy for this group's uuids and
                            ' printer name rather than varItemCopy; zero or less prints nothing
                            ' for the group.
                            Dim categoryPrintCopy As Integer = getCategoryPrintCopy(cat_dt_array.Rows(i).Item(1).ToString, printersetting.PrinterName)

                            If categoryPrintCopy > 0 Then

                                If modGlobals.WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                    Dim clstr As New clsReportDB
                                    For Each ds As DataSet In catitemdataset.Values
                                        Dim kitchenreport = DevExpress.XtraReports.UI.XtraReport.FromFile(modGlobals.WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                        kitchenreport.DataSource = ds
                                        Dim printTool1 = New ReportPrintTool(kitchenreport)

                                        For j As Integer = 1 To categoryPrintCopy
                                            printTool1.Print(printersetting.PrinterName)
                                        Next

                                    Next

                                Else
                                    ' Same "(^-^)" split as the default path, with each piece
                                    ' printed categoryPrintCopy times on the category printer.
                                    Dim arrstring() As String = Split(cat_item, "(^-^)")
                                    For Each asingleitemstring In arrstring

                                        reportprinter3x1.g_dataToPrint = asingleitemstring
                                        For j As Integer = 1 To categoryPrintCopy
                                            reportprinter3x1.print()
                                        Next
                                    Next

                                End If
                            End If
                        Else
                            reportprinter3x1.g_dataToPrint = cat_item
                            ' Looked up again here, because the value from the separate-item
                            ' branch is local to that branch.
                            Dim categoryPrintCopy As Integer = getCategoryPrintCopy(cat_dt_array.Rows(i).Item(1).ToString, printersetting.PrinterName)

                            If categoryPrintCopy > 0 Then
                                If modGlobals.WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                    Dim clstr As New clsReportDB
                                    Dim kitchenreport = DevExpress.XtraReports.UI.XtraReport.FromFile(modGlobals.WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                    kitchenreport.DataSource = catitemdataset
                                    Dim printTool1 = New ReportPrintTool(kitchenreport)

                                    For j As Integer = 1 To categoryPrintCopy
                                        printTool1.Print(printersetting.PrinterName)
                                    Next

                                Else
                                    For j As Integer = 1 To categoryPrintCopy
                                        reportprinter3x1.print()
                                    Next
                                End If

                            End If
                        End If
                    End If
                End If

            Next
        Else
            ' Without category cutting, no categories are read and the whole sale goes out as one
            ' ticket set.
            reportprinter3x.fontsize = modGlobals.WELSALIXAdmin3x.varItemFontSize

            Dim itemdataset As Object

            ' Empty category name and uuid mean no category narrowing, so every eligible item on
            ' the sale is included.
            Dim dataToPrint = reportprinter3x.prepareKitchenItemStringKitchenLayout(posuuidpayreceipt, "", "", itemtoprint, True, itemdataset, previousTable, newTable)
            ' Set before the branch; the separate-item text path below overwrites it piece by
            ' piece.
            reportprinter3x.g_dataToPrint = dataToPrint

            If dataToPrint <> "" Then

                If modGlobals.WELSALIXAdmin3x.varSeparateEachItem Then
                    If modGlobals.WELSALIXAdmin3x.varItemCopy > 0 Then

                        If modGlobals.WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                            'dataset is a dictionary containing "itemuuid-service level-modname-modifier" as key and dataset for each unit of the item
                            '                               or containing dataset of items that printed twice (2 itemuuid that have same successor)
                            '                               or dataset of items has printonce equal to 1 "posuuid-no-sucessor"
                            Dim clstr As New clsReportDB
                            For Each ds As DataSet In itemdataset.Values
                                Dim kitchenreport = DevExpress.XtraReports.UI.XtraReport.FromFile(modGlobals.WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                kitchenreport.DataSource = ds
                                Dim printTool1 = New ReportPrintTool(kitchenreport)

                                For j As Integer = 1 To modGlobals.WELSALIXAdmin3x.varItemCopy
                                    printTool1.Print(modGlobals.WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                Next
                            Next
                        Else
                            ' Each "(^-^)" piece is one item, printed varItemCopy times on the
                            ' default printer.
                            Dim arrstring() As String = Split(dataToPrint, "(^-^)")
                            For Each asingleitemstring In arrstring

                                reportprinter3x.g_dataToPrint = asingleitemstring
                                For j As Integer = 1 To modGlobals.WELSALIXAdmin3x.varItemCopy
                                    reportprinter3x.print()
                                Next

                            Next
                        End If


                    End If
                Else

                    If modGlobals.WELSALIXAdmin3x.varItemCopy > 0 Then
                        If modGlobals.WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                            Dim clstr As New clsReportDB
                            Dim kitchenreport = DevExpress.XtraReports.UI.XtraReport.FromFile(modGlobals.WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                            kitchenreport.DataSource = itemdataset
                            Dim printTool1 = New ReportPrintTool(kitchenreport)

                            For j As Integer = 1 To modGlobals.WELSALIXAdmin3x.varItemCopy
                                printTool1.Print(modGlobals.WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                            Next
                        Else
                            For j As Integer = 1 To modGlobals.WELSALIXAdmin3x.varItemCopy
                                reportprinter3x.print()
                            Next
                        End If
                    End If

                End If

                ' On this path all five extra printers, 2nd to 6th, go through
                ' checkPrintToItemPrinter, whereas the category path handles the 2nd inline.
                checkPrintToItemPrinter(posuuidpayreceipt, dataToPrint, modGlobals.WELSALIXAdmin3x.var2ndItemPrinterSetting, modGlobals.WELSALIXAdmin3x.var2ndItemCopy, itemdataset, previousTable, newTable)


                checkPrintToItemPrinter(posuuidpayreceipt, dataToPrint, modGlobals.WELSALIXAdmin3x.var3rdItemPrinterSetting, modGlobals.WELSALIXAdmin3x.var3rdItemCopy, itemdataset, previousTable, newTable)


                checkPrintToItemPrinter(posuuidpayreceipt, dataToPrint, modGlobals.WELSALIXAdmin3x.var4thItemPrinterSetting, modGlobals.WELSALIXAdmin3x.var4thItemCopy, itemdataset, previousTable, newTable)


                checkPrintToItemPrinter(posuuidpayreceipt, dataToPrint, modGlobals.WELSALIXAdmin3x.var5thItemPrinterSetting, modGlobals.WELSALIXAdmin3x.var5thItemCopy, itemdataset, previousTable, newTable)

                checkPrintToItemPrinter(posuuidpayreceipt, dataToPrint, modGlobals.WELSALIXAdmin3x.var6thItemPrinterSetting, modGlobals.WELSALIXAdmin3x.var6thItemCopy, itemdataset, previousTable, newTable)


            End If

        End If
        ' Runs on every path that gets past the opening checks, even when nothing was printed,
        ' using its own command and connection.
        Dim cmdupdatepaystatus As SqlCommand
        cmdupdatepaystatus = modGlobals.getCmd()
        cmdupdatepaystatus.Connection.Open()
        ' Clears the notice flag on this sale's CANCEL rows for the current company, so the union
        ' in the category query stops returning their categories; a Nothing companyid becomes an
        ' empty string.
        cmdupdatepaystatus.CommandText = "update pos_progress_status set cancelnotice = '0' where companyid = @companyid and posuuid = @posuuid and status = 'CANCEL';"
        cmdupdatepaystatus.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmdupdatepaystatus.Parameters.AddWithValue("@posuuid", If(posuuidpayreceipt, ""))
        cmdupdatepaystatus.ExecuteNonQuery()
        cmdupdatepaystatus.Connection.Close()
    End Sub

End Class
