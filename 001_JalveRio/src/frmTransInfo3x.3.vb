' Prints kitchen item tickets for the current order to the configured item printers, either split
' by item category or as one ticket for the whole order. In category mode it reads the order's
' categories from the database and expands each into one row per assigned printer. It then sorts
' those rows by printer name and, unless merging is turned off, joins neighbouring categories that
' share a printer into one group. Each group is printed to the global item printers 1 to 6 or to
' its own category printer. Copy counts, the custom report layout and one-ticket-per-item
' splitting come from WELSALIXAdmin3x settings.
Imports JalveRio.modGlobals
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing


Partial Public Class frmTransInfo3x
    Inherits Form

#Region "Print Item"

    ''' <summary>
    ''' Prints the current order's items to kitchen printers when the button is clicked; dr1, dr2,
    ''' dr11 and dr7 are handed to the ticket builders and then read by the custom-layout branches
    ''' as report data.
    ''' </summary>
    Private Sub btnPrintItem_Click(sender As Object, e As EventArgs) Handles btnPrintItem.Click
        Dim dr1 As Object
        Dim dr2 As Object
        Dim dr11 As Object
        Dim dr7 As Object
        ' Without an order id there is nothing to print, so the user is told and the handler exits
        ' before any database or printer work.
        If posuuid = "" Then
            Dim frm As New frmTopMsgBox
            frm.showMsg("Please create order first.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        ' This only informs the user; it does not stop the print, and the recent-only filter
        ' itself is applied in the query below.
        If WELSALIXAdmin3x.varPrintRecent Then
            Dim frm As New frmTopMsgBox
            frm.showMsg("Print appended item enabled, this will print only recently added item", True, "Ok", True, "", False, "", False, 1300, False, True)
        End If
        Dim printerUUID As String
        printerUUID = ""
        If dummy_source Then
            printerUUID = "_dummy"
        End If
        Dim line As String
        line = ""
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        Dim n1 As clsReportPrinter3x

        ' n1 is bound to the main item printer setting and formats and prints both the
        ' category-mode text tickets that fall back to global printers and the whole-order ticket.
        n1 = New clsReportPrinter3x(WELSALIXAdmin3x.varItemPrinterSetting)


        '------------get all item item group-----

        If WELSALIXAdmin3x.varCutItemCategory Then

            ' The connection is opened by hand here and closed only after the reader is closed
            ' below, so the reader must be fully consumed before the close call.
            cmd.Connection.Open()
            Dim addstr As String
            addstr = ""
            ' line is still empty at this point, so in practice this filter depends only on
            ' varPrintRecent.
            If line = "" And WELSALIXAdmin3x.varPrintRecent Then

                ' Keeps only detail rows stamped with the order's last update time or whose
                ' quantity has grown past itemqty_pre, i.e. items added or increased since the
                ' last save.
                addstr = " and (posdetail.datecreation in (select updatedate from pos where posuuid = @posuuid) or posdetail.itemqty > posdetail.itemqty_pre) "
            End If
            Dim categoryName As String
            categoryName = ""
            Dim preItemId As String
            ' When a prepaid item id is configured, that item's detail rows are left out of the
            ' category list so it never produces a kitchen ticket.
            preItemId = WELSALIX3x.getConfigPara("PREPAID_ITEM")
            If Not preItemId = "" Then
                categoryName = " and posdetail.itemuuid <> @preitemid "
            End If

            ' Collects the categories of the order's detail rows plus the categories of items
            ' flagged cancelnotice = '1' in pos_progress_status; the outer group by collapses the
            ' two halves so each categoryuuid appears once.
            cmd.CommandText = "select max(category) as category, categoryuuid from (Select max(c.category) as category, c.categoryuuid " &
                  "From posdetail " &
                  "Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid " &
                  "Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid " &
                  "Where posdetail.posuuid = @posuuid " & categoryName & " " & addstr & " group by c.categoryuuid " &
                  "union select max(c.category) as category, c.categoryuuid from pos_progress_status pps left join inventoryitem i on i.itemuuid = pps.itemuuid left join itemcategory c on c.categoryuuid = i.categoryuuid where pps.posuuid = @posuuid and cancelnotice = '1' group by c.categoryuuid) a group by categoryuuid"
            ' The shared command may carry parameters from earlier use, so they are cleared;
            ' @preitemid is added only when its filter text was placed in the SQL, keeping the two
            ' in step.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@posuuid", posuuid)
            If Not preItemId = "" Then
                cmd.Parameters.AddWithValue("@preitemid", preItemId)
            End If


            Dim rr1 As Object
            rr1 = cmd.ExecuteReader
            Dim dataTab As DataTable
            dataTab = New DataTable
            ' id links each row to its slot in printersets, which survives the sort below;
            ' printername is kept only for sorting and grouping.
            dataTab.Columns.Add("id")
            dataTab.Columns.Add("category")
            dataTab.Columns.Add("categoryuuid")
            dataTab.Columns.Add("printername")
            ' Holds one PrinterSettings per dataTab row at index pc, with 101 slots (0 to 100).
            Dim printersets(100) As PrinterSettings
            Dim pc As Integer
            pc = 0
            Dim ateprint As PrinterSettings
            While rr1.Read
                Dim pe() As Drawing.Printing.PrinterSettings
                ' Looks up every printer assigned to this category; a Nothing result is treated as
                ' a category with no printer.
                pe = runningReceipt3x.getCategoryItemPrintSetting_arr(rr1.Item("categoryuuid").ToString)


                ateprint = Nothing
                ' A category without printers still gets one row with a Nothing setting and the
                ' label "No Printer Set", so its items are still printed later through the global
                ' printers.
                If pe Is Nothing Then

                    Dim row1() As Object
                    row1 = New Object() {pc, rr1.Item("category").ToString, rr1.Item("categoryuuid").ToString, "No Printer Set"}
                    dataTab.Rows.Add(row1)
                    printersets(pc) = ateprint
                    pc = pc + 1
                Else
                    ' A category with several printers yields one row per printer, all sharing the
                    ' same category and uuid but with different ids.
                    For Each lp As PrinterSettings In pe
                        If lp Is Nothing Then
                            ateprint = Nothing
                        Else
                            ateprint = lp
                        End If


                        Dim row1() As Object
                        row1 = New Object() {pc, rr1.Item("category").ToString, rr1.Item("categoryuuid").ToString, ateprint.PrinterName}
                        dataTab.Rows.Add(row1)
                        printersets(pc) = ateprint
                        pc = pc + 1
                    Next
                End If

            End While
            ' Closing the reader before the connection releases the connection for the later
            ' queries made by the ticket builders.
            rr1.Close()
            cmd.Connection.Close()

            ' Sorting by printer name puts all rows for the same printer next to each other, which
            ' the merge loop below relies on; rows labelled "No Printer Set" also end up side by
            ' side.
            dataTab.DefaultView.Sort = "printername asc"
            dataTab = dataTab.DefaultView.ToTable

            Dim dataTab2 As DataTable
            dataTab2 = New DataTable
            dataTab2.Columns.Add("category")
            dataTab2.Columns.Add("categoryuuid")
            ' Indexed like dataTab2's rows, so printersets2(cc) is the printer for group cc in the
            ' print loop.
            Dim printersets2(100) As PrinterSettings

            Dim category As String
            Dim categoryuuid As String
            Dim pf As PrinterSettings
            Dim pa As PrinterSettings
            Dim printername As String
            Dim curPrinter As String
            category = ""
            categoryuuid = ""
            pf = Nothing
            printername = ""
            Dim pcindex As Integer
            pcindex = 0
            ' Builds dataTab2, where each row is one print job, either a single category or a
            ' comma-joined list of categories that share one printer.
            For Each drow As DataRow In dataTab.Rows

                ' With merging turned off, each category-and-printer row becomes its own job, in
                ' sorted order.
                If WELSALIXAdmin3x.varCutItemCategoryNoMerge Then
                    Dim row2() As String
                    row2 = New String() {drow.Item("category"), drow.Item("categoryuuid")}
                    dataTab2.Rows.Add(row2)
                    printersets2(pcindex) = printersets(drow.Item("id"))
                    pcindex = pcindex + 1
                Else
                    ' The printer name is derived again from the stored setting rather than from
                    ' the printername column; a Nothing setting maps to the same "No Printer Set"
                    ' label.
                    pa = printersets(drow.Item("id"))
                    curPrinter = ""
                    If pa Is Nothing Then
                        curPrinter = "No Printer Set"
                    Else
                        curPrinter = pa.PrinterName
                    End If

                    ' Example: sorted rows Drinks/P1, Grill/P2, Salad/P2 become "Drinks" on P1 and
                    ' "Grill,Salad" with matching comma-joined uuids on P2; the first row starts a
                    ' group because printername is still empty.
                    If printername = "" Or printername = curPrinter Then
                        If category = "" Then
                            category = drow.Item("category")
                            categoryuuid = drow.Item("categoryuuid")
                            pf = printersets(drow.Item("id"))
                        Else
                            category = category & "," & drow.Item("category")
                            categoryuuid = categoryuuid & "," & drow.Item("categoryuuid")
                            pf = printersets(drow.Item("id"))
                        End If
                    Else

                        ' The printer changed, so the group collected so far is written out with
                        ' its printer pf, and a new group starts from the current row.
                        Dim row2() As String
                        row2 = New String() {category, categoryuuid}
                        dataTab2.Rows.Add(row2)
                        printersets2(pcindex) = pf
                        pcindex = pcindex + 1
                        category = drow.Item("category")
                        categoryuuid = drow.Item("categoryuuid")
                        pf = printersets(drow.Item("id"))
                    End If
                    ' Remembering this row's printer lets the next row decide whether it joins the
                    ' current group.
                    printername = curPrinter

                End If

            Next
            ' The last open group is written out here because the loop only flushes a group when
            ' the printer changes; pcindex needs no increment since nothing follows.
            If Not category = "" Then
                Dim row2() As String
                row2 = New String() {category, categoryuuid}
                dataTab2.Rows.Add(row2)
                printersets2(pcindex) = pf
            End If

            Dim cc As Integer
            For cc = 0 To dataTab2.Rows.Count - 1
                Dim ateprint1() As Drawing.Printing.PrinterSettings
                ' Column 1 is the categoryuuid value, which in a merged group is a comma-joined
                ' list; a Nothing result sends the group to the global printers, otherwise it goes
                ' to printersets2(cc).
                ateprint1 = runningReceipt3x.getCategoryItemPrintSetting_arr(dataTab2.Rows(cc).Item(1).ToString)

                If ateprint1 Is Nothing Then
                    n1.fontsize = WELSALIXAdmin3x.varItemFontSize
                    ' Builds the ticket text for this group's categories; after this call dr1 is
                    ' read either as a keyed collection of DataSets or as a whole report data
                    ' source.
                    line = n1.prepareKitchenItemStringKitchenLayout(posuuid, dataTab2.Rows(cc).Item(0).ToString, dataTab2.Rows(cc).Item(1).ToString, "", True, dr1, 0, 0)
                    ' When items are printed separately, the custom layout prints one report per
                    ' DataSet, and the text layout prints each piece of the ticket split on the
                    ' "(^-^)" marker.
                    If WELSALIXAdmin3x.varSeparateEachItem Then

                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                            Dim rpt0 As New clsReportDB
                            With rpt0

                                For Each dsa As DataSet In dr1.Values
                                    Dim report1 As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                    report1.DataSource = dsa
                                    Dim printTool1 As New ReportPrintTool(report1)
                                    ' Copy rule used throughout: a count above zero prints that
                                    ' many times, while zero or a negative count still prints
                                    ' once, e.g. 3 prints three copies and 0 prints one.
                                    If WELSALIXAdmin3x.varItemCopy > 0 Then

                                        For i = 1 To WELSALIXAdmin3x.varItemCopy
                                            ' Print sends the report straight to the named
                                            ' printer, here the global item printer, not a
                                            ' category printer.
                                            printTool1.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                        Next
                                    Else
                                        printTool1.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                    End If
                                Next
                            End With
                        Else
                            Dim arrString() As String = Split(line, "(^-^)")
                            For Each dsd As String In arrString
                                n1.g_dataToPrint = dsd
                                If WELSALIXAdmin3x.varItemCopy > 0 Then

                                    For i = 1 To WELSALIXAdmin3x.varItemCopy
                                        n1.print()
                                    Next
                                Else
                                    n1.print()
                                End If
                            Next
                        End If

                    Else
                        ' Set before the layout check but only printed in the text branch; the
                        ' custom layout prints dr1 as one report instead.
                        n1.g_dataToPrint = line
                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                            Dim rpt0 As New clsReportDB
                            With rpt0
                                Dim report1 As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                report1.DataSource = dr1
                                Dim printTool1 As New ReportPrintTool(report1)

                                If WELSALIXAdmin3x.varItemCopy > 0 Then
                                    For i = 1 To WELSALIXAdmin3x.varItemCopy
                                        printTool1.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                    Next
                                Else
                                    printTool1.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                End If
                            End With
                        Else
                            If WELSALIXAdmin3x.varItemCopy > 0 Then
                                For i = 1 To WELSALIXAdmin3x.varItemCopy
                                    n1.print()
                                Next
                            Else
                                n1.print()
                            End If
                        End If
                    End If

                    ' Output to the second item printer is wrapped so that any failure there is
                    ' only shown in a message box, and printing to printers 3 to 6 below still
                    ' runs.
                    Try
                        If Not WELSALIXAdmin3x.var2ndItemPrinterSetting Is Nothing Then
                            Dim n2 As clsReportPrinter3x
                            ' n2 builds its own ticket and data (dr2) for the second printer,
                            ' using the same categories as n1 and the second printer's copy count.
                            n2 = New clsReportPrinter3x(WELSALIXAdmin3x.var2ndItemPrinterSetting)
                            n2.fontsize = WELSALIXAdmin3x.varItemFontSize
                            Dim line2 As String
                            line2 = n2.prepareKitchenItemStringKitchenLayout(posuuid, dataTab2.Rows(cc).Item(0).ToString, dataTab2.Rows(cc).Item(1).ToString, "", True, dr2, 0, 0)

                            If WELSALIXAdmin3x.varSeparateEachItem Then
                                If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                    Dim rpt0 As New clsReportDB
                                    With rpt0
                                        For Each dsa As DataSet In dr2.Values
                                            Dim report1 As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                            report1.DataSource = dsa
                                            Dim printTool1 As New ReportPrintTool(report1)
                                            If WELSALIXAdmin3x.var2ndItemCopy > 0 Then

                                                For i = 1 To WELSALIXAdmin3x.var2ndItemCopy
                                                    printTool1.Print(WELSALIXAdmin3x.var2ndItemPrinterSetting.PrinterName)
                                                Next
                                            Else
                                                printTool1.Print(WELSALIXAdmin3x.var2ndItemPrinterSetting.PrinterName)
                                            End If
                                        Next
                                    End With

                                Else

                                    Dim arrString() As String = Split(line, "(^-^)")
                                    For Each dsd As String In arrString
                                        n2.g_dataToPrint = dsd

                                        If WELSALIXAdmin3x.var2ndItemCopy > 0 Then
                                            For i = 1 To WELSALIXAdmin3x.var2ndItemCopy
                                                n2.print()
                                            Next
                                        Else
                                            n2.print()
                                        End If
                                    Next
                                End If
                            Else
                                If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                    Dim rpt0 As New clsReportDB
                                    With rpt0

                                        Dim report1 As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                        report1.DataSource = dr2
                                        Dim printTool1 As New ReportPrintTool(report1)
                                        If WELSALIXAdmin3x.var2ndItemCopy > 0 Then
                                            For i = 1 To WELSALIXAdmin3x.var2ndItemCopy
                                                printTool1.Print(WELSALIXAdmin3x.var2ndItemPrinterSetting.PrinterName)
                                            Next
                                        Else
                                            printTool1.Print(WELSALIXAdmin3x.var2ndItemPrinterSetting.PrinterName)
                                        End If
                                    End With
                                Else

                                    ' The text printed on the second printer in this branch is the
                                    ' first printer's ticket text, line.
                                    n2.g_dataToPrint = line
                                    If WELSALIXAdmin3x.var2ndItemCopy > 0 Then
                                        For i = 1 To WELSALIXAdmin3x.var2ndItemCopy
                                            n2.print()
                                        Next
                                    Else
                                        n2.print()
                                    End If

                                End If
                            End If
                        End If


                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try


                    ' Printers 3 to 6 are handled by pos_cls.checkPrintToItemPrinter, each with
                    ' its own setting and copy count, and all share the first printer's text and
                    ' dr1.
                    pos_cls.checkPrintToItemPrinter(posuuid, line, WELSALIXAdmin3x.var3rdItemPrinterSetting, WELSALIXAdmin3x.var3rdItemCopy, dr1, 0, 0)
                    pos_cls.checkPrintToItemPrinter(posuuid, line, WELSALIXAdmin3x.var4thItemPrinterSetting, WELSALIXAdmin3x.var4thItemCopy, dr1, 0, 0)
                    pos_cls.checkPrintToItemPrinter(posuuid, line, WELSALIXAdmin3x.var5thItemPrinterSetting, WELSALIXAdmin3x.var5thItemCopy, dr1, 0, 0)

                    pos_cls.checkPrintToItemPrinter(posuuid, line, WELSALIXAdmin3x.var6thItemPrinterSetting, WELSALIXAdmin3x.var6thItemCopy, dr1, 0, 0)

                Else
                    ' The group has its own printer, so a new printer object is built from the
                    ' setting collected for this group at the same index cc.
                    Dim printset0 As PrinterSettings
                    printset0 = printersets2(cc)
                    Dim n11 As clsReportPrinter3x
                    n11 = New clsReportPrinter3x(printset0)
                    n11.fontsize = WELSALIXAdmin3x.varItemFontSize
                    Dim line33 As String
                    ' dr11 receives this group's report data, and line33 its text, for the
                    ' category printer only.
                    line33 = n11.prepareKitchenItemStringKitchenLayout(posuuid, dataTab2.Rows(cc).Item(0).ToString, dataTab2.Rows(cc).Item(1).ToString, "", True, dr11, 0, 0)

                    If WELSALIXAdmin3x.varSeparateEachItem Then
                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                            Dim rpt111 As New clsReportDB
                            Dim ccop As Integer
                            ' The copy count comes from the per-category, per-printer setting
                            ' instead of the global item copy count, with the same rule that 0
                            ' still prints once.
                            ccop = pos_cls.getCategoryPrintCopy(dataTab2.Rows(cc).Item(1).ToString, printset0.PrinterName)

                            With rpt111

                                ' One report is printed per DataSet in dr11 on the category's own
                                ' printer.
                                For Each dsa As DataSet In dr11.Values
                                    Dim report1 As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                    report1.DataSource = dsa
                                    Dim printTool1 As New ReportPrintTool(report1)
                                    If ccop > 0 Then
                                        For i = 1 To ccop
                                            printTool1.Print(printset0.PrinterName)
                                        Next
                                    Else
                                        printTool1.Print(printset0.PrinterName)
                                    End If
                                Next
                            End With
                        Else

                            Dim arrString() As String = Split(line33, "(^-^)")
                            For Each dsd As String In arrString
                                n11.g_dataToPrint = dsd
                                Dim ccop As Integer
                                ' The copy count is fetched again for every split piece, but the
                                ' arguments do not change, so every piece gets the same count.
                                ccop = pos_cls.getCategoryPrintCopy(dataTab2.Rows(cc).Item(1).ToString, printset0.PrinterName)
                                If ccop > 0 Then
                                    For i = 1 To ccop
                                        n11.print()
                                    Next
                                Else
                                    n11.print()
                                End If
                            Next
                        End If
                    Else
                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                            Dim rpt111 As New clsReportDB



                            ' Without item separation the whole dr11 is bound to one report and
                            ' printed on the category printer.
                            Dim report1 As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                            report1.DataSource = dr11
                            Dim ccop As Integer
                            ccop = pos_cls.getCategoryPrintCopy(dataTab2.Rows(cc).Item(1).ToString, printset0.PrinterName)

                            Dim printTool1 As New ReportPrintTool(report1)
                            If ccop > 0 Then
                                For i = 1 To ccop
                                    printTool1.Print(printset0.PrinterName)
                                Next
                            Else
                                printTool1.Print(printset0.PrinterName)
                            End If

                        Else

                            ' Text layout: the whole group ticket goes to the category printer in
                            ' one job per copy.
                            n11.g_dataToPrint = line33

                            Dim ccop As Integer
                            ccop = pos_cls.getCategoryPrintCopy(dataTab2.Rows(cc).Item(1).ToString, printset0.PrinterName)
                            If ccop > 0 Then
                                For i = 1 To ccop
                                    n11.print()
                                Next
                            Else
                                n11.print()
                            End If
                        End If
                    End If


                End If

            Next

        Else

            ' Without category splitting, the whole order is built as one ticket, with empty
            ' category arguments, into iline and dr7.
            n1.fontsize = WELSALIXAdmin3x.varItemFontSize
            Dim iline As String
            iline = n1.prepareKitchenItemStringKitchenLayout(posuuid, "", "", "", True, dr7, 0, 0)
            If WELSALIXAdmin3x.varSeparateEachItem Then

                ' Same separate-item handling as in category mode, on the main item printer with
                ' the global copy count.
                If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                    Dim rpt0 As New clsReportDB
                    With rpt0
                        For Each dsa As DataSet In dr7.Values
                            Dim report1 As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                            report1.DataSource = dsa
                            Dim printTool1 As New ReportPrintTool(report1)
                            If WELSALIXAdmin3x.varItemCopy > 0 Then
                                For i = 1 To WELSALIXAdmin3x.varItemCopy
                                    printTool1.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                Next
                            Else
                                printTool1.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                            End If
                        Next
                    End With
                Else
                    Dim arrString() As String = Split(iline, "(^-^)")
                    For Each dsd As String In arrString
                        n1.g_dataToPrint = dsd
                        If WELSALIXAdmin3x.varItemCopy > 0 Then
                            For i = 1 To WELSALIXAdmin3x.varItemCopy
                                n1.print()
                            Next
                        Else
                            n1.print()
                        End If
                    Next
                End If

            Else
                ' Custom layout with no item separation prints dr7 as a single report.
                If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then

                    Dim rpt0 As New clsReportDB

                    Dim report1 As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                    report1.DataSource = dr7
                    Dim printTool1 As New ReportPrintTool(report1)
                    If WELSALIXAdmin3x.varItemCopy > 0 Then
                        For i = 1 To WELSALIXAdmin3x.varItemCopy
                            printTool1.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                        Next
                    Else
                        printTool1.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                    End If
                Else
                    ' Text layout: the full order ticket is printed on the main item printer.
                    n1.g_dataToPrint = iline

                    If WELSALIXAdmin3x.varItemCopy > 0 Then
                        For i = 1 To WELSALIXAdmin3x.varItemCopy
                            n1.print()
                        Next
                    Else
                        n1.print()
                    End If
                End If


            End If


            ' In this mode the second printer goes through pos_cls.checkPrintToItemPrinter like
            ' printers 3 to 6, all reusing iline and dr7 with their own settings and copy counts.
            pos_cls.checkPrintToItemPrinter(posuuid, iline, WELSALIXAdmin3x.var2ndItemPrinterSetting, WELSALIXAdmin3x.var2ndItemCopy, dr7, 0, 0)
            pos_cls.checkPrintToItemPrinter(posuuid, iline, WELSALIXAdmin3x.var3rdItemPrinterSetting, WELSALIXAdmin3x.var3rdItemCopy, dr7, 0, 0)
            pos_cls.checkPrintToItemPrinter(posuuid, iline, WELSALIXAdmin3x.var4thItemPrinterSetting, WELSALIXAdmin3x.var4thItemCopy, dr7, 0, 0)

            pos_cls.checkPrintToItemPrinter(posuuid, iline, WELSALIXAdmin3x.var5thItemPrinterSetting, WELSALIXAdmin3x.var5thItemCopy, dr7, 0, 0)

            pos_cls.checkPrintToItemPrinter(posuuid, iline, WELSALIXAdmin3x.var6thItemPrinterSetting, WELSALIXAdmin3x.var6thItemCopy, dr7, 0, 0)
        End If

    End Sub
#End Region
End Class
