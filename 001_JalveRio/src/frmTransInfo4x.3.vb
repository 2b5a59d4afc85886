' Prints kitchen tickets for the current order when the item-print button is clicked, either split
' by item category or as one ticket for the whole order. In category mode it queries the order's
' categories, looks up the printers for each category, sorts and optionally merges categories that
' share a printer, then prints each group. Printing goes through clsReportPrinter3x as delimited
' text, or through an XtraReport custom layout file when that layout is configured. Global
' settings on WELSALIXAdmin3x choose the mode, layout, copy counts and up to six item printers.
Imports System.Data
Imports System.Data.SqlServerCe
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository
Imports System.Management
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing


Partial Public Class frmTransInfo4x
    Inherits Form

    ''' <summary>
    ''' Everything runs in one pass: validate the order, build category/printer groups, then print
    ''' each group. The itemData variables are passed to prepareKitchenItemStringKitchenLayout,
    ''' which fills them with the data used as the custom-layout DataSource.
    ''' </summary>
    Private Sub btnPrintItem_Click(sender As Object, e As EventArgs) Handles btnPrintItem.Click
        Dim cmd As SqlCommand
        Dim itemData As Object = Nothing
        Dim itemData2nd As Object = Nothing
        Dim itemData3 As Object = Nothing
        Dim itemData4 As Object = Nothing
        ' An empty posuuid means no order has been saved yet, so there is nothing to query and the
        ' handler stops after the message.
        If posuuid = "" Then
            Dim msg = New frmTopMsgBox
            msg.showMsg("Please create order first.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        ' The message is only informational and does not stop the handler; the recent-only filter
        ' itself is applied in the SQL built below.
        If WELSALIXAdmin3x.varPrintRecent = True Then
            Dim tmsg As New frmTopMsgBox
            tmsg.showMsg("Print appended item enabled, this will print only recently added item", True, "Ok", True, "", False, "", False, 1300, False, True)
        End If
        Dim typeName As String = ""
        If dummy_source = True Then typeName = "_dummy"
        ' ############ Kitchen Item Print ############
        Dim kitchenItem As String = ""
        ' rp targets the main item printer and is reused by the no-printer-set groups and by the
        ' whole-order branch.
        cmd = getCmd()
        Dim rp As New clsReportPrinter3x(WELSALIXAdmin3x.varItemPrinterSetting)
        ' Category mode needs the connection open for the reader that follows; the other branch
        ' lets the prepare call fetch its own data.
        If WELSALIXAdmin3x.varCutItemCategory = True Then
            cmd.Connection.Open()
            Dim appendText As String = ""
            ' kitchenItem is still empty here, so this filter depends only on varPrintRecent. It
            ' keeps detail lines created at the order's last update time or whose quantity grew
            ' since the previous print.
            If kitchenItem = "" And WELSALIXAdmin3x.varPrintRecent = True Then
                appendText = " and (posdetail.datecreation in (select updatedate from pos where posuuid = @posuuid) or posdetail.itemqty > posdetail.itemqty_pre) "
            End If

            Dim prePaidItem As String = ""
            Dim prePaidItemSQL As String = ""
            ' When a prepaid item is configured, its lines are left out of the category list so it
            ' produces no kitchen ticket.
            prePaidItem = WELSALIX3x.getConfigPara("PREPAID_ITEM")
            If prePaidItem <> "" Then
                prePaidItemSQL = " and posdetail.itemuuid <> @prepaiditem "
            End If

            ' The first half of the union gives the categories of the order's detail lines; the
            ' second adds categories of items with a cancel notice in pos_progress_status, so
            ' cancellations also reach the kitchen. The outer group by categoryuuid merges a
            ' category found in both halves into one row. Items with no category share a null
            ' categoryuuid, which ToString turns into an empty string.
            cmd.CommandText = "select max(category) as category, categoryuuid from (Select max(c.category) as category, c.categoryuuid From posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid = @posuuid " & prePaidItemSQL & " " & appendText & " group by c.categoryuuid union select max(c.category) as category, c.categoryuuid from pos_progress_status pps left join inventoryitem i on i.itemuuid = pps.itemuuid left join itemcategory c on c.categoryuuid = i.categoryuuid where pps.posuuid = @posuuid and cancelnotice = '1' group by c.categoryuuid) a group by categoryuuid"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@posuuid", posuuid)
            ' The parameter is always added even when prePaidItemSQL is empty; an unused parameter
            ' does not affect the query.
            cmd.Parameters.AddWithValue("@prepaiditem", prePaidItem)
            Dim dr As Object = cmd.ExecuteReader
            Dim dt = New DataTable
            dt.Columns.Add("id")
            dt.Columns.Add("category")
            dt.Columns.Add("categoryuuid")
            dt.Columns.Add("printername")
            ' categoryPrinterArr is indexed by the id column of dt, so each row can still find its
            ' PrinterSettings object after dt is re-sorted by printer name.
            Dim categoryPrinterArr(100) As PrinterSettings
            Dim countPId As Integer = 0
            ' One row is written per category/printer pair: a category with no printer setting
            ' gets one row marked No Printer Set with a Nothing entry, and a category with two
            ' printers gets two rows with consecutive ids.
            While dr.Read
                Dim categoryUUid = dr.Item("categoryuuid").ToString
                Dim categoryPrinter = runningReceipt3x.getCategoryItemPrintSetting_arr(categoryUUid)
                Dim pr As PrinterSettings = Nothing
                If categoryPrinter Is Nothing Then
                    dt.Rows.Add(countPId, dr.Item("category").ToString, categoryUUid, "No Printer Set")
                    categoryPrinterArr(countPId) = pr
                    countPId += 1
                Else
                    For Each p In categoryPrinter
                        If p Is Nothing Then
                            pr = Nothing
                        Else
                            pr = p
                        End If
                        dt.Rows.Add(countPId, dr.Item("category").ToString, categoryUUid, pr.PrinterName)
                        categoryPrinterArr(countPId) = pr
                        countPId += 1
                    Next
                End If
            End While
            ' Reader and connection are closed before printing starts, since the prepare calls
            ' below run their own queries.
            dr.Close()
            cmd.Connection.Close()
            ' Sorting by printer name puts rows for the same printer next to each other, which the
            ' merge loop depends on because it only joins consecutive rows. ToTable copies the
            ' sorted view so the For Each walks rows in that order.
            dt.DefaultView.Sort = "printername asc"
            dt = dt.DefaultView.ToTable

            ' dtNew holds one row per ticket to print, and pArr(k) holds the printer for dtNew row
            ' k; both grow together so the index i used in the print loop matches in either mode.
            Dim dtNew = New DataTable
            dtNew.Columns.Add("category")
            dtNew.Columns.Add("categoryuuid")
            Dim pArr(100) As PrinterSettings
            Dim prCategory As String = ""
            Dim prCategoryUUID As String = ""
            Dim pr1 As PrinterSettings = Nothing
            Dim theLastPrinterName As String = ""
            Dim countPa As Integer = 0

            For Each dtRow As DataRow In dt.Rows
                ' Without merging, each category/printer row becomes its own ticket with its own
                ' printer.
                If WELSALIXAdmin3x.varCutItemCategoryNoMerge = True Then
                    dtNew.Rows.Add(New String() {dtRow.Item("category"), dtRow.Item("categoryuuid")})
                    pArr(countPa) = categoryPrinterArr(dtRow.Item("id"))
                    countPa += 1
                Else
                    ' A missing printer is compared under the label No Printer Set, so all
                    ' categories without a printer form one group.
                    Dim _p = categoryPrinterArr(dtRow.Item("id"))
                    Dim prName As String = ""
                    If _p Is Nothing Then
                        prName = "No Printer Set"
                    Else
                        prName = _p.PrinterName
                    End If
                    ' Consecutive rows with the same printer name are joined into comma-separated
                    ' category and uuid lists. Example: sorted rows Drinks on A, Desserts on A,
                    ' Mains on B give a first row Drinks,Desserts with pArr(0)=A, and Mains on B
                    ' is held in prCategory until a later row or the final flush writes it.
                    If theLastPrinterName = "" Or theLastPrinterName = prName Then
                        If prCategory = "" Then
                            prCategory = dtRow.Item("category")
                            prCategoryUUID = dtRow.Item("categoryuuid")
                            pr1 = categoryPrinterArr(dtRow.Item("id"))
                        Else
                            prCategory = prCategory & "," & dtRow.Item("category")
                            prCategoryUUID = prCategoryUUID & "," & dtRow.Item("categoryuuid")
                            pr1 = categoryPrinterArr(dtRow.Item("id"))
                        End If
                    Else
                        ' change printer
                        dtNew.Rows.Add(New String() {prCategory, prCategoryUUID})
                        ' When the printer name changes, the finished group is written with the
                        ' printer of its last row, and the current row starts a new group.
                        pArr(countPa) = pr1
                        countPa += 1
                        prCategory = dtRow.Item("category")
                        prCategoryUUID = dtRow.Item("categoryuuid")
                        pr1 = categoryPrinterArr(dtRow.Item("id"))
                    End If
                    ' Updated after every row so the next row is compared with the printer of the
                    ' row just handled.
                    theLastPrinterName = prName
                End If
            Next
            ' The last open group has no later printer change to flush it, so it is written here;
            ' countPa is not advanced because nothing follows.
            If prCategory <> "" Then
                dtNew.Rows.Add(New String() {prCategory, prCategoryUUID})
                pArr(countPa) = pr1
            End If

            ' Each dtNew row is one ticket; column 0 is the category list and column 1 the uuid
            ' list passed to the prepare call.
            For i = 0 To dtNew.Rows.Count - 1
                ' The setting is looked up again by the row's uuid text, which after merging may
                ' be a comma-joined list. A Nothing result sends the ticket to the main item
                ' printer and the extra item printers; otherwise pArr(i) is used.
                Dim categoryPrinter() As PrinterSettings = runningReceipt3x.getCategoryItemPrintSetting_arr(dtNew.Rows(i).Item(1).ToString)
                If categoryPrinter Is Nothing Then
                    rp.fontsize = WELSALIXAdmin3x.varItemFontSize

                    ' The returned text holds the ticket lines, with items separated by the (^-^)
                    ' marker, and itemData is filled for the custom-layout path.
                    Dim dataToPrint As String = rp.prepareKitchenItemStringKitchenLayout(posuuid, dtNew.Rows(i).Item(0).ToString, dtNew.Rows(i).Item(1).ToString, "", True, itemData, 0, 0)

                    ' Separate mode prints one ticket per item; combine mode prints the whole
                    ' group on one ticket.
                    If WELSALIXAdmin3x.varSeparateEachItem = True Then ' separate item
                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                            Dim rpt = New clsReportDB
                            ' In separate custom-layout mode itemData is enumerated through
                            ' Values, each value being a DataSet that feeds a freshly loaded copy
                            ' of the layout file.
                            For Each item As DataSet In itemData.Values
                                Dim xtra As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                xtra.DataSource = item
                                Dim printTool As New ReportPrintTool(xtra)
                                ' A copy count above zero prints that many times; zero or a
                                ' negative count still prints once. The same rule holds for every
                                ' copy check in this handler.
                                If WELSALIXAdmin3x.varItemCopy > 0 Then
                                    For j = 1 To WELSALIXAdmin3x.varItemCopy
                                        printTool.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                    Next
                                Else
                                    printTool.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                End If
                            Next
                        Else
                            ' The prepared text is split on the item marker, and each part becomes
                            ' rp's print buffer in turn, giving one slip per item.
                            Dim arr() As String = Split(dataToPrint, "(^-^)")
                            Dim strx As String
                            For Each strx In arr
                                rp.g_dataToPrint = strx
                                If WELSALIXAdmin3x.varItemCopy > 0 Then
                                    For j = 1 To WELSALIXAdmin3x.varItemCopy
                                        rp.print()
                                    Next
                                Else
                                    rp.print()
                                End If
                            Next
                        End If
                    Else ' combine item
                        ' The buffer is set before the layout check, so the text path below prints
                        ' the whole group as one slip.
                        rp.g_dataToPrint = dataToPrint
                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then

                            Dim rpt = New clsReportDB
                            Dim xtra As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                            xtra.DataSource = (itemData)
                            Dim printTool As New ReportPrintTool(xtra)
                            If WELSALIXAdmin3x.varItemCopy > 0 Then
                                For j = 1 To WELSALIXAdmin3x.varItemCopy
                                    printTool.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                Next
                            Else
                                printTool.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                            End If

                        Else   ' not custom layout
                            If WELSALIXAdmin3x.varItemCopy > 0 Then
                                For j = 1 To WELSALIXAdmin3x.varItemCopy
                                    rp.print()
                                Next
                            Else
                                rp.print()
                            End If
                        End If
                    End If
                    ' Errors from the second printer are shown in a message box and do not stop
                    ' the calls to the third to sixth printers that follow.
                    Try
                        ' The second printer is only used when its setting exists; it gets its own
                        ' report printer and its own prepared data, with copies taken from
                        ' var2ndItemCopy.
                        If WELSALIXAdmin3x.var2ndItemPrinterSetting IsNot Nothing Then
                            Dim rp2nd As New clsReportPrinter3x(WELSALIXAdmin3x.var2ndItemPrinterSetting)
                            rp2nd.fontsize = WELSALIXAdmin3x.varItemFontSize
                            Dim dataToPrint2nd As String = rp2nd.prepareKitchenItemStringKitchenLayout(posuuid, dtNew.Rows(i).Item(0).ToString, dtNew.Rows(i).Item(1).ToString, "", True, itemData2nd, 0, 0)
                            If WELSALIXAdmin3x.varSeparateEachItem = True Then
                                If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                    Dim rpt = New clsReportDB
                                    For Each item As DataSet In itemData2nd.Values
                                        Dim xtra As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                        xtra.DataSource = item
                                        Dim printTool As New ReportPrintTool(xtra)
                                        If WELSALIXAdmin3x.var2ndItemCopy > 0 Then
                                            For j = 1 To WELSALIXAdmin3x.var2ndItemCopy
                                                printTool.Print(WELSALIXAdmin3x.var2ndItemPrinterSetting.PrinterName)
                                            Next
                                        Else
                                            printTool.Print(WELSALIXAdmin3x.var2ndItemPrinterSetting.PrinterName)
                                        End If
                                    Next
                                Else 'noraml
                                    ' Each part of the split text is loaded into rp2nd and printed
                                    ' with the second printer's copy count.
                                    Dim arr() As String = Split(dataToPrint, "(^-^)")
                                    Dim strx As String

                                    For Each strx In arr
                                        rp2nd.g_dataToPrint = strx
                                        If WELSALIXAdmin3x.var2ndItemCopy > 0 Then
                                            For j = 1 To WELSALIXAdmin3x.var2ndItemCopy
                                                rp2nd.print()
                                            Next
                                        Else
                                            rp2nd.print()
                                        End If
                                    Next
                                End If
                            Else
                                If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then

                                    Dim rpt = New clsReportDB
                                    Dim xtra As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)

                                    xtra.DataSource = (itemData2nd)
                                    Dim printTool As New ReportPrintTool(xtra)
                                    If WELSALIXAdmin3x.var2ndItemCopy > 0 Then
                                        For j = 1 To WELSALIXAdmin3x.var2ndItemCopy
                                            printTool.Print(WELSALIXAdmin3x.var2ndItemPrinterSetting.PrinterName)
                                        Next
                                    Else
                                        printTool.Print(WELSALIXAdmin3x.var2ndItemPrinterSetting.PrinterName)
                                    End If
                                Else
                                    rp2nd.g_dataToPrint = dataToPrint
                                    If WELSALIXAdmin3x.var2ndItemCopy > 0 Then
                                        For j = 1 To WELSALIXAdmin3x.var2ndItemCopy
                                            rp2nd.print()
                                        Next
                                    Else
                                        rp2nd.print()
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                    ' The third to sixth item printers get the same ticket through
                    ' checkPrintToItemPrinter, called with the main printer's text and item data.
                    pos_cls.checkPrintToItemPrinter(posuuid, dataToPrint, WELSALIXAdmin3x.var3rdItemPrinterSetting, WELSALIXAdmin3x.var3rdItemCopy, itemData, 0, 0)
                    pos_cls.checkPrintToItemPrinter(posuuid, dataToPrint, WELSALIXAdmin3x.var4thItemPrinterSetting, WELSALIXAdmin3x.var4thItemCopy, itemData, 0, 0)
                    pos_cls.checkPrintToItemPrinter(posuuid, dataToPrint, WELSALIXAdmin3x.var5thItemPrinterSetting, WELSALIXAdmin3x.var5thItemCopy, itemData, 0, 0)
                    pos_cls.checkPrintToItemPrinter(posuuid, dataToPrint, WELSALIXAdmin3x.var6thItemPrinterSetting, WELSALIXAdmin3x.var6thItemCopy, itemData, 0, 0)
                Else
                    ' pArr(i) is the printer chosen for this ticket, by row in no-merge mode or by
                    ' group in merge mode.
                    Dim _p = pArr(i)
                    Dim rp3 = New clsReportPrinter3x(_p)
                    rp3.fontsize = WELSALIXAdmin3x.varItemFontSize
                    Dim dataToPrint3 As String = rp3.prepareKitchenItemStringKitchenLayout(posuuid, dtNew.Rows(i).Item(0).ToString, dtNew.Rows(i).Item(1).ToString, "", True, itemData3, 0, 0)
                    If WELSALIXAdmin3x.varSeparateEachItem = True Then ' separate item
                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then


                            Dim rpt = New clsReportDB

                            ' The copy count comes from the category and printer pair, so the same
                            ' category can print different numbers of copies on different
                            ' printers.
                            Dim copy = pos_cls.getCategoryPrintCopy(dtNew.Rows(i).Item(1).ToString, _p.PrinterName)
                            For Each item As DataSet In itemData3.Values
                                ' Create an instance of the XtraReport
                                Dim xtra As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                xtra.DataSource = item
                                Dim printTool As New ReportPrintTool(xtra)
                                If copy > 0 Then
                                    For j = 1 To copy
                                        printTool.Print(_p.PrinterName)
                                    Next
                                Else
                                    printTool.Print(_p.PrinterName)
                                End If
                            Next
                        Else
                            ' Text mode splits the ticket on the item marker and prints each part
                            ' with the category copy count.
                            Dim arr() As String = Split(dataToPrint3, "(^-^)")
                            Dim strx As String
                            For Each strx In arr
                                rp3.g_dataToPrint = strx
                                ' The copy count is read again for each part; its inputs do not
                                ' change inside the loop.
                                Dim copy = pos_cls.getCategoryPrintCopy(dtNew.Rows(i).Item(1).ToString, _p.PrinterName)
                                If copy > 0 Then
                                    For j = 1 To copy
                                        rp3.print()
                                    Next
                                Else
                                    rp3.print()
                                End If
                            Next
                        End If

                    Else ' combine item
                        ' Combine mode sends all of itemData3 to one layout, or all of
                        ' dataToPrint3 to one text slip.
                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then

                            Dim rpt = New clsReportDB
                            Dim xtra As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)

                            xtra.DataSource = (itemData3)
                            ' The copy count is read from the first uuid column, which in merge
                            ' mode may hold several comma-joined uuids.
                            Dim copy = pos_cls.getCategoryPrintCopy(dtNew.Rows(i).Item(1).ToString, _p.PrinterName)
                            Dim printTool As New ReportPrintTool(xtra)
                            If copy > 0 Then
                                For j = 1 To copy
                                    printTool.Print(_p.PrinterName)
                                Next
                            Else
                                printTool.Print(_p.PrinterName)
                            End If


                        Else
                            rp3.g_dataToPrint = dataToPrint3
                            Dim copy = pos_cls.getCategoryPrintCopy(dtNew.Rows(i).Item(1).ToString, _p.PrinterName)
                            If copy > 0 Then
                                For j = 1 To copy
                                    rp3.print()
                                Next
                            Else
                                rp3.print()
                            End If
                        End If

                    End If
                End If
            Next
        Else
            ' Without category cutting, the whole order is printed as one ticket on the main item
            ' printer, followed by the second to sixth printers.
            rp.fontsize = WELSALIXAdmin3x.varItemFontSize

            ' Empty category and uuid arguments ask for the whole order rather than one category.
            Dim dataToPrint4 As String = rp.prepareKitchenItemStringKitchenLayout(posuuid, "", "", "", True, itemData4, 0, 0)
            ' The same separate/combine and custom-layout/text choices as in the category branch
            ' apply, with varItemCopy as the copy count.
            If WELSALIXAdmin3x.varSeparateEachItem = True Then ' separate item
                If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                    Dim rpt = New clsReportDB

                    For Each item As DataSet In itemData4.Values
                        ' Create an instance of the XtraReport
                        Dim xtra As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                        xtra.DataSource = item
                        Dim printTool As New ReportPrintTool(xtra)
                        If WELSALIXAdmin3x.varItemCopy > 0 Then
                            For j = 1 To WELSALIXAdmin3x.varItemCopy
                                printTool.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                            Next
                        Else
                            printTool.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                        End If
                    Next
                Else
                    Dim arr() As String = Split(dataToPrint4, "(^-^)")
                    Dim strx As String

                    For Each strx In arr
                        rp.g_dataToPrint = strx
                        If WELSALIXAdmin3x.varItemCopy > 0 Then
                            For j = 1 To WELSALIXAdmin3x.varItemCopy
                                rp.print()
                            Next
                        Else
                            rp.print()
                        End If
                    Next
                End If
            Else
                If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                    Dim rpt = New clsReportDB
                    Dim xtra As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)

                    xtra.DataSource = (itemData4)
                    Dim printTool As New ReportPrintTool(xtra)
                    If WELSALIXAdmin3x.varItemCopy > 0 Then
                        For j = 1 To WELSALIXAdmin3x.varItemCopy
                            printTool.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                        Next
                    Else
                        printTool.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                    End If
                Else
                    rp.g_dataToPrint = dataToPrint4
                    If WELSALIXAdmin3x.varItemCopy > 0 Then
                        For j = 1 To WELSALIXAdmin3x.varItemCopy
                            rp.print()
                        Next
                    Else
                        rp.print()
                    End If
                End If
            End If
            ' Here the second printer also goes through checkPrintToItemPrinter, together with the
            ' third to sixth, all using the whole-order text and itemData4.
            pos_cls.checkPrintToItemPrinter(posuuid, dataToPrint4, WELSALIXAdmin3x.var2ndItemPrinterSetting, WELSALIXAdmin3x.var2ndItemCopy, itemData4, 0, 0)
            pos_cls.checkPrintToItemPrinter(posuuid, dataToPrint4, WELSALIXAdmin3x.var3rdItemPrinterSetting, WELSALIXAdmin3x.var3rdItemCopy, itemData4, 0, 0)
            pos_cls.checkPrintToItemPrinter(posuuid, dataToPrint4, WELSALIXAdmin3x.var4thItemPrinterSetting, WELSALIXAdmin3x.var4thItemCopy, itemData4, 0, 0)
            pos_cls.checkPrintToItemPrinter(posuuid, dataToPrint4, WELSALIXAdmin3x.var5thItemPrinterSetting, WELSALIXAdmin3x.var5thItemCopy, itemData4, 0, 0)
            pos_cls.checkPrintToItemPrinter(posuuid, dataToPrint4, WELSALIXAdmin3x.var6thItemPrinterSetting, WELSALIXAdmin3x.var6thItemCopy, itemData4, 0, 0)
        End If
    End Sub

End Class
