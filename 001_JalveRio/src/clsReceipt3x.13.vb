' Helpers for a point-of-sale receipt class. They look up table reservations that are active now,
' map an item category to one or more configured printers, and resolve tax for an item from the
' item or its category. They also print a short queue slip, record which staff served a document
' line along with each one's commission share, and give a sale its receipt number. Every database
' helper takes a command from getCmd, opens its connection, runs its statements and closes it
' again. findAppointmentByTableList builds the table that findAppointmentByTableList_dt searches,
' and updateTransNo calls itself until the chosen number is unused.
Imports JalveRio.modGlobals
Imports JalveRio.modPOS
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Management
Imports Zen.Barcode
Imports receiptContent = JalveRio.clsReportPrinter3x.receiptContent
Partial Public Class clsReceipt3x

    ''' <summary>
    ''' Returns one row per reservation whose time window contains the current moment. Each row has
    ''' a "tableno" column and an "appointment_data" column, which joins five fields with "~": event
    ''' uuid, status, company name, subject and customer uuid.
    ''' </summary>
    Function findAppointmentByTableList(tablenoList As String) As DataTable
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Each comma-separated table number becomes its own parameter, so "3,7" turns into "in
        ' (@table0,@table1)". An empty list still yields one parameter holding an empty string.
        Dim tableNos() As String = tablenoList.Split(","c)
        Dim tableParams(tableNos.Length - 1) As String
        For idx As Integer = 0 To tableNos.Length - 1
            tableParams(idx) = "@table" & idx
            cmd.Parameters.AddWithValue(tableParams(idx), tableNos(idx))
        Next
        ' Events marked done or absent, or with offline '3', are left out. The left join plus
        ' coalesce turns a missing customer into empty name and uuid strings instead of nulls.
        cmd.CommandText = "select e.events_uuid, e.reserve_status, coalesce(c.comname, '') as comname, e.subject, reserve_table_no, coalesce(c.customeruuid, '') as customeruuid from events e left join customer c on c.customeruuid = e.customeruuid where e.events_time <= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and e.events_time_to >= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and e.reserve_table_no in (" & String.Join(",", tableParams) & ") and (e.reserve_status != 'done' and e.reserve_status != 'absent') and (e.offline is null or e.offline != '3');"
        Dim dr As SqlDataReader = cmd.ExecuteReader()
        Dim dt As New DataTable
        dt.Columns.Add("tableno")
        dt.Columns.Add("appointment_data")
        While dr.Read
            Dim dataRow(1) As String
            dataRow(0) = dr("reserve_table_no").ToString
            ' The "~" separator is what findAppointmentByTableList_dt splits on, so the field
            ' order here fixes the index of each field in its result.
            dataRow(1) = dr("events_uuid").ToString & "~" & dr("reserve_status").ToString & "~" & dr("comname").ToString & "~" & dr("subject").ToString & "~" & dr("customeruuid").ToString
            dt.Rows.Add(dataRow)
        End While
        dr.Close()
        cmd.Connection.Close()
        Return dt
    End Function

    ''' <summary>
    ''' Scans the table from findAppointmentByTableList and returns the five "~" fields of the first
    ''' row for the given table. When nothing matches, or the table is empty, the result is a
    ''' one-element array holding "", so callers can tell the cases apart by array length.
    ''' </summary>
    Function findAppointmentByTableList_dt(dt As DataTable, tableno As Integer) As String()
        Dim retVal(0) As String
        retVal(0) = ""
        If dt.Rows.Count > 0 Then
            For Each keyCol In dt.Rows
                ' Val compares numerically, so a stored "07" matches table 7, while non-numeric
                ' table text counts as 0.
                If Val(keyCol(0)) = tableno Then
                    retVal = keyCol(1).ToString.Split("~")
                    Exit For
                End If
            Next
        End If

        Return retVal

    End Function

    ''' <summary>
    ''' Returns the first configured printer whose category list holds the category, checked in the
    ''' fixed order below. A category listed under both the receipt and item printers therefore gets
    ''' only the receipt printer. Only the first comma-separated entry of the argument is used, so
    ''' "abc,def" is looked up as "abc". Returns Nothing when no list holds it.
    ''' </summary>
    Function getCategoryItemPrintSetting(categoryuuid As String) As Printing.PrinterSettings
        Dim tmpArr() As String = categoryuuid.Split(",")
        categoryuuid = tmpArr(0)
        ' Wrapping each list in commas makes Contains match whole entries only. The list "a1,b2"
        ' becomes ",a1,b2,", which contains ",a1," but not ",a,".
        Dim receiptCategory As String = "," & WELSALIXAdmin3x.varCategoryToReceiptPrinter & ","
        Dim receiptA4Category As String = "," & WELSALIXAdmin3x.varCategoryToReceiptPrinterA4 & ","
        Dim itemCategory As String = "," & WELSALIXAdmin3x.varCategoryToItemPrinter & ","
        Dim item2Category As String = "," & WELSALIXAdmin3x.varCategoryTo2ndItemPrinter & ","
        Dim barcodeCategory As String = "," & WELSALIXAdmin3x.varCategoryToBarcodePrinter & ","

        Dim reportCategory As String = "," & WELSALIXAdmin3x.varCategoryToReportPrinter & ","

        Dim item3Category As String = "," & WELSALIXAdmin3x.varCategoryTo3rdItemPrinter & ","
        Dim item4Category As String = "," & WELSALIXAdmin3x.varCategoryTo4thItemPrinter & ","
        Dim item5Category As String = "," & WELSALIXAdmin3x.varCategoryTo5thItemPrinter & ","
        Dim item6Category As String = "," & WELSALIXAdmin3x.varCategoryTo6thItemPrinter & ","

        Dim moreCategoryList As String = "," & getMorePrinterCategories() & ","

        If receiptCategory.Contains("," & categoryuuid & ",") Then
            Return WELSALIXAdmin3x.varReceiptPrinterSetting
        ElseIf receiptA4Category.Contains("," & categoryuuid & ",") Then
            Return WELSALIXAdmin3x.varReceiptPrinterA4Setting
        ElseIf itemCategory.Contains("," & categoryuuid & ",") Then
            Return WELSALIXAdmin3x.varItemPrinterSetting
        ElseIf item2Category.Contains("," & categoryuuid & ",") Then
            Return WELSALIXAdmin3x.var2ndItemPrinterSetting
        ElseIf barcodeCategory.Contains("," & categoryuuid & ",") Then
            Return WELSALIXAdmin3x.varBarcodePrinterSetting
        ElseIf reportCategory.Contains("," & categoryuuid & ",") Then
            Return WELSALIXAdmin3x.varReportPrinterSetting
        ElseIf item3Category.Contains("," & categoryuuid & ",") Then
            Return WELSALIXAdmin3x.var3rdItemPrinterSetting
        ElseIf item4Category.Contains("," & categoryuuid & ",") Then
            Return WELSALIXAdmin3x.var4thItemPrinterSetting
        ElseIf item5Category.Contains("," & categoryuuid & ",") Then
            Return WELSALIXAdmin3x.var5thItemPrinterSetting
        ElseIf item6Category.Contains("," & categoryuuid & ",") Then
            Return WELSALIXAdmin3x.var6thItemPrinterSetting
        ElseIf moreCategoryList.Contains("," & categoryuuid & ",") Then
            ' Categories outside the fixed printers are resolved through the extra printer list
            ' returned by getMorePrinterCategories.
            Return returnMorePrinterCategoryPrinter(categoryuuid)
        Else
            Return Nothing
        End If


    End Function

    ''' <summary>
    ''' Appends by copying into a list and back into a new array, because .NET arrays cannot grow.
    ''' arr is ByRef, so the caller's variable is replaced, and a Nothing array becomes a
    ''' one-element array.
    ''' </summary>
    Sub arrayAdd(ByRef arr() As Printing.PrinterSettings, item As Printing.PrinterSettings)

        If arr Is Nothing Then
            arr = New Printing.PrinterSettings() {item}
        Else
            Dim myList As List(Of Printing.PrinterSettings) = arr.ToList()
            myList.Add(item)
            arr = myList.ToArray()
        End If


    End Sub

    ''' <summary>
    ''' Unlike getCategoryItemPrintSetting, this collects every printer whose list holds the
    ''' category, in the same fixed order, so one category can print on several printers. Printers
    ''' with no setting configured are skipped. The result stays Nothing when nothing matched.
    ''' </summary>
    Function getCategoryItemPrintSetting_arr(categoryuuid As String) As Printing.PrinterSettings()
        Dim tmpArr() As String = categoryuuid.Split(",")
        Dim retPrtSetting() As Printing.PrinterSettings = Nothing
        categoryuuid = tmpArr(0)
        Dim receiptCategory As String = "," & WELSALIXAdmin3x.varCategoryToReceiptPrinter & ","
        Dim receiptA4Category As String = "," & WELSALIXAdmin3x.varCategoryToReceiptPrinterA4 & ","
        Dim itemCategory As String = "," & WELSALIXAdmin3x.varCategoryToItemPrinter & ","
        Dim item2Category As String = "," & WELSALIXAdmin3x.varCategoryTo2ndItemPrinter & ","
        Dim barcodeCategory As String = "," & WELSALIXAdmin3x.varCategoryToBarcodePrinter & ","

        Dim reportCategory As String = "," & WELSALIXAdmin3x.varCategoryToReportPrinter & ","

        Dim item3Category As String = "," & WELSALIXAdmin3x.varCategoryTo3rdItemPrinter & ","
        Dim item4Category As String = "," & WELSALIXAdmin3x.varCategoryTo4thItemPrinter & ","
        Dim item5Category As String = "," & WELSALIXAdmin3x.varCategoryTo5thItemPrinter & ","
        Dim item6Category As String = "," & WELSALIXAdmin3x.varCategoryTo6thItemPrinter & ","
        Dim moreCategoryList As String = "," & getMorePrinterCategories() & ","

        If receiptCategory.Contains("," & categoryuuid & ",") Then
            If WELSALIXAdmin3x.varReceiptPrinterSetting IsNot Nothing Then
                arrayAdd(retPrtSetting, WELSALIXAdmin3x.varReceiptPrinterSetting)
            End If
        End If
        If receiptA4Category.Contains("," & categoryuuid & ",") Then
            If WELSALIXAdmin3x.varReceiptPrinterA4Setting IsNot Nothing Then
                arrayAdd(retPrtSetting, WELSALIXAdmin3x.varReceiptPrinterA4Setting)
            End If
        End If

        If itemCategory.Contains("," & categoryuuid & ",") Then
            If WELSALIXAdmin3x.varItemPrinterSetting IsNot Nothing Then
                arrayAdd(retPrtSetting, WELSALIXAdmin3x.varItemPrinterSetting)
            End If
        End If
        If item2Category.Contains("," & categoryuuid & ",") Then
            If WELSALIXAdmin3x.var2ndItemPrinterSetting IsNot Nothing Then
                arrayAdd(retPrtSetting, WELSALIXAdmin3x.var2ndItemPrinterSetting)
            End If
        End If
        If barcodeCategory.Contains("," & categoryuuid & ",") Then
            If WELSALIXAdmin3x.varBarcodePrinterSetting IsNot Nothing Then
                arrayAdd(retPrtSetting, WELSALIXAdmin3x.varBarcodePrinterSetting)
            End If
        End If
        If reportCategory.Contains("," & categoryuuid & ",") Then
            If WELSALIXAdmin3x.varReportPrinterSetting IsNot Nothing Then
                arrayAdd(retPrtSetting, WELSALIXAdmin3x.varReportPrinterSetting)
            End If
        End If
        If item3Category.Contains("," & categoryuuid & ",") Then
            If WELSALIXAdmin3x.var3rdItemPrinterSetting IsNot Nothing Then
                arrayAdd(retPrtSetting, WELSALIXAdmin3x.var3rdItemPrinterSetting)
            End If
        End If
        If item4Category.Contains("," & categoryuuid & ",") Then
            If WELSALIXAdmin3x.var4thItemPrinterSetting IsNot Nothing Then
                arrayAdd(retPrtSetting, WELSALIXAdmin3x.var4thItemPrinterSetting)
            End If
        End If
        If item5Category.Contains("," & categoryuuid & ",") Then
            If WELSALIXAdmin3x.var5thItemPrinterSetting IsNot Nothing Then
                arrayAdd(retPrtSetting, WELSALIXAdmin3x.var5thItemPrinterSetting)
            End If
        End If
        If item6Category.Contains("," & categoryuuid & ",") Then
            If WELSALIXAdmin3x.var6thItemPrinterSetting IsNot Nothing Then
                arrayAdd(retPrtSetting, WELSALIXAdmin3x.var6thItemPrinterSetting)
            End If
        End If
        ' The extra printer lookup may return Nothing or an array with Nothing entries; both are
        ' filtered out so the result holds only real settings.
        If moreCategoryList.Contains("," & categoryuuid & ",") Then
            Dim morePrinterSetting() As Printing.PrinterSettings = returnMorePrinterCategoryPrinter_arr(categoryuuid)
            If morePrinterSetting IsNot Nothing Then
                For Each item In morePrinterSetting
                    If item IsNot Nothing Then
                        arrayAdd(retPrtSetting, item)
                    End If
                Next

            End If
        End If



        Return retPrtSetting

    End Function

    ''' <summary>
    ''' Returns {enabled flag, tax type, amount}. Item-level tax takes priority over category tax.
    ''' Percentage types get "%" appended, so an item taxed 6 with type "Percentage" gives
    ''' {"1","Percentage","6%"}. The default {"0","",""} comes back when the item is not found or
    ''' neither level has tax enabled.
    ''' </summary>
    Function getPerItemTaxSettings(itemuuid As String) As String()
        Dim dt As New DataTable
        Dim dtCmd As SqlCommand = getCmd()
        dtCmd.Connection.Open()
        dtCmd.CommandText = "select COALESCE(i.tax_enabled, 0) as item_tax_enabled,i.tax_type as item_tax_type,i.tax_amount as item_tax_amount, COALESCE(ic.tax_enable, 0) as cat_tax_enabled, ic.tax_type as cat_tax_type, ic.tax_value as cat_tax_amount from inventoryitem i left join itemcategory ic on ic.categoryuuid = i.categoryuuid where i.itemuuid = @itemuuid;"
        ' The query runs through the adapter from getAdp, which receives only the command text.
        ' That is why the parameter goes onto the adapter's own select command rather than onto
        ' dtCmd.
        Dim dtAdp As SqlDataAdapter = getAdp(dtCmd.CommandText)
        dtAdp.SelectCommand.Parameters.AddWithValue("@itemuuid", itemuuid)
        dtAdp.Fill(dt)
        dtCmd.Connection.Close()
        Dim tmpRetVal() As String = {"0", "", ""}
        ' Exactly one row is expected because the query filters on a single item uuid; any other
        ' count keeps the default.
        If dt.Rows.Count = 1 Then
            Dim taxInclude As String = 0
            Dim taxType As String = ""
            If Val(dt(0)("item_tax_enabled")) = 1 Then
                taxInclude = dt(0)("item_tax_amount")
                taxType = dt(0)("item_tax_type")
                If taxType = "Inclusive Percentage" Or taxType = "Percentage" Then
                    taxInclude = taxInclude & "%"
                End If
                tmpRetVal = {dt(0)("item_tax_enabled"), dt(0)("item_tax_type"), taxInclude}
            ElseIf Val(dt(0)("cat_tax_enabled")) = 1 Then
                taxInclude = dt(0)("cat_tax_amount")
                taxType = dt(0)("cat_tax_type")
                If taxType = "Inclusive Percentage" Or taxType = "Percentage" Then
                    taxInclude = taxInclude & "%"
                End If
                tmpRetVal = {dt(0)("cat_tax_enabled"), dt(0)("cat_tax_type"), taxInclude}
            End If

        End If

        Return tmpRetVal

    End Function

    ''' <summary>
    ''' Returns False for an empty pouuid without touching the printer, and True otherwise. The slip
    ''' text is loaded into the class-level peekableReader, and a new printDoc is created on every
    ''' call, replacing the earlier one.
    ''' </summary>
    Public Function printQueueSlip(pouuid As String, prtsetting As PrinterSettings, Optional ByRef prtPreview As PrintPreviewControl = Nothing) As Boolean
        If pouuid = "" Then Return False
        Dim printContent As String
        Dim prtContent As New receiptContent
        prtContent.Header = True
        prtContent.Footer = True
        prtContent.ItemDetails = True
        prtContent.PaymentInfo = True
        prtContent.TransInfo = True
        printContent = prepareQueueSlip(pouuid)
        peekableReader = New clsPeakableStream(printContent)
        printDoc = New Printing.PrintDocument
        ' The passed setting is used only when a queue-number printer is configured, with that
        ' printer as the fallback. When none is configured, even a passed setting is ignored and
        ' the new PrintDocument keeps its default printer.
        If WELSALIXAdmin3x.varQueueNoPrinterSetting IsNot Nothing Then
            If prtsetting IsNot Nothing Then
                printDoc.PrinterSettings = prtsetting
            Else
                printDoc.PrinterSettings = WELSALIXAdmin3x.varQueueNoPrinterSetting
            End If

        End If

        ' With a preview control the document is attached and the preview redrawn instead of sent
        ' to the printer. The control is ByRef, but the same instance is kept.
        If prtPreview IsNot Nothing Then
            prtPreview.Document = printDoc
            prtPreview.InvalidatePreview()
        Else
            printDoc.Print()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds a three-line slip: current date and time, the sale's number, and "Thank You". Each
    ''' line ends with the "(P!C)" marker followed by line breaks. The number is the transaction
    ''' number, or the queue manager id from the joined queue table when varDisplayQNo is set.
    ''' </summary>
    Function prepareQueueSlip(posuuid As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim linebreak As String
        Dim qStr, joinStr, wantFieldName As String
        'get Additional Data....
        qStr = ""
        joinStr = ""
        wantFieldName = "transno"
        If WELSALIXAdmin3x.varDisplayQNo = True Then
            joinStr = " left join queue_manager q on q.posuuid = pos.posuuid "
            wantFieldName = "queue_manager_id"
        End If
        cmd.CommandText = "select " & wantFieldName & " from pos " & joinStr & " where pos.posuuid = @posuuid;"
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        qStr = cmd.CommandText
        Dim qNo As String
        ' ExecuteScalar returns the first column of the first row. If no pos row matches, it
        ' returns Nothing, which prints as an empty line.
        qNo = cmd.ExecuteScalar
        'end get Additional Data....
        cmd.Connection.Close()
        Dim tmpStr As String = ""
        linebreak = "(P!C)"
        tmpStr = tmpStr & Date.Now.ToString("yyyy-MM-dd HH:mm") & linebreak & vbNewLine & vbNewLine
        tmpStr = tmpStr & qNo & linebreak & vbNewLine & vbNewLine
        tmpStr = tmpStr & "Thank You" & linebreak & vbNewLine
        Return tmpStr
    End Function

    ''' <summary>
    ''' Replaces the staff list of one document line with option_str, a comma list of admin uuids in
    ''' which empty and "0" entries are ignored. Commission is paid only when
    ''' sales_agent_comm_entitle is 1 and the agent hit target in the current month. If the
    ''' hit-target commissions sum above max_commission, each is scaled down in proportion. For
    ''' example, 30 and 20 against a cap of 40 give 24 and 16. Every listed agent still gets a row,
    ''' with 0 when not paid.
    ''' </summary>
    Sub saveDoc_Service_By(docUUID As String, option_str As String, sales_agent_comm_entitle As Integer, agent_commissions_record As Hashtable, max_commission As Double, Optional dummy As Boolean = False)
        If option_str = "" Then Exit Sub
        ' Earlier rows for this line are marked offline first, so saving again replaces rather
        ' than adds to the staff list.
        deleteDoc_Service_By(docUUID)
        Dim dmmStr As String = ""
        If dummy = True Then
            dmmStr = "_dummy"
        End If
        Dim tmpArr() As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' The window runs from the first day of the current month to its last day, found by adding
        ' one month and stepping back a day.
        Dim start_dt As Date = New Date(Date.Today.Year, Date.Today.Month, 1)
        Dim end_dt As Date = start_dt.AddMonths(1).AddDays(-1)
        tmpArr = Split(option_str, ",")
        Dim tmpAL As ArrayList = New ArrayList()
        Dim subTTL As Double = 0
        For Each item In tmpArr
            If item <> "" And item <> "0" Then
                If sales_agent_comm_entitle = 1 Then
                    ' agent_commissions_record is the caller's cache and persists across calls, so
                    ' each agent's monthly figures are fetched once. Entries are stored under the
                    ' adminuuid returned by the lookup.
                    If Not agent_commissions_record.Contains(item) Then
                        Dim result As Hashtable = employee3x_cls.getAdminCommissionInfo(start_dt, end_dt, item)
                        If result.Count > 0 Then
                            agent_commissions_record.Add(result("adminuuid"), result)
                        End If
                    End If
                    ' The check only asks whether the cache holds anything. The lookup below then
                    ' goes by this agent's uuid.
                    If agent_commissions_record.Count > 0 Then
                        If agent_commissions_record(item)("hit_target") Then
                            tmpAL.Add(item)
                            subTTL += agent_commissions_record(item)("commission")  'get comm db_double
                        End If
                    End If
                End If
            End If
        Next
        ' This second pass needs the full subTTL from the first pass before any share can be
        ' scaled, which is why the list is walked twice.
        For Each item In tmpArr
            Dim singlecommission As Double = 0
            If item <> "" And item <> "0" Then
                If tmpAL.Contains(item) Then
                    If subTTL > max_commission Then
                        singlecommission = agent_commissions_record(item)("commission") / subTTL * max_commission
                    Else
                        singlecommission = agent_commissions_record(item)("commission")  'get comm db_double
                    End If
                End If
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                cmd.Parameters.AddWithValue("@posdtluuid", docUUID)
                cmd.Parameters.AddWithValue("@adminuuid", item)
                ' Each row gets a new GUID and offline '1'. The commission is rounded to six
                ' places away from zero, so the scaled shares may differ slightly from
                ' max_commission in total.
                cmd.CommandText = "INSERT INTO doc_service_by" & dmmStr & " (docsrvcbyuuid, companyid, posdtluuid, adminuuid, commission, offline) values ('" & Guid.NewGuid.ToString & "',@companyid,@posdtluuid,@adminuuid, '" & Math.Round(singlecommission, 6, MidpointRounding.AwayFromZero).ToString & "', '1');"
                cmd.ExecuteNonQuery()
            End If
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Soft delete: rows are kept but set to offline '3' for this company and line, the same marker
    ''' other queries here filter out.
    ''' </summary>
    Sub deleteDoc_Service_By(docUUID As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "update doc_service_by set offline = '3' where companyid=@companyid and posdtluuid=@posdtluuid;"
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@posdtluuid", docUUID)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Gives a sale its receipt number and writes it to every table carrying it. A supplied
    ''' currentReceiptNo is kept; otherwise the prefix plus the running number is used. The running
    ''' counter advances only when that number is consumed. With prefix "R" and running number
    ''' "105", an empty current number yields "R105" and stores 106.
    ''' </summary>
    Sub updateTransNo(posuuid As String, currentReceiptNo As String, dummy As Boolean)
        Dim dmmStr As String = ""
        If dummy = True Then
            dmmStr = "_dummy"
        End If
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        'update transaction
        Dim useRecptNo As String = ""
        Dim tmpRecptNo As String = runningReceipt3x.getReceiptNo()
        If currentReceiptNo <> "" Then
            useRecptNo = currentReceiptNo
        Else
            useRecptNo = WELSALIXAdmin3x.varPrefix & tmpRecptNo
        End If
        ' The time suffix is added after useRecptNo is chosen, so it does not appear in the saved
        ' number. It only affects the comparison below, and Val("105-1432") is 105, so the counter
        ' still becomes 106.
        If dummy Then tmpRecptNo = tmpRecptNo & "-" & Date.Now.ToString("HHmm") 'for table order split bills 
        If WELSALIXAdmin3x.varPrefix & tmpRecptNo = currentReceiptNo Or currentReceiptNo = "" Then
            Dim recptNo As String = ""
            ' recptNo is only a receiving variable for SetRecptNo and is not used afterwards.
            SetRecptNo((Val(tmpRecptNo) + 1).ToString, recptNo, dummy)
        End If
        cmd.Parameters.AddWithValue("@transno", useRecptNo)
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        ' The same number goes to header, detail and payment rows, with the "_dummy" tables used
        ' for dummy sales.
        cmd.CommandText = "update pos" & dmmStr & " set transno = @transno where posuuid = @posuuid;"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "update posdetail" & dmmStr & " set transno = @transno where posuuid = @posuuid;"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "update pos_payment" & dmmStr & " set transno = @transno where posuuid = @posuuid;"
        cmd.ExecuteNonQuery()
        ' The ledger is matched by refuuid and has no dummy variant, so it is updated in both
        ' modes.
        cmd.CommandText = "update generalledger set refno = @transno where refuuid = @posuuid;"
        cmd.ExecuteNonQuery()
        Dim currDate As Date = Date.Now
        Dim weekAgo As Date = currDate.Subtract(New TimeSpan(7, 0, 0, 0))
        Dim terminalStr As String = ""
        If WELSALIXAdmin3x.varReceiptRunningNoByTerminal = True Then
            terminalStr = " and terminal_no = @terminal_no "
            cmd.Parameters.AddWithValue("@terminal_no", WELSALIXAdmin3x.varTerminalNo.ToString)
        End If
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        ' Counts other sales from the last seven days in the same company, and on the same
        ' terminal when numbering is per terminal, that already carry this number. The check reads
        ' the pos table only.
        cmd.CommandText = "select count(transno) from pos where transno = @transno and posuuid != @posuuid and transdate >= '" & weekAgo.ToString("yyyy-MM-dd HH:mm:ss") & "' and companyid = @companyid " & terminalStr & ";"
        Dim c As Integer = cmd.ExecuteScalar
        cmd.Connection.Close()
        ' On a clash it repeats with an empty current number, which takes and consumes the next
        ' running number. Each retry advances the counter until a free number is found.
        If c > 0 Then ' recursively make sure no duplication of terminal number
            updateTransNo(posuuid, "", dummy)
        End If

    End Sub

End Class
