' Turns SQL Server data into delimited text replies: barcode settings, and vehicle reports whose
' queries are read from RDL report files. Records are joined with "(^v^)", fields with "~~", and
' separate report datasets with "(^d^)". getTCPCallReport builds filter fragments for customers,
' the whole category subtree and terminals, pastes them into the RDL text in place of its @
' placeholders, and hands the text to getReportFromRDL, which runs each embedded query and
' serializes the rows. The file also holds a routine that parses one task record string and saves
' or updates it as a contact-history task, plus two helpers that return blank optometry job sheet
' records.
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Text
Imports ixlavel

Partial Public Class clsTcpAPI3x


    ''' <summary>
    ''' Command names for the TCP API. getTCPCallReport matches its own string parameter, also
    ''' called proto, against five of these names as literal strings, not against this enum.
    ''' </summary>
    Private Enum proto
        addCategory
        addItemType
        addNewContact
        addNewItem
        addUnit
        addOption
        addVehicle
        categoryAll
        categoryInitial
        categorySub
        categoryItem
        contactList
        contactDetailInfo
        contactDetailInfoBulk
        deleteCategory
        deleteContactHistory
        deleteContactHistoryTask
        deleteItemType
        deleteVideoGIFClient
        getAdmin
        getBarcodeSetting
        getCategory
        getContactHistory
        getContactHistory_doc_type2
        getContactHistoryTask
        getContactHistoryType
        getCurrencyList
        getImage
        getImages
        getItemList
        getItemListSimple
        getItemOptions
        getItemSerials
        getItemType
        getMembershipCategory
        getMembershipCategoryDiscount
        getOptionList
        getOptoJobsheet
        getOptoJobsheetList
        getOptoJobSheetPHDetails
        getOptoJobSheetPhotos
        getOptoJobSheetPrefix
        getOptoJobSheetPurchaseHistory
        getPaymentStatus
        getPetJobSheetList
        getPetJobSheetPhotos
        getPetList
        getPetPhotos
        getQueueBtn
        getQueueBtnList
        getQueueCall
        getQueueHist
        getQueueHistOnline
        getQueueList
        getQueueNext
        getQueueNumber
        getQueueSelect
        getQueueServing
        getQueueServeDone
        getQueueStatus
        getQueueType
        getReceiptList
        getReceiptNOList
        getReceiptDetailviaPosUUID
        getRemarkTemplate
        getRemoteAddr
        getReport
        getServiceStatus
        getSetList
        getSetDetail
        getSetting
        getTaskType
        getUnit
        getVehicle
        getVehicleDoc
        getVehicleColor
        getVehicleModel
        getVehicleMaker
        getVehicleList
        getVehicleJobSheet
        getVehicleJobSheetDesign
        getVehiclePhotos
        getVehicleReportNotServiced
        getVehicleReportSinglePosServiceHistory
        getVehicleReportByModel
        getVehicleReportByDatetime
        getVehicleReportByMaker
        getVehicleReportSalesByVehicle
        getVehicleSalesHistory
        getVehicleServiceRecord
        getVideoGIF
        getVideoGIF_list
        getVideoGIFClient
        itemInfoMFGCode
        itemInfoSerialCode
        itemInfoItemUUID
        itemInfoItemUUIDs
        login
        makeNewOrder
        makeNewOrder_option
        makePayment
        printitem
        queryInsert
        querySelect
        saveContactHistory
        saveContactHistory_doc_type2
        saveContactHistoryTask
        saveVehicleDoc
        saveVehicleJobSheet
        setItemPhoto
        setOptoJobSheet
        setOptoJobSheetPhotos
        setOptoJobSheetPrefix
        setPetJobSheetPhotos
        setPetPhotos
        setQueueAllServed
        setQueueCall
        setQueueCustomCall
        setQueueCustomInsertCall
        setQueueHistStatus
        setQueueInsert
        setQueueInsertForCall
        setQueueInsertBetween
        setQueueDiscard
        setQueueInsertAutoType
        setQueueRestartNumbering
        setQueueEmpty
        setQueuePrint
        setQueueServing
        setQueueServed
        setQueueSMS
        setQueueAfterX
        setQueueSMSAfterX
        setQueueUpdateHist
        setQueueBtn
        setQueueBtnNoPrint
        setVehicleJobSheetDesign
        setVehiclePhotos
        setVehicleServiceRecord
        setVideoGIF
        stockCountList
        stockCountSendCounted
        stockCountAdjQty
        submitPayment
        tablelist
        tablelistCoord
        itemType
        updateCategory
        updateContact
        updateHeader
        updateItem
        updateItemType
        updateOption
        updateOrder
        updateUnit
        updateVehicle
        updateVideoGIFClient
        uploadVideoGIFClient
        versionCheck
        xw_sms_sent
        xw_sms_send_bulk
        xw_sms_receive
    End Enum

    ''' <summary>
    ''' Returns one record per barcode setting of the current company, in name order, or "" when
    ''' there are none. The output field order is barcodeuuid, barcode_set_name, mfgcode_start,
    ''' mfgcode_end, price_start, price_end, decimal, qty_start, qty_end, qty_decimal, days_expiry,
    ''' which differs from the SELECT order, so a reader of the reply must index by this order.
    ''' </summary>
    Public Function getBarcodeSettings() As String
        Dim sSQL As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sWhere As String = ""
        Dim row As String = ""

        Dim rd As SqlDataReader
        ' The explicit "offline is null" test is needed because "offline <> '3'" is not true for
        ' NULL, so rows with no offline value would otherwise be dropped; sWhere is empty here, so
        ' no extra filter is added.
        sSQL = "SELECT barcode_set_name, barcodeuuid, days_expiry, mfgcode_start, mfgcode_end, price_start, price_end, [decimal], qty_start, qty_end, qty_decimal FROM a_barcode_setting WHERE companyid='" & WELSALIX3x.companyid & "' and (offline <> '3' or offline is null) " & sWhere & " order by barcode_set_name "
        ' The SQL text goes through tsql_mysql.t_my_select before it runs, as does every other
        ' query in this file that uses this helper.
        sSQL = tsql_mysql.t_my_select(sSQL)
        cmd.CommandText = sSQL
        rd = cmd.ExecuteReader
        Do While rd.Read

            ' The first record starts the string and later ones are prefixed with "(^v^)", so
            ' there is no leading or trailing separator.
            If row = "" Then
                row = rd("barcodeuuid").ToString & "~~" & rd("barcode_set_name").ToString & "~~" & rd("mfgcode_start").ToString & "~~" & rd("mfgcode_end").ToString & "~~" & rd("price_start").ToString & "~~" & rd("price_end").ToString & "~~" & rd("decimal").ToString & "~~" & rd("qty_start").ToString & "~~" & rd("qty_end").ToString & "~~" & rd("qty_decimal").ToString & "~~" & rd("days_expiry").ToString
            Else
                row = row & "(^v^)" & rd("barcodeuuid").ToString & "~~" & rd("barcode_set_name").ToString & "~~" & rd("mfgcode_start").ToString & "~~" & rd("mfgcode_end").ToString & "~~" & rd("price_start").ToString & "~~" & rd("price_end").ToString & "~~" & rd("decimal").ToString & "~~" & rd("qty_start").ToString & "~~" & rd("qty_end").ToString & "~~" & rd("qty_decimal").ToString & "~~" & rd("days_expiry").ToString
            End If
        Loop
        rd.Close()

        cmd.Connection.Close()
        Return row
    End Function

    ''' <summary>
    ''' Parses a string of "(^v^)"-separated task records, each holding at least 25 "~~"-separated
    ''' fields, into contacthistory_task objects. Each task is inserted if its uuid is not yet
    ''' stored and updated otherwise.
    ''' </summary>
    Sub testsavecontacthistorytask()
        Dim task As String = "e27bb091-7192-4b52-b647-d0d6e5475118~~testsing~~2022-04-26 15:05:00~~2022-04-26 15:05:00~~2022-04-26 15:05:00~~~~2022-04-26 15:05:00~~~~teststs~~~~781fdc30-4166-4c33-8d4d-f18a0fcfd1c1~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~"
        Dim row() As String = Split(task, "(^v^)")
        For Each d In row
            Dim vals() As String = Split(d, "~~")
            Dim h As New clsContactHist
            Dim t As New clsContactHist.contacthistory_task
            t.task_uuid = vals(0)
            t.subject = vals(1)
            t.task_date = vals(2)
            t.start_date = vals(3)
            t.end_date = vals(4)
            ' Flag fields are True only when the text is exactly "True"; any other text, including
            ' "", gives False.
            t.calendar = vals(5) = "True"
            t.due_date = vals(6)
            ' Val turns an empty or non-numeric mileage into 0 instead of failing.
            t.mileage = Val(vals(7))
            t.task_desc = vals(8)
            t.task_location = vals(9)
            t.customeruuid = vals(10)
            t.task_transport = vals(11)
            t.status = vals(12)
            t.priority = vals(13)
            ' Empty reminder dates are replaced by the fixed value "1900-01-01 00:00:00", so a
            ' date is always stored even when none was given; the same applies to the second and
            ' third reminders.
            t.reminder_date = IIf(vals(14) = "", "1900-01-01 00:00:00", vals(14))
            t.reminder_chk = vals(15) = "True"
            t.reminder_date2 = IIf(vals(16) = "", "1900-01-01 00:00:00", vals(16))
            t.reminder2_chk = vals(17) = "True"
            t.reminder_date3 = IIf(vals(18) = "", "1900-01-01 00:00:00", vals(18))
            t.reminder3_chk = vals(19) = "True"
            t.reminder_email = vals(20) = "True"
            t.reminder_sms = vals(21) = "True"
            t.alert_cust = vals(22) = "True"
            t.task_type_uuid = vals(23)
            t.task_member = vals(24)
            'save/update
            Dim total_found As Integer
            total_found = h.isContactHistoryTaskExists(t.task_uuid)
            ' A count of zero or less means the task is new. A new task receives its task_no from
            ' serv_hist_dll.getServiceRecGrpNO before the save, while an update keeps the number
            ' it already has.
            If total_found <= 0 Then
                t.task_no = serv_hist_dll.getServiceRecGrpNO("")
                Dim save_result As String = h.save_contacthistory_task(t, t.task_uuid)
            Else
                'existed, update
                Dim save_result As String = h.update_contacthistory_task(t.task_uuid, t)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs every query found inside &lt;commandtext&gt; elements of an RDL document and joins the
    ''' datasets with "(^d^)". Each dataset is its column names joined by "~~", then "(^v^)", then
    ''' its rows. Example: columns A and B with rows (1,x) and (2,y) give "A~~B(^v^)1~~x(^v^)2~~y".
    ''' A dataset with no rows still emits "A~~B(^v^)", and a document with no commandtext gives "".
    ''' </summary>
    Public Function getReportFromRDL(ByVal reportString As String, Optional ByVal orderby As String = "") As String
        'get report from rdl file
        Dim reportresult As String = ""
        Dim rdl As System.Text.RegularExpressions.Match
        Dim matchcollect As System.Text.RegularExpressions.MatchCollection

        ' The capture cannot contain "<", so comparison operators in the query must appear
        ' XML-escaped in the file; that is why the decoding below runs after the match and not
        ' before it.
        matchcollect = System.Text.RegularExpressions.Regex.Matches(reportString, "<commandtext>([^<]+?)<\/commandtext>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)

        For I = 0 To matchcollect.Count - 1
            rdl = matchcollect(I)
            Dim rdldata As String = rdl.Groups.Item(1).Value

            rdldata = rdldata.Replace("&gt;", ">")
            rdldata = rdldata.Replace("&lt;", "<")
            ' Rejoins a "< =" that appears after decoding, so the SQL sees the single operator
            ' "<=".
            rdldata = rdldata.Replace("< =", "<=")
            rdldata = tsql_mysql.t_my_select(rdldata)
            Dim adp = getAdp(rdldata)
            Dim dt = New System.Data.DataTable
            adp.Fill(dt)
            ' Only the first dataset is sorted. ToTable copies the rows in the view's sort order,
            ' because the row loop below reads dt directly and would otherwise ignore the sort.
            If I = 0 And orderby <> "" Then
                dt.DefaultView.Sort = orderby
                dt = dt.DefaultView.ToTable()
            End If
            If reportresult <> "" Then reportresult &= "(^d^)"
            Dim columns As String = ""
            For c As Integer = 0 To dt.Columns.Count - 1
                If columns <> "" Then columns &= "~~"
                columns &= dt.Columns(c).ColumnName
            Next
            reportresult &= columns & "(^v^)"

            Dim rows = ""
            For r As Integer = 0 To dt.Rows.Count - 1
                If rows <> "" Then rows &= "(^v^)"
                Dim subrow As String = ""
                For s As Integer = 0 To dt.Columns.Count - 1
                    If s > 0 Then subrow &= "~~"
                    ' Datetime columns are formatted as "yyyy-MM-dd HH:mm:ss" so the text does not
                    ' depend on the machine culture; all other columns use their default ToString.
                    If dt.Columns(s).DataType.Name.ToLower = "datetime" Then
                        Dim datetimedt As Date = dt(r)(s)
                        subrow &= datetimedt.ToString("yyyy-MM-dd HH:mm:ss")
                    Else
                        subrow &= dt(r)(s).ToString
                    End If
                Next
                rows &= subrow
            Next
            reportresult &= rows
        Next
        Return reportresult
    End Function
    ''' <summary>
    ''' Builds and runs one vehicle report chosen by proto. The filter fragments are built first,
    ''' and each case then reads its RDL file from the reports folder under Application.StartupPath,
    ''' substitutes the @ placeholders as plain text and calls getReportFromRDL. Multi-value
    ''' arguments are "~~"-separated. An unrecognised proto returns "".
    ''' </summary>
    Public Function getTCPCallReport(ByVal proto As String, ByVal Optional dtFrom As String = "1900-01-01 00:00:00", ByVal Optional dtTo As String = "1900-01-01 00:00:00", ByVal Optional vehicleuuid As String = "", ByVal Optional customeruuids As String = "", ByVal Optional categoryuuids As String = "", ByVal Optional terminalNo As String = "") As String
        Dim result As String = ""
        Dim sql As System.Data.SqlClient.SqlCommand

        Dim catch_c As String() = Split(customeruuids, "~~")

        Dim catch_check As String
        Dim catch_add As String

        catch_check = ""
        catch_add = ""

        ' Empty pieces are skipped and quotes are doubled. Example: "A~~~~B" gives "'A', 'B'" and
        ' the fragment " and c.customeruuid in ('A', 'B')"; with no ids the fragment stays "", so
        ' @customerQ is simply removed from the query.
        For Each [each] In catch_c
            If [each] <> "" Then
                If catch_add <> "" Then
                    catch_add &= ", "
                End If

                catch_add &= "'" & [each].Replace("'", "''") & "'"
            End If
        Next

        If catch_add <> "" Then
            catch_check = " and c.customeruuid in (" & catch_add & ")"
        End If

        Dim strCategoryAll As String = ""

        Dim n() As String = Split(categoryuuids, "~~")

        strCategoryAll = ""
        Dim arrList As ArrayList = New ArrayList
        For Each s As String In n

            If s <> "" Then arrList.Add("'" & s.Replace("'", "''") & "'")

        Next
        sql = getCmd()
        sql.Connection.Open()
        Dim ctr As Integer = 0
        Dim strSql As String
        Dim catReader As SqlDataReader

        ' arrList works as a growing queue. ctr walks it while children of each category are
        ' appended to its end, so when ctr passes the last entry the list holds the given
        ' categories and all their descendants, level by level. The Contains check keeps a
        ' category from being added twice, which also stops a loop in the parent links from
        ' repeating forever, and 99999 caps the number of passes.
        Do While ctr <= 99999

            If ctr > arrList.Count - 1 Then

                Exit Do
            End If


            strSql = "Select categoryuuid from itemcategory ic where parent_catuuid = " & arrList.Item(ctr)
            sql.CommandText = strSql


            catReader = sql.ExecuteReader
            Do While catReader.Read
                If Not arrList.Contains("'" & catReader("categoryuuid") & "'") Then

                    arrList.Add("'" & catReader("categoryuuid") & "'")

                End If
            Loop
            catReader.Close()
            ctr = ctr + 1

        Loop
        ' The connection is only held open for the category walk; the report queries later go
        ' through getAdp.
        sql.Connection.Close()

        If arrList.Count > 0 Then
            strCategoryAll = " AND ic.categoryuuid IN (" & String.Join(",", arrList.ToArray()) & ")"
        End If
        Dim strterminal As String = ""
        ' Unlike the customer and category lists, empty pieces are not skipped here. Example:
        ' "T1~~T2" builds " and p.terminal_no in ( 'T1',  'T2', ". The Trim calls then remove the
        ' surrounding spaces and the final comma before ")" is added, which also drops the
        ' fragment's leading space.
        If terminalNo <> "" Then
            Dim n2 = Split(terminalNo, "~~")
            strterminal &= " and p.terminal_no in ("
            For Each ss As String In n2
                strterminal &= " '" & ss.Replace("'", "''") & "', "
            Next
            strterminal = strterminal.Trim().Trim({","c}) & ")"
        End If

        ' These config values are pasted into the report text as they are, without quote doubling.
        Dim prepaid_item = WELSALIX3x.getConfigPara("PREPAID_ITEM")
        Dim redemption_item = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")

        Dim sqlDateFrom As String = Replace(dtFrom, "'", "''")
        Dim sqlDateTo As String = Replace(dtTo, "'", "''")
        Dim sqlVehicleUuid As String = Replace(vehicleuuid, "'", "''")

        ' Plain Replace puts whole SQL fragments, not bound parameters, into the query text.
        ' @customerQ, @category and @terminal therefore have to sit in the RDL where an AND clause
        ' fits, and become nothing when their filter is empty.
        Select Case proto
            Case "getVehicleReportNotServiced"
                'fetch text from rdl
                Dim reader As New System.IO.StreamReader(Application.StartupPath & "\reports\vehiclecontactservice.rdl")
                Dim rdl As String = reader.ReadToEnd
                reader.Close()

                Dim reportString As String = rdl
                reportString = reportString.Replace("@datefrom", sqlDateFrom)

                Dim reportresult As String = getReportFromRDL(reportString)
                result = reportresult.ToString

            Case "getVehicleReportSinglePosServiceHistory"

                'fetch text from rdl
                Dim reader As New System.IO.StreamReader(Application.StartupPath & "\reports\vehicle.rdl")
                Dim rdl As String = reader.ReadToEnd
                reader.Close()

                Dim reportString As String = rdl
                reportString = reportString.Replace("@vhcuuid", sqlVehicleUuid)

                ' Of these reports only this one sorts by ReceiptNo, and the not-serviced report
                ' is left in query order; the others sort the first dataset by regno.
                Dim reportresult As String = getReportFromRDL(reportString, "ReceiptNo asc")
                result = reportresult.ToString

            Case "getVehicleReportByModel"
                'fetch text from rdl
                Dim reader As New System.IO.StreamReader(Application.StartupPath & "\reports\vehiclebymodel.rdl")
                Dim rdl As String = reader.ReadToEnd
                reader.Close()

                Dim reportString As String = rdl
                reportString = reportString.Replace("@datefrom", sqlDateFrom)
                reportString = reportString.Replace("@dateto", sqlDateTo)
                reportString = reportString.Replace("@customerQ", catch_check)

                Dim reportresult As String = getReportFromRDL(reportString, "regno asc")
                result = reportresult.ToString

            Case "getVehicleReportByDatetime"
                Dim reader As New System.IO.StreamReader(Application.StartupPath & "\reports\vehicletotal.rdl")
                Dim rdl As String = reader.ReadToEnd
                reader.Close()

                Dim reportString As String = rdl
                reportString = reportString.Replace("@datefrom", sqlDateFrom)
                reportString = reportString.Replace("@dateto", sqlDateTo)
                reportString = reportString.Replace("@customerQ", catch_check)

                Dim reportresult As String = getReportFromRDL(reportString, "regno asc")
                result = reportresult.ToString

            Case "getVehicleReportByMaker"
                Dim reader As New System.IO.StreamReader(Application.StartupPath & "\reports\vehiclebymaker.rdl")
                Dim rdl As String = reader.ReadToEnd
                reader.Close()

                Dim reportString As String = rdl
                reportString = reportString.Replace("@datefrom", sqlDateFrom)
                reportString = reportString.Replace("@dateto", sqlDateTo)
                reportString = reportString.Replace("@customerQ", catch_check)

                Dim reportresult As String = getReportFromRDL(reportString, "regno asc")
                result = reportresult.ToString
            Case "getVehicleReportSalesByVehicle"
                Dim reader As New System.IO.StreamReader(Application.StartupPath & "\reports\SalesByVehicle.rdl")
                Dim rdl As String = reader.ReadToEnd
                reader.Close()

                ' The report-prepare form receives the raw dates and preparingReport runs before
                ' the sales query, so whatever it sets up exists when the RDL query executes.
                frmReportPrepare.dateFrom = dtFrom
                frmReportPrepare.dateTo = dtTo
                frmReportPrepare.preparingReport()

                Dim reportString As String = rdl
                reportString = reportString.Replace("@datefrom", sqlDateFrom)
                reportString = reportString.Replace("@dateto", sqlDateTo)
                reportString = reportString.Replace("@category", strCategoryAll)
                reportString = reportString.Replace("@prepaiditem", prepaid_item)
                reportString = reportString.Replace("@redempitem", redemption_item)
                reportString = reportString.Replace("@terminal", strterminal)
                reportString = reportString.Replace("@customerQ", catch_check)

                Dim reportresult As String = getReportFromRDL(reportString, "regno asc")
                result = reportresult.ToString
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Treats the whole msg, with quotes doubled, as a posuuid and reads the item code and quantity
    ''' of each detail line of that sale. The rows are joined as "code~~qty" records separated by
    ''' "(^v^)"; because of the left join and coalesce, a sale with no detail lines yields one
    ''' record with empty values.
    ''' </summary>
    Function vehiclephototest(ByVal msg As String)
        Dim data() As String = Split(msg, "(^v^)")

        Dim vehicleuuid = Replace(msg, "'", "''")
        Dim isql As String
        Dim strdtfrom = " p.posuuid = '" & vehicleuuid & "' "
        Dim dtreport As New DataTable
        isql = ""
        isql = "select coalesce(posdtl.itemcode, '') as itemcode, coalesce(posdtl.itemqty, '') as itemqty from pos p left join posdetail posdtl ON p.posuuid = posdtl.posuuid where " & strdtfrom & " ;"
        Dim repadp As Object = getAdp(isql)
        repadp.Fill(dtreport)
        Dim strmywordcodeqty As String
        strmywordcodeqty = ""
        For Each rr As DataRow In dtreport.Rows
            If strmywordcodeqty <> "" Then
                strmywordcodeqty &= "(^v^)"
            End If
            strmywordcodeqty = strmywordcodeqty & rr("itemcode").ToString & "~~" & rr("itemqty").ToString
        Next

    End Function

    ''' <summary>
    ''' Returns a new job sheet extension record with opto_print set to 0 and every listed field set
    ''' to "", so callers start from defined values rather than Nothing. The result is assigned
    ''' through the function name, which VB returns at End Function.
    ''' </summary>
    Private Function populateJSPrev() As clsOptoJobSheet.optoJobSheet_ext
        populateJSPrev = New clsOptoJobSheet.optoJobSheet_ext
        With populateJSPrev
            .jobuuid = ""
            .opto_print = 0
            .R_SPH = ""
            .R_CYL = ""
            .R_AX = ""
            .R_ADD = ""
            .R_VA = ""
            .R_ADD_VA = ""
            .L_SPH = ""
            .L_CYL = ""
            .L_AX = ""
            .L_ADD = ""
            .L_VA = ""
            .L_ADD_VA = ""
            .R_SEG_HT = ""
            .L_SEG_HT = ""
            .N_PD = ""
            .R_PD = ""
            .L_PD = ""
            .R_OC_HT = ""
            .L_OC_HT = ""
            .R_BC = ""
            .L_BC = ""
            .R_DIA = ""
            .L_DIA = ""
            .lens_type = ""
        End With
    End Function
    ''' <summary>
    ''' Builds exactly the same blank record as populateJSPrev; the two are separate functions, so a
    ''' default changed in one is not picked up by the other.
    ''' </summary>
    Private Function populateJSPres() As clsOptoJobSheet.optoJobSheet_ext
        populateJSPres = New clsOptoJobSheet.optoJobSheet_ext
        With populateJSPres
            .jobuuid = ""
            .opto_print = 0
            .R_SPH = ""
            .R_CYL = ""
            .R_AX = ""
            .R_ADD = ""
            .R_VA = ""
            .R_ADD_VA = ""
            .L_SPH = ""
            .L_CYL = ""
            .L_AX = ""
            .L_ADD = ""
            .L_VA = ""
            .L_ADD_VA = ""
            .R_SEG_HT = ""
            .L_SEG_HT = ""
            .N_PD = ""
            .R_PD = ""
            .L_PD = ""
            .R_OC_HT = ""
            .L_OC_HT = ""
            .R_BC = ""
            .L_BC = ""
            .R_DIA = ""
            .L_DIA = ""
            .lens_type = ""
        End With
    End Function

End Class
