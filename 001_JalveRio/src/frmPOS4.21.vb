' Sends an order's kitchen items to the configured item printers, either in one pass or split by
' item category, and then clears the order's pending cancellation notices. With category cutting
' on, one query collects the categories in the order and in its cancellation records, each paired
' with the printers set for that category. Rows are sorted by printer name and, unless merging is
' off, neighbouring categories that share a printer become one print job. Each job's text or
' report data comes back from prepareKitchenItemStringKitchenLayout and goes to the primary,
' secondary and further item printers. The final update runs only after every print path has
' finished.
Imports System.Data.SqlClient
Imports System.IO
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Partial Public Class frmPOS4
    Inherits Form

    Public Sub printItem(ByRef posuuidpayreceipt As String, ByVal receiptno_txt As String, Optional ByVal previousTable As Integer = 0, Optional ByVal newTable As Integer = 0, Optional ByVal splitPay As Boolean = False)
        ' Stops only when both identifiers are empty. VB string comparison treats Nothing as "",
        ' so a Nothing order id also counts as empty here.
        If receiptno_txt = "" And posuuidpayreceipt = "" Then
            MsgBox("Nothing to print")
            Exit Sub
        End If

        ' These checks apply only to the custom report layout. The plain text layout goes on
        ' without a layout file or a primary item printer setting.
        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
            If WELSALIXAdmin3x.varKitchenCustomLayoutKitchen = "" Then
                MsgBox("Please choose a kitchen layout")
                Exit Sub
            End If

            If System.IO.File.Exists(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen) <> True Then
                MsgBox("The kitchen layout file does not exists or has been removed")
                Exit Sub
            End If

            If WELSALIXAdmin3x.varItemPrinterSetting Is Nothing Then
                MsgBox("Please choose an item printer")
                Exit Sub
            End If

        End If


        ' Stays empty unless splitPay is set. An empty value adds no item filter, so every
        ' matching line of the order is printed.
        Dim itemchecked As String = ""
        If splitPay = True Then
            itemchecked = pos_cls.getCheckedItemForPrint(gcPOS)
        End If

        ' The connection on this command is opened only in the category branch. The other branch
        ' never uses it.
        Dim icmd As SqlCommand
        icmd = getCmd()

        ' rp targets the primary item printer and serves every path that has no category-specific
        ' printer.
        Dim rp As New clsReportPrinter3x(WELSALIXAdmin3x.varItemPrinterSetting)

        If WELSALIXAdmin3x.varCutItemCategory = True Then


            '11/09/2019, We need to check the variable here if the item category is set to print to different printer
            'if yes, we need to divide the print out by category. And we also need to find out the printer setting of different category
            'if no, just continue
            icmd.Connection.Open()

            ' The split assumes itemchecked is a comma-separated list of item ids.
            Dim itemchecktxt As String = ""
            If itemchecked <> "" Then
                Dim a() As String
                a = Split(itemchecked, ",")
                For Each itemuuid In a
                    ' Each parameter name takes the command's current parameter count, so every
                    ' name is distinct. For example, "5,9" on a fresh command gives " and (
                    ' posdetail.itemuuid = @itemuuid0 or posdetail.itemuuid = @itemuuid1 ) ".
                    Dim pname As String = "@itemuuid" & icmd.Parameters.Count
                    icmd.Parameters.AddWithValue(pname, itemuuid)
                    If itemchecktxt = "" Then
                        itemchecktxt = " posdetail.itemuuid = " & pname & " "
                    Else
                        itemchecktxt = itemchecktxt & " or posdetail.itemuuid = " & pname & " "
                    End If
                Next

                If itemchecktxt <> "" Then
                    itemchecktxt = " and (" & itemchecktxt & ") "
                End If

            End If

            Dim printrecenttxt As String = ""
            ' With print-recent on, a detail line qualifies only if it was created at the order's
            ' update time or its quantity has grown past itemqty_pre. Lines already sent unchanged
            ' are skipped.
            If WELSALIXAdmin3x.varPrintRecent = True Then
                printrecenttxt = " and (posdetail.datecreation in (select updatedate from pos where posuuid = @posuuid) or posdetail.itemqty > posdetail.itemqty_pre) "
            End If

            Dim prepaidtxt As String = ""
            ' When a prepaid item id is configured, that item's lines are left out of the category
            ' list.
            Dim prepaiditem As String = WELSALIX3x.getConfigPara("PREPAID_ITEM")
            If prepaiditem <> "" Then
                prepaidtxt = " and posdetail.itemuuid <> @prepaiditem "
                icmd.Parameters.AddWithValue("@prepaiditem", prepaiditem)
            End If

            ' Added after any item parameters. SqlClient binds by name, so the order in which
            ' parameters are added does not matter.
            icmd.Parameters.AddWithValue("@posuuid", If(posuuidpayreceipt, ""))
            ' The first half lists categories of the order's detail lines with all filters
            ' applied. The second half lists categories of cancellation records whose cancelnotice
            ' is '1', so a ticket is also produced for cancelled items. The outer grouping merges
            ' a category found in both halves into one row.
            icmd.CommandText = "select max(category) as category, categoryuuid from (" &
                "Select max(c.category) as category, c.categoryuuid " &
                "From posdetail " &
                "Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid " &
                "Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid " &
                "Where posdetail.posuuid = @posuuid " & prepaidtxt & " " & itemchecktxt & " " & printrecenttxt & " " &
                " group by c.categoryuuid " &
                "union " &
                "select max(c.category) as category, c.categoryuuid from pos_progress_status pps " &
                "left join inventoryitem i on i.itemuuid = pps.itemuuid " &
                "left join itemcategory c on c.categoryuuid = i.categoryuuid " &
                "where pps.posuuid = @posuuid and cancelnotice = '1' " &
                "group by c.categoryuuid " &
                ") a group by categoryuuid"


            ' Each reader row is one distinct categoryuuid, possibly with a null uuid for items
            ' without a category.
            Dim dr2 As SqlDataReader = icmd.ExecuteReader

            ' The id column holds the row's index into pset2. After the sort below, each row can
            ' still find its PrinterSettings through id.
            Dim tb2 As New DataTable
            tb2.Columns.Add("id")
            tb2.Columns.Add("category")
            tb2.Columns.Add("categoryuuid")
            tb2.Columns.Add("printername")
            Dim pset2() As Printing.PrinterSettings
            ' Both printer arrays have room for indexes 0 to 100, one slot per tb2 or tb row.
            ReDim pset2(100)

            Dim i2 As Integer = 0

            Dim ps As Printing.PrinterSettings
            While dr2.Read
                Dim categoryuuidtxt As String = dr2.Item("categoryuuid").ToString
                ' A category can map to several printers. Each printer adds its own tb2 row, so
                ' the same category appears once per printer.
                Dim arr() As Printing.PrinterSettings = runningReceipt3x.getCategoryItemPrintSetting_arr(categoryuuidtxt)
                ps = Nothing
                ' With no printer list, the category still gets one row labelled "No Printer Set"
                ' and a Nothing setting. It is not dropped.
                If arr Is Nothing Then
                    tb2.Rows.Add(New Object() {i2, dr2.Item("category").ToString, categoryuuidtxt, "No Printer Set"})
                    pset2(i2) = ps
                    i2 += 1
                Else
                    For Each kpset In arr
                        If kpset Is Nothing Then
                            ps = Nothing
                        Else
                            ps = kpset
                        End If
                        tb2.Rows.Add(New Object() {i2, dr2.Item("category").ToString, categoryuuidtxt, ps.PrinterName})
                        pset2(i2) = ps
                        i2 += 1
                    Next
                End If
            End While

            ' The reader and connection are closed here, before any printing starts. The later
            ' helper calls run with no connection held open by this method.
            dr2.Close()
            icmd.Connection.Close()
            'sort the datatable by printername
            tb2.DefaultView.Sort = "printername asc"
            ' ToTable copies the rows in sorted order. This makes rows for the same printer
            ' adjacent, which the grouping loop below relies on.
            tb2 = tb2.DefaultView.ToTable

            Dim tb As New DataTable
            tb.Columns.Add("category")
            tb.Columns.Add("categoryuuid")

            Dim pset() As Printing.PrinterSettings
            ReDim pset(100)

            Dim category As String = ""
            Dim categoryuuid As String = ""
            Dim tmpps As Printing.PrinterSettings = Nothing
            Dim printernametmp As String = ""
            Dim i As Integer = 0
            '11/09/2019, this is where the printing needs to be handled differently
            For Each r As DataRow In tb2.Rows
                ' With no-merge, every tb2 row becomes its own tb row and its own printer slot,
                ' one to one.
                If WELSALIXAdmin3x.varCutItemCategoryNoMerge = True Then
                    tb.Rows.Add(New String() {r("category"), r("categoryuuid")})
                    pset(i) = pset2(r("id"))
                    i += 1
                Else
                    ' The name check below compares printer names, not PrinterSettings objects.
                    ' Categories with no printer are grouped under the label "No Printer Set".
                    Dim ps2 As Printing.PrinterSettings = pset2(r("id"))
                    Dim printername As String = ""
                    If ps2 Is Nothing Then
                        printername = "No Printer Set"
                    Else
                        printername = ps2.PrinterName
                    End If
                    ' Example with sorted rows (Drinks, P1), (Desserts, P1), (Mains, P2). Drinks
                    ' starts the group, Desserts joins it as "Drinks,Desserts", and Mains changes
                    ' the printer. That change saves row 0 with P1 and starts "Mains".
                    If printernametmp = "" Or printernametmp = printername Then
                        If category = "" Then
                            category = r("category")
                            categoryuuid = r("categoryuuid")
                            tmpps = pset2(r("id"))
                        Else
                            category = category & "," & r("category")
                            categoryuuid = categoryuuid & "," & r("categoryuuid")
                            ' tmpps keeps the setting of the latest row in the group. All rows in
                            ' a group share the same printer name.
                            tmpps = pset2(r("id"))
                        End If
                    Else
                        ' A change of printer closes the current group. Its joined names and uuids
                        ' go into tb, its setting into pset at the same index, and the current row
                        ' starts a new group.
                        tb.Rows.Add(New String() {category, categoryuuid})
                        pset(i) = tmpps
                        i += 1
                        category = r("category")
                        categoryuuid = r("categoryuuid")
                        tmpps = pset2(r("id"))
                    End If
                    printernametmp = printername
                End If

            Next

            ' Saves the last open group, which the loop never closes. In the example this adds
            ' "Mains" with P2 at index 1. In no-merge mode category stays empty, so nothing extra
            ' is added.
            If category <> "" Then
                tb.Rows.Add(New String() {category, categoryuuid})
                pset(i) = tmpps
            End If

            ' These holders are declared once, outside the print loop. The same variables are
            ' passed to the layout helper for every tb row rather than being reset per row.
            Dim ds As Object = Nothing
            Dim ds2 As Object = Nothing
            Dim ds3 As Object = Nothing

            'lets do the print 
            For a As Integer = 0 To tb.Rows.Count - 1
                ' Item(1) is the row's categoryuuid text, which is a comma-joined list when
                ' categories were merged. A Nothing result sends the row to the general item
                ' printers. Otherwise the row uses the setting stored in pset at the same index.
                Dim arr() As Printing.PrinterSettings = runningReceipt3x.getCategoryItemPrintSetting_arr(tb.Rows(a).Item(1).ToString)
                If arr Is Nothing Then
                    rp.fontsize = WELSALIXAdmin3x.varItemFontSize
                    ' The helper returns the ticket text and is expected to fill ds with report
                    ' data. An empty result means this category has nothing to print, and every
                    ' printer step for it is skipped.
                    Dim itemtxt2 As String = rp.prepareKitchenItemStringKitchenLayout(posuuidpayreceipt, tb.Rows(a).Item(0).ToString, tb.Rows(a).Item(1).ToString, itemchecked, True, ds, previousTable, newTable)
                    If itemtxt2 <> "" Then
                        ' In separate-item mode, the custom layout prints one report per DataSet
                        ' in ds.Values. The text layout splits the ticket on "(^-^)" and prints
                        ' each piece. Either way, each piece prints varItemCopy times, and a copy
                        ' count of 0 or less prints nothing.
                        If WELSALIXAdmin3x.varSeparateEachItem = True Then
                            If WELSALIXAdmin3x.varItemCopy > 0 Then
                                If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                    Dim db As New clsReportDB
                                    For Each data As DataSet In ds.Values
                                        Dim res As XtraReport
                                        ' The layout file is loaded again for every DataSet, so
                                        ' each report is bound to its own data only.
                                        res = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                        res.DataSource = data
                                        Dim tool2 As ReportPrintTool = New ReportPrintTool(res)

                                        For i99 As Integer = 1 To WELSALIXAdmin3x.varItemCopy
                                            tool2.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                        Next
                                    Next
                                Else

                                    Dim tmpstr() As String
                                    tmpstr = Split(itemtxt2, "(^-^)")
                                    For Each str As String In tmpstr
                                        rp.g_dataToPrint = str
                                        For ie As Integer = 1 To WELSALIXAdmin3x.varItemCopy
                                            rp.print()
                                        Next
                                    Next
                                End If
                            End If
                        Else
                            ' In combined mode, the whole ticket prints as one job, or the whole
                            ' ds is bound to a single report.
                            rp.g_dataToPrint = itemtxt2
                            If WELSALIXAdmin3x.varItemCopy > 0 Then
                                If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                    Dim db As New clsReportDB
                                    Dim res As XtraReport
                                    res = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                    res.DataSource = ds
                                    Dim tool2 As ReportPrintTool = New ReportPrintTool(res)

                                    For i99 As Integer = 1 To WELSALIXAdmin3x.varItemCopy
                                        tool2.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                    Next
                                Else
                                    For i7 As Integer = 1 To WELSALIXAdmin3x.varItemCopy
                                        rp.print()
                                    Next
                                End If
                            End If
                        End If


                        ' Errors from the second printer show a message but do not stop the call.
                        ' The third to sixth printers and the final cancellation reset still run.
                        Try
                            If WELSALIXAdmin3x.var2ndItemPrinterSetting IsNot Nothing Then
                                Dim rp2 As New clsReportPrinter3x(WELSALIXAdmin3x.var2ndItemPrinterSetting)
                                rp2.fontsize = WELSALIXAdmin3x.varItemFontSize
                                ' rp2 builds its own text and fills ds2. The printing below,
                                ' though, splits and prints the itemtxt2 text built for the
                                ' primary printer.
                                Dim itemtxt3 As String = rp2.prepareKitchenItemStringKitchenLayout(posuuidpayreceipt, tb.Rows(a).Item(0).ToString, tb.Rows(a).Item(1).ToString, itemchecked, True, ds2, previousTable, newTable)
                                If WELSALIXAdmin3x.varSeparateEachItem = True Then
                                    If WELSALIXAdmin3x.var2ndItemCopy > 0 Then
                                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                            Dim db As New clsReportDB
                                            For Each data As DataSet In ds2.Values
                                                Dim res As XtraReport
                                                res = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                                res.DataSource = data
                                                Dim tool2 As ReportPrintTool = New ReportPrintTool(res)

                                                For i9 As Integer = 1 To WELSALIXAdmin3x.var2ndItemCopy
                                                    tool2.Print(WELSALIXAdmin3x.var2ndItemPrinterSetting.PrinterName)
                                                Next
                                            Next
                                        Else
                                            Dim tmpstr() As String
                                            tmpstr = Split(itemtxt2, "(^-^)")
                                            For Each str As String In tmpstr
                                                rp2.g_dataToPrint = str
                                                For ie As Integer = 1 To WELSALIXAdmin3x.var2ndItemCopy
                                                    rp2.print()
                                                Next
                                            Next
                                        End If
                                    End If
                                Else
                                    rp2.g_dataToPrint = itemtxt2
                                    If WELSALIXAdmin3x.var2ndItemCopy > 0 Then
                                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                            Dim db As New clsReportDB
                                            Dim res As XtraReport
                                            res = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                            res.DataSource = ds2
                                            Dim tool2 As ReportPrintTool = New ReportPrintTool(res)

                                            For i9 As Integer = 1 To WELSALIXAdmin3x.var2ndItemCopy
                                                tool2.Print(WELSALIXAdmin3x.var2ndItemPrinterSetting.PrinterName)
                                            Next
                                        Else
                                            For i9 As Integer = 1 To WELSALIXAdmin3x.var2ndItemCopy
                                                rp2.print()
                                            Next
                                        End If
                                    End If
                                End If
                            End If


                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try

                        ' The third to sixth printers each receive the primary ticket text and ds,
                        ' with their own setting and copy count. The decision to print is left to
                        ' checkPrintToItemPrinter.
                        pos_cls.checkPrintToItemPrinter(posuuidpayreceipt, itemtxt2, WELSALIXAdmin3x.var3rdItemPrinterSetting, WELSALIXAdmin3x.var3rdItemCopy, ds, previousTable, newTable)
                        pos_cls.checkPrintToItemPrinter(posuuidpayreceipt, itemtxt2, WELSALIXAdmin3x.var4thItemPrinterSetting, WELSALIXAdmin3x.var4thItemCopy, ds, previousTable, newTable)
                        pos_cls.checkPrintToItemPrinter(posuuidpayreceipt, itemtxt2, WELSALIXAdmin3x.var5thItemPrinterSetting, WELSALIXAdmin3x.var5thItemCopy, ds, previousTable, newTable)
                        pos_cls.checkPrintToItemPrinter(posuuidpayreceipt, itemtxt2, WELSALIXAdmin3x.var6thItemPrinterSetting, WELSALIXAdmin3x.var6thItemCopy, ds, previousTable, newTable)

                    End If
                Else
                    ' pset(a) holds the printer chosen for this tb row during grouping. Both
                    ' arrays were filled at the same index, so row a and pset(a) always refer to
                    ' the same group.
                    Dim ps3 As Printing.PrinterSettings = pset(a)
                    Dim rp3 As New clsReportPrinter3x(ps3)
                    rp3.fontsize = WELSALIXAdmin3x.varItemFontSize
                    Dim itemtxt2 As String = rp3.prepareKitchenItemStringKitchenLayout(posuuidpayreceipt, tb.Rows(a).Item(0).ToString, tb.Rows(a).Item(1).ToString, itemchecked, True, ds3, previousTable, newTable)
                    If itemtxt2 <> "" Then
                        If WELSALIXAdmin3x.varSeparateEachItem = True Then


                            ' The copy count is looked up per category text and printer name, not
                            ' taken from the global item copy setting.
                            Dim icopy = pos_cls.getCategoryPrintCopy(tb.Rows(a).Item(1).ToString, ps3.PrinterName)
                            If icopy > 0 Then
                                If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                    Dim db As New clsReportDB
                                    ' Each DataSet in ds3.Values becomes its own report, printed
                                    ' icopy times to the category's printer.
                                    For Each data As DataSet In ds3.Values
                                        Dim res As XtraReport
                                        res = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                        res.DataSource = data
                                        Dim tool2 As ReportPrintTool = New ReportPrintTool(res)

                                        For i98 As Integer = 1 To icopy
                                            tool2.Print(ps3.PrinterName)
                                        Next
                                    Next
                                Else
                                    Dim tmpstr() As String
                                    tmpstr = Split(itemtxt2, "(^-^)")
                                    For Each str As String In tmpstr
                                        rp3.g_dataToPrint = str
                                        For i8 As Integer = 1 To icopy
                                            rp3.print()
                                        Next
                                    Next

                                End If
                            End If
                        Else
                            ' In combined mode the full category ticket is one job, repeated icopy
                            ' times.
                            rp3.g_dataToPrint = itemtxt2
                            Dim icopy = pos_cls.getCategoryPrintCopy(tb.Rows(a).Item(1).ToString, ps3.PrinterName)
                            If icopy > 0 Then
                                If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                    Dim db As New clsReportDB
                                    Dim res As XtraReport
                                    res = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                    res.DataSource = ds3
                                    Dim tool2 As ReportPrintTool = New ReportPrintTool(res)

                                    For i98 As Integer = 1 To icopy
                                        tool2.Print(ps3.PrinterName)
                                    Next
                                Else
                                    For i8 As Integer = 1 To icopy
                                        rp3.print()
                                    Next
                                End If
                            End If
                        End If
                    End If
                End If
            Next

        Else
            ' Without category cutting, the whole order is printed in one pass. Empty category
            ' arguments pass no category filter to the layout helper.
            Dim ds As Object = Nothing
            rp.fontsize = WELSALIXAdmin3x.varItemFontSize
            'print to item printing
            Dim itemtxt As String
            ' rp.g_dataToPrint is set to the full text here. In separate-item mode it is
            ' overwritten piece by piece below.
            itemtxt = rp.prepareKitchenItemStringKitchenLayout(posuuidpayreceipt, "", "", itemchecked, True, ds, previousTable, newTable)
            rp.g_dataToPrint = itemtxt

            If itemtxt <> "" Then
                'Now we print everything to item printer, if the item is set to print to item printer
                If WELSALIXAdmin3x.varSeparateEachItem = True Then

                    ' Copy handling matches the category branch: report per DataSet for the custom
                    ' layout, split on "(^-^)" for text, and a copy count of 0 or less prints
                    ' nothing.
                    If WELSALIXAdmin3x.varItemCopy > 0 Then
                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                            Dim db As New clsReportDB
                            For Each data As DataSet In ds.Values
                                Dim res As XtraReport
                                res = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                res.DataSource = data
                                Dim tool2 As ReportPrintTool = New ReportPrintTool(res)

                                For i99 As Integer = 1 To WELSALIXAdmin3x.varItemCopy
                                    tool2.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                Next
                            Next
                        Else
                            Dim tmpstr() As String
                            tmpstr = Split(itemtxt, "(^-^)")
                            For Each str As String In tmpstr
                                rp.g_dataToPrint = str
                                For ie As Integer = 1 To WELSALIXAdmin3x.varItemCopy
                                    rp.print()
                                Next
                            Next
                        End If
                    End If
                Else
                    If WELSALIXAdmin3x.varItemCopy > 0 Then
                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                            Dim db As New clsReportDB
                            Dim res As XtraReport
                            res = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                            res.DataSource = ds
                            Dim tool2 As ReportPrintTool = New ReportPrintTool(res)

                            For i99 As Integer = 1 To WELSALIXAdmin3x.varItemCopy
                                tool2.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                            Next
                        Else
                            For i7 As Integer = 1 To WELSALIXAdmin3x.varItemCopy
                                rp.print()
                            Next
                        End If
                    End If
                End If

                'ItemQueue print
                pos_cls.checkPrintToItemPrinter(posuuidpayreceipt, itemtxt, WELSALIXAdmin3x.var2ndItemPrinterSetting, WELSALIXAdmin3x.var2ndItemCopy, ds, previousTable, newTable)
                ' In this branch the second printer goes through checkPrintToItemPrinter along
                ' with the others. The category branch handles the second printer inline instead.
                pos_cls.checkPrintToItemPrinter(posuuidpayreceipt, itemtxt, WELSALIXAdmin3x.var3rdItemPrinterSetting, WELSALIXAdmin3x.var3rdItemCopy, ds, previousTable, newTable)
                pos_cls.checkPrintToItemPrinter(posuuidpayreceipt, itemtxt, WELSALIXAdmin3x.var4thItemPrinterSetting, WELSALIXAdmin3x.var4thItemCopy, ds, previousTable, newTable)
                pos_cls.checkPrintToItemPrinter(posuuidpayreceipt, itemtxt, WELSALIXAdmin3x.var5thItemPrinterSetting, WELSALIXAdmin3x.var5thItemCopy, ds, previousTable, newTable)
                pos_cls.checkPrintToItemPrinter(posuuidpayreceipt, itemtxt, WELSALIXAdmin3x.var6thItemPrinterSetting, WELSALIXAdmin3x.var6thItemCopy, ds, previousTable, newTable)

            End If
        End If

        ' A new command is used so that none of the item parameters or the category query text
        ' from icmd carry over into this update.
        Dim cmd2 As SqlCommand
        cmd2 = getCmd()
        cmd2.Connection.Open()
        ' Sets cancelnotice to '0' on the order's cancel records only after all printing above has
        ' run. The category query selects records whose cancelnotice is '1', so each cancellation
        ' is picked up there only until this reset. This step also runs when the item text is
        ' empty.
        cmd2.CommandText = "update pos_progress_status set cancelnotice = '0' where companyid = @companyid and posuuid = @posuuid and status = 'CANCEL';"
        ' Nothing values become empty strings, since a parameter holding Nothing would not be sent
        ' to SQL Server.
        cmd2.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd2.Parameters.AddWithValue("@posuuid", If(posuuidpayreceipt, ""))
        cmd2.ExecuteNonQuery()
        cmd2.Connection.Close()
    End Sub
End Class
