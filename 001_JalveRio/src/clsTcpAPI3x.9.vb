' Prints the kitchen tickets for one sale, identified by posuuid, and sends them to the item
' printers. When category cutting is on, it reads the sale's categories from the database and maps
' each category to its printers through runningReceipt3x. It sorts the results by printer name and
' either keeps each category as its own job or merges categories that share a printer into one
' comma-joined job. Each job is rendered by
' clsReportPrinter3x.prepareKitchenItemStringKitchenLayout and printed as plain text or through a
' DevExpress custom report layout. When category cutting is off, the whole order is rendered once
' and sent to the main item printer and then to the 2nd to 6th printers through
' pos_cls.checkPrintToItemPrinter. All switches, copy counts and printer settings are read from
' the shared WELSALIXAdmin3x values.
Imports System.Data.SqlClient
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing
Imports System.Web
Imports MySql.Data.MySqlClient
Imports JalveRio.clsNTS.modJSON
Imports DevExpress.XtraReports.UI
Imports JalveRio.ServerLocation
Imports DevExpress.XtraEditors
Imports JalveRio.Ticketing
Imports JalveRio.API.BMSOCKETSERVICE
Imports System.ServiceModel
Partial Public Class clsTcpAPI3x


    ''' <summary>
    ''' A non-zero disablePrintRecentTemp turns off the "recent lines only" filter even when
    ''' varPrintRecent is set. previousTable and newTable are passed unchanged to every layout call
    ''' and to every checkPrintToItemPrinter call.
    ''' </summary>
    Private Sub printKitchenItem(posuuid As String, Optional disablePrintRecentTemp As Integer = 0, Optional previousTable As Integer = 0, Optional newTable As Integer = 0)
        ' The connection of this command is opened only in the category-cut branch, and it is
        ' closed once the category reader has been drained.
        Dim cmd3 As SqlCommand = getCmd()

        ' This printer object is bound to the main item printer. It serves category jobs whose
        ' category has no printer of its own, and the uncut branch.
        Dim kitchenitem As New clsReportPrinter3x(WELSALIXAdmin3x.varItemPrinterSetting)

        ' The SqlDataReader is held as Object, so Read, Item and Close are resolved late, at run
        ' time.
        Dim ds_Item As Object
        If WELSALIXAdmin3x.varCutItemCategory Then
            cmd3.Connection.Open()

            Dim xSQLExtra As String = ""
            ' The recent filter keeps only lines created at the sale's last update time, or lines
            ' whose quantity grew past itemqty_pre. A reprint after adding items therefore covers
            ' only the new or increased lines. VB And evaluates both sides, which is harmless here
            ' because both sides are plain values.
            If WELSALIXAdmin3x.varPrintRecent And disablePrintRecentTemp = 0 Then
                xSQLExtra = " and (posdetail.datecreation in (select updatedate from pos where posuuid = @posuuid) or posdetail.itemqty > posdetail.itemqty_pre) "
            End If

            Dim xSQLEX As String = ""
            Dim xPrepaidID As String = pos_cls.dic_prepaid_item
            Dim xRedemptionID As String = pos_cls.dic_redemption_item
            ' The prepaid and redemption items are excluded. Each parameter is added only when its
            ' SQL fragment is added, so the SQL text and the parameter list stay in step.
            If xPrepaidID <> "" Then
                xSQLEX = xSQLEX & " and posdetail.itemuuid <> @prepaiditem "
                cmd3.Parameters.AddWithValue("@prepaiditem", xPrepaidID)
            End If
            If xRedemptionID <> "" Then
                xSQLEX = xSQLEX & " and posdetail.itemuuid <> @redemptionitem "
                cmd3.Parameters.AddWithValue("@redemptionitem", xRedemptionID)
            End If
            cmd3.Parameters.AddWithValue("@posuuid", posuuid)
            ' The first half of the union lists categories of the sale's lines, with the exclusion
            ' and recent filters applied. The second half adds categories of lines marked
            ' cancelnotice = '1', so cancellations still reach a printer. The outer group by
            ' leaves one row per categoryuuid. Lines with no matching item or category come back
            ' under a null categoryuuid, and ToString turns that null into an empty string.
            cmd3.CommandText = "select max(category) as category, categoryuuid from " &
    "(Select max(c.category) as category, c.categoryuuid From posdetail " &
    "Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid " &
    "Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid " &
    "Where posdetail.posuuid = @posuuid " & xSQLEX & " " & xSQLExtra & " group by c.categoryuuid " &
    "union " &
    "select max(c.category) as category, c.categoryuuid from pos_progress_status pps " &
    "left join inventoryitem i on i.itemuuid = pps.itemuuid " &
    "left join itemcategory c on c.categoryuuid = i.categoryuuid " &
    "where pps.posuuid = @posuuid and cancelnotice = '1' " &
    "group by c.categoryuuid) a " &
    "group by categoryuuid"
            ds_Item = cmd3.ExecuteReader

            ' Each row of this table is one category-printer pair. The id column is the row's
            ' index into arrPrinterList, because the table itself stores only the printer name as
            ' text.
            Dim newDT As New DataTable
            newDT.Columns.Add("id")
            newDT.Columns.Add("category")
            newDT.Columns.Add("categoryuuid")
            newDT.Columns.Add("printername")

            ' The array holds indexes 0 to 100, and x advances once per category-printer pair
            ' added.
            Dim arrPrinterList(0 To 100) As System.Drawing.Printing.PrinterSettings
            Dim x As Integer = 0
            Do While ds_Item.Read
                Dim categoryuuid As String = ds_Item.Item("categoryuuid").ToString
                ' The call returns either an array of printer settings or Nothing. For example,
                ' Drinks mapped to Bar and Food mapped to Kitchen and Bar give rows 0 Drinks/Bar,
                ' 1 Food/Kitchen and 2 Food/Bar.
                Dim categoryPrinter() As System.Drawing.Printing.PrinterSettings = runningReceipt3x.getCategoryItemPrintSetting_arr(categoryuuid)

                Dim PrinterName As PrinterSettings = Nothing
                If categoryPrinter Is Nothing Then
                    ' A category with no printer array still gets one row, labelled "No Printer
                    ' Set", paired with a Nothing entry in arrPrinterList.
                    newDT.Rows.Add(New Object() {x, ds_Item.Item("category").ToString, categoryuuid, "No Printer Set"})
                    arrPrinterList(x) = PrinterName
                    x = x + 1
                Else
                    For Each xPrinter In categoryPrinter
                        If xPrinter Is Nothing Then
                            PrinterName = Nothing
                        Else
                            PrinterName = xPrinter
                        End If
                        newDT.Rows.Add(New Object() {x, ds_Item.Item("category").ToString, categoryuuid, PrinterName.PrinterName})
                        arrPrinterList(x) = PrinterName
                        x = x + 1
                    Next
                End If



            Loop

            ' The reader is closed before the connection, because a SqlConnection with an open
            ' reader cannot run further commands.
            ds_Item.Close()

            cmd3.Connection.Close()

            ' Sorting by printer name puts rows that share a printer next to each other, which the
            ' merge loop below relies on. The columns are untyped, so the sort is a string sort,
            ' and "No Printer Set" sorts in among the real names. The id column survives the
            ' ToTable copy, so lookups in arrPrinterList still work.
            newDT.DefaultView.Sort = "printername asc"
            newDT = newDT.DefaultView.ToTable

            ' Each row of this table is one print job: the category names and uuids, which may be
            ' comma-joined. comboDTprinter(i) holds the printer for job i.
            Dim comboDT As New DataTable
            comboDT.Columns.Add("category")
            comboDT.Columns.Add("categoryuuid")

            Dim comboDTprinter(0 To 100) As System.Drawing.Printing.PrinterSettings
            Dim comboStr As String = ""
            Dim comboUUIDStr As String = ""
            Dim comboPrinterSetting As System.Drawing.Printing.PrinterSettings = Nothing
            Dim printerNameStr As String = ""
            Dim i As Integer = 0
            For Each dv As DataRow In newDT.Rows
                If WELSALIXAdmin3x.varCutItemCategoryNoMerge Then
                    comboDT.Rows.Add(New String() {dv.Item("category"), dv.Item("categoryuuid")})
                    ' With no-merge set, every category-printer pair becomes its own job. The id
                    ' value is text, and VB converts it to an array index.
                    comboDTprinter(i) = arrPrinterList(dv.Item("id"))
                    i = i + 1
                Else
                    ' Merge mode joins consecutive rows that carry the same printer name. With the
                    ' example above, the sorted rows are Drinks/Bar, Food/Bar and Food/Kitchen,
                    ' which produce the jobs "Drinks,Food" on Bar and "Food" on Kitchen.
                    Dim xPrinter As System.Drawing.Printing.PrinterSettings = arrPrinterList(dv.Item("id"))

                    Dim xPrinterName As String = ""
                    If xPrinter Is Nothing Then
                        xPrinterName = "No Printer Set"
                    Else
                        xPrinterName = xPrinter.PrinterName
                    End If

                    ' printerNameStr is empty only before the first row. Printers are compared by
                    ' name, so every printer-less row falls under "No Printer Set".
                    If printerNameStr = "" Or printerNameStr = xPrinterName Then
                        If comboStr = "" Then
                            comboStr = dv.Item("category")
                            comboUUIDStr = dv.Item("categoryuuid")
                            ' All rows in a group share one printer name, so the group keeps the
                            ' printer settings of its most recent row.
                            comboPrinterSetting = arrPrinterList(dv.Item("id"))
                        Else
                            comboStr = comboStr & "," & dv.Item("category")
                            comboUUIDStr = comboUUIDStr & "," & dv.Item("categoryuuid")
                            comboPrinterSetting = arrPrinterList(dv.Item("id"))
                        End If
                    Else
                        ' A change of printer closes the current group as a job and starts a new
                        ' group from this row.
                        comboDT.Rows.Add({comboStr, comboUUIDStr})
                        comboDTprinter(i) = comboPrinterSetting
                        i = i + 1
                        comboStr = dv.Item("category")
                        comboUUIDStr = dv.Item("categoryuuid")
                        comboPrinterSetting = arrPrinterList(dv.Item("id"))
                    End If
                    ' The name is remembered after every row so the next row can be compared
                    ' against it.
                    printerNameStr = xPrinterName
                End If


            Next


            ' This adds the last open group. comboStr stays empty when no rows were read, and also
            ' in no-merge mode, where every row was already added as a job.
            If comboStr <> "" Then
                comboDT.Rows.Add({comboStr, comboUUIDStr})
                comboDTprinter(i) = comboPrinterSetting
            End If


            ' x is reused here as the job index. The lookup uses the job's uuid text, which for a
            ' merged job is the comma-joined list. A Nothing result sends the job to the main
            ' printer path; anything else sends it to comboDTprinter(x).
            For x = 0 To comboDT.Rows.Count - 1
                Dim xPrinter() As System.Drawing.Printing.PrinterSettings = runningReceipt3x.getCategoryItemPrintSetting_arr(comboDT.Rows(x).Item(1).ToString)

                If xPrinter Is Nothing Then
                    kitchenitem.fontsize = WELSALIXAdmin3x.varItemFontSize
                    Dim p_CustomPrintData As Object
                    ' The True argument marks a category-cut call. After the call,
                    ' p_CustomPrintData is read in two ways: as a collection whose Values are
                    ' DataSets when items are separated, or as a single report data source
                    ' otherwise.
                    Dim itemString As String = kitchenitem.prepareKitchenItemStringKitchenLayout(posuuid, comboDT.Rows(x).Item(0).ToString, comboDT.Rows(x).Item(1).ToString, "", True, p_CustomPrintData, previousTable, newTable)
                    ' An empty string means the job has nothing to print, and it skips every
                    ' printer, including the 2nd to 6th.
                    If itemString <> "" Then

                        ' In separate-each-item mode, the text is split on the "(^-^)" marker and
                        ' each piece prints as its own ticket. In custom layout mode, each DataSet
                        ' becomes its own report instead.
                        If WELSALIXAdmin3x.varSeparateEachItem Then 'print each item

                            ' A copy count of zero silences the main printer only; the 2nd to 6th
                            ' printers below still run.
                            If WELSALIXAdmin3x.varItemCopy > 0 Then
                                If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                    Dim cTableDB As New clsReportDB
                                    For Each dSet As DataSet In p_CustomPrintData.Values
                                        ' The layout file is loaded again for each DataSet, so
                                        ' every ticket gets a fresh report instance bound to its
                                        ' own data.
                                        Dim xrep As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                        xrep.DataSource = dSet
                                        Dim printtool As New ReportPrintTool(xrep)
                                        For q As Integer = 1 To WELSALIXAdmin3x.varItemCopy
                                            ' Each copy is a separate Print call to the named
                                            ' printer.
                                            printtool.[Print](WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                        Next
                                    Next
                                Else
                                    For Each Str As String In Split(itemString, "(^-^)")
                                        kitchenitem.g_dataToPrint = Str
                                        For q As Integer = 1 To WELSALIXAdmin3x.varItemCopy
                                            kitchenitem.print()
                                        Next
                                    Next
                                End If

                            End If
                        Else
                            ' In whole-ticket mode, the entire text is printed as a single ticket.
                            kitchenitem.g_dataToPrint = itemString

                            If WELSALIXAdmin3x.varItemCopy > 0 Then
                                If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                    Dim cTableDB As New clsReportDB
                                    Dim xrep As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                    xrep.DataSource = p_CustomPrintData
                                    Dim printtool As New ReportPrintTool(xrep)
                                    For q As Integer = 1 To WELSALIXAdmin3x.varItemCopy
                                        printtool.[Print](WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                    Next
                                Else
                                    For a As Integer = 1 To WELSALIXAdmin3x.varItemCopy
                                        kitchenitem.print()
                                    Next
                                End If
                            End If
                        End If

                        ' An error on the second printer is shown in a message box instead of
                        ' propagating, so the 3rd to 6th printers still get their copies.
                        Try
                            If WELSALIXAdmin3x.var2ndItemPrinterSetting IsNot Nothing Then
                                ' The second printer gets its own printer object and its own
                                ' layout call, which fills p_CustomPrintData2 for the custom
                                ' layout path.
                                Dim kitchenitem2 As New clsReportPrinter3x(WELSALIXAdmin3x.var2ndItemPrinterSetting)
                                kitchenitem2.fontsize = WELSALIXAdmin3x.varItemFontSize
                                Dim p_CustomPrintData2 As Object
                                Dim itemString2 As String = kitchenitem2.prepareKitchenItemStringKitchenLayout(posuuid, comboDT.Rows(x).Item(0).ToString, comboDT.Rows(x).Item(1).ToString, "", True, p_CustomPrintData2, previousTable, newTable)
                                If WELSALIXAdmin3x.varSeparateEachItem Then 'print each item

                                    If WELSALIXAdmin3x.var2ndItemCopy > 0 Then
                                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                            Dim cTableDB As New clsReportDB
                                            For Each dSet As DataSet In p_CustomPrintData2.Values
                                                Dim xrep As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                                xrep.DataSource = dSet
                                                Dim printtool As New ReportPrintTool(xrep)
                                                For q As Integer = 1 To WELSALIXAdmin3x.var2ndItemCopy
                                                    printtool.[Print](WELSALIXAdmin3x.var2ndItemPrinterSetting.PrinterName)
                                                Next
                                            Next
                                        Else
                                            For Each Str As String In Split(itemString, "(^-^)")
                                                kitchenitem2.g_dataToPrint = Str
                                                For q As Integer = 1 To WELSALIXAdmin3x.var2ndItemCopy
                                                    kitchenitem2.print()
                                                Next
                                            Next
                                        End If
                                    End If
                                Else
                                    kitchenitem2.g_dataToPrint = itemString

                                    If WELSALIXAdmin3x.var2ndItemCopy > 0 Then
                                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                            Dim cTableDB As New clsReportDB
                                            Dim xrep As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                            xrep.DataSource = p_CustomPrintData2
                                            Dim printtool As New ReportPrintTool(xrep)
                                            For q As Integer = 1 To WELSALIXAdmin3x.var2ndItemCopy
                                                printtool.[Print](WELSALIXAdmin3x.var2ndItemPrinterSetting.PrinterName)
                                            Next
                                        Else
                                            For a As Integer = 1 To WELSALIXAdmin3x.var2ndItemCopy
                                                kitchenitem2.print()
                                            Next
                                        End If
                                    End If
                                End If
                            End If

                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try

                        ' The 3rd to 6th printers receive the same text and report data as the
                        ' main printer. checkPrintToItemPrinter receives each printer's setting
                        ' and copy count.
                        pos_cls.checkPrintToItemPrinter(posuuid, itemString, WELSALIXAdmin3x.var3rdItemPrinterSetting, WELSALIXAdmin3x.var3rdItemCopy, p_CustomPrintData, previousTable, newTable)
                        pos_cls.checkPrintToItemPrinter(posuuid, itemString, WELSALIXAdmin3x.var4thItemPrinterSetting, WELSALIXAdmin3x.var4thItemCopy, p_CustomPrintData, previousTable, newTable)
                        pos_cls.checkPrintToItemPrinter(posuuid, itemString, WELSALIXAdmin3x.var5thItemPrinterSetting, WELSALIXAdmin3x.var5thItemCopy, p_CustomPrintData, previousTable, newTable)
                        pos_cls.checkPrintToItemPrinter(posuuid, itemString, WELSALIXAdmin3x.var6thItemPrinterSetting, WELSALIXAdmin3x.var6thItemCopy, p_CustomPrintData, previousTable, newTable)
                    End If

                Else
                    ' A category that has its own printer prints only there, with no 2nd to 6th
                    ' printer copies, using the settings captured when the job was built.
                    Dim comboPrinter As System.Drawing.Printing.PrinterSettings = comboDTprinter(x)
                    Dim kitchenitemCustom As New clsReportPrinter3x(comboPrinter)
                    kitchenitemCustom.fontsize = WELSALIXAdmin3x.varItemFontSize
                    Dim p_CustomPrintData As Object
                    Dim itemString As String = kitchenitemCustom.prepareKitchenItemStringKitchenLayout(posuuid, comboDT.Rows(x).Item(0).ToString, comboDT.Rows(x).Item(1).ToString, "", True, p_CustomPrintData, previousTable, newTable)
                    If itemString <> "" Then

                        If WELSALIXAdmin3x.varSeparateEachItem Then 'print each item

                            ' The copy count comes per category uuid and printer name from
                            ' pos_cls.getCategoryPrintCopy, and zero skips the job.
                            Dim itemCopyCustom As Integer = pos_cls.getCategoryPrintCopy(comboDT.Rows(x).Item(1).ToString, comboPrinter.PrinterName)
                            If itemCopyCustom > 0 Then
                                If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                    Dim cTableDB As New clsReportDB
                                    For Each dSet As DataSet In p_CustomPrintData.Values
                                        Dim xrep As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                        xrep.DataSource = dSet
                                        Dim printtool As New ReportPrintTool(xrep)
                                        For q As Integer = 1 To itemCopyCustom
                                            printtool.[Print](comboPrinter.PrinterName)
                                        Next
                                    Next
                                Else
                                    For Each Str As String In Split(itemString, "(^-^)")
                                        kitchenitemCustom.g_dataToPrint = Str
                                        For a As Integer = 1 To itemCopyCustom
                                            kitchenitemCustom.print()
                                        Next
                                    Next
                                End If

                            End If
                        Else
                            ' The whole text is loaded into this printer object so that each print
                            ' call below sends the full ticket.
                            kitchenitemCustom.g_dataToPrint = itemString

                            ' This is the same per-category copy lookup as in separate-item mode,
                            ' and zero again skips the job.
                            Dim itemCopyCustom As Integer = pos_cls.getCategoryPrintCopy(comboDT.Rows(x).Item(1).ToString, comboPrinter.PrinterName)
                            If itemCopyCustom > 0 Then
                                If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                                    Dim cTableDB As New clsReportDB
                                    Dim xrep As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                    xrep.DataSource = p_CustomPrintData
                                    Dim printtool As New ReportPrintTool(xrep)
                                    For q As Integer = 1 To itemCopyCustom
                                        printtool.[Print](comboPrinter.PrinterName)
                                    Next
                                Else
                                    For a As Integer = 1 To itemCopyCustom
                                        kitchenitemCustom.print()
                                    Next
                                End If

                            End If
                        End If
                    End If
                End If

            Next


        Else 'no category cut
            ' With no category cut, the whole order is rendered once: empty category arguments and
            ' False ask for every line.
            kitchenitem.fontsize = WELSALIXAdmin3x.varItemFontSize
            Dim p_CustomPrintData As Object
            Dim itemString As String = kitchenitem.prepareKitchenItemStringKitchenLayout(posuuid, "", "", "", False, p_CustomPrintData, previousTable, newTable)
            ' The full text is loaded here so that the whole-ticket path below can print it
            ' without setting it again.
            kitchenitem.g_dataToPrint = itemString

            If itemString <> "" Then
                If WELSALIXAdmin3x.varSeparateEachItem Then 'print each item
                    If WELSALIXAdmin3x.varItemCopy > 0 Then
                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                            Dim cTableDB As New clsReportDB
                            For Each dSet As DataSet In p_CustomPrintData.Values
                                Dim xrep As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                xrep.DataSource = dSet
                                Dim printtool As New ReportPrintTool(xrep)
                                For q As Integer = 1 To WELSALIXAdmin3x.varItemCopy
                                    printtool.[Print](WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                                Next
                            Next
                        Else
                            For Each Str As String In Split(itemString, "(^-^)")
                                kitchenitem.g_dataToPrint = Str
                                For q As Integer = 1 To WELSALIXAdmin3x.varItemCopy
                                    kitchenitem.print()
                                Next
                            Next
                        End If

                    End If
                Else
                    If WELSALIXAdmin3x.varItemCopy > 0 Then
                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                            Dim cTableDB As New clsReportDB
                            Dim xrep As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                            xrep.DataSource = p_CustomPrintData
                            Dim printtool As New ReportPrintTool(xrep)
                            For q As Integer = 1 To WELSALIXAdmin3x.varItemCopy
                                printtool.[Print](WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
                            Next
                        Else
                            For a As Integer = 1 To WELSALIXAdmin3x.varItemCopy
                                kitchenitem.print()
                            Next
                        End If

                    End If
                End If

                ' In this branch the second printer goes through checkPrintToItemPrinter like the
                ' others, rather than through the inline block used when categories are cut.
                pos_cls.checkPrintToItemPrinter(posuuid, itemString, WELSALIXAdmin3x.var2ndItemPrinterSetting, WELSALIXAdmin3x.var2ndItemCopy, p_CustomPrintData, previousTable, newTable)
                pos_cls.checkPrintToItemPrinter(posuuid, itemString, WELSALIXAdmin3x.var3rdItemPrinterSetting, WELSALIXAdmin3x.var3rdItemCopy, p_CustomPrintData, previousTable, newTable)
                pos_cls.checkPrintToItemPrinter(posuuid, itemString, WELSALIXAdmin3x.var4thItemPrinterSetting, WELSALIXAdmin3x.var4thItemCopy, p_CustomPrintData, previousTable, newTable)
                pos_cls.checkPrintToItemPrinter(posuuid, itemString, WELSALIXAdmin3x.var5thItemPrinterSetting, WELSALIXAdmin3x.var5thItemCopy, p_CustomPrintData, previousTable, newTable)
                pos_cls.checkPrintToItemPrinter(posuuid, itemString, WELSALIXAdmin3x.var6thItemPrinterSetting, WELSALIXAdmin3x.var6thItemCopy, p_CustomPrintData, previousTable, newTable)
            End If


        End If


    End Sub

End Class
