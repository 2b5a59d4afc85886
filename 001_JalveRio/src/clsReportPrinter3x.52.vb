' Builds the pipe-delimited sales lines behind two mall sales exports and prints kitchen item
' stickers for a POS transaction. Both report builders open a command from getCmd, pass a grouped
' T-SQL query through ixlavel.tsql_mysql.t_my_select, read it row by row into dictionaries keyed
' by receipt number or by day, then join the dictionaries into CRLF-separated rows and close the
' connection. checkRowSettings does the final shaping against a width string. printItemSticker
' reads the newly added lines of one receipt and sends each line to the printer linked to its
' category. It prints either through a DevExpress layout file or through clsBarcodePrinter3x, and
' it sets the class fields peekableReader and g_pagefooterToPrint for the barcode path.
Imports MySql.Data.MySqlClient
Imports System.Management
Imports System.IO.Ports
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Holds the sticker text built by prepareItemSticker; printItemSticker replaces it before each
    ''' barcode sticker is printed.
    ''' </summary>
    Dim peekableReader As clsPeakableStream

#Region "reporting"

    ''' <summary>
    ''' printItemSticker resets this to an empty string before each barcode sticker is printed.
    ''' </summary>
    Dim g_pagefooterToPrint As String

    ''' <summary>
    ''' Returns one row per receipt number, giving subtotal, discount, tax, service charge and a
    ''' grand total rounded to 0.05, across all unposted receipts of the current company and branch.
    ''' </summary>
    Public Function prepareReportOneUtamaString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection) As String
        ' This stays empty and is appended to the WHERE clause, so no date range is added and
        ' datefrom/dateto do not narrow the query.
        Dim includeVoidReceipt = ""
        Dim tmpCashDrawer As String = "sale_id|sale_time|sale_status|0.00|0.00|0.00|0.00|0.00|0.00|0.00|0.00"
        'sql string ambik pada time tu hari tu 
        Dim stringToPrint As String
        Dim columnList() As String
        Dim transno_list As Dictionary(Of String, Decimal)
        Dim extra_discount_list As Dictionary(Of String, Decimal)
        Dim sales_list As Dictionary(Of String, Decimal)
        Dim otaxValue_list As Dictionary(Of String, Decimal)
        Dim sCharge_list As Dictionary(Of String, Decimal)

        If datefrom.ToString <> "" Then
        End If

        If datefrom.ToString <> "" Then
        End If

        Dim str As String
        Dim cd_cmd As SqlClient.SqlCommand
        cd_cmd = getCmd()
        cd_cmd.Connection.Open()

        stringToPrint = "sale_id|sale_time|sale_status|sub_total|discount_percent|discount_amount|tax_percent|tax_amount|service_charge_percent|service_charge_amount|grand_total"
        Dim widthStr As String = "1|1|1|1|1|1|1|1|1|1|1"
        Dim blankCols As String = "||||||||||"
        str = ""
        Dim dt_pos As System.Data.DataTable
        Dim dr_pos As DataRow

        ' Grouping by posuuid gives one row per receipt; sales is the sum of qty × price minus
        ' line discount, and tax_type is the largest detail tax_type text among the receipt's
        ' lines.
        str = "Select max(p.transno) AS transno" & _
            " ,max(p.transdate) AS transdate" & _
            " ,p.posuuid AS posuuid" & _
            " ,coalesce(max(ppay.amount), 0) AS amount" & _
            ",COALESCE(max(ppay.paidamount), 0.00) AS paidamount" & _
            " ,COALESCE(max(ppay.discount), 0) AS extra_disc" & _
            ",COALESCE(max(p.void), 0) AS void" & _
            ",coalesce(sum(posdtl.discount), 0) AS discount" & _
            ",coalesce(max(ppay.otax_type), '') AS otax_type" & _
            ",coalesce(max(ppay.otax_amount), 0) AS otax_amount" & _
            ",coalesce(max(ppay.s_charge_type), '') AS s_charge_type" & _
            ",coalesce(max(ppay.s_charge_amount), 0) AS s_charge_amount" & _
            ",(sum(posdtl.itemqty * posdtl.price - posdtl.discount)) AS sales" & _
            ",(sum(posdtl.itemqty * posdtl.itemcost)) AS cost" & _
            ",(sum(posdtl.itemqty)) AS qtySold" & _
            ",max(c.comname) AS comname" & _
            ",substring(convert(NVARCHAR(50), max(p.transdate), 20), 1, 10) AS date_group" & _
            ",coalesce(max(otax_value), 0) AS otax_value" & _
            ",coalesce(max(s_charge_value), 0) AS s_charge_value " & _
            ",max(pde.tax_type) AS tax_type" & _
            " From pos p" & _
            " Left Join pos_payment ppay" & _
            " On p.posuuid = ppay.posuuid" & _
            " Left Join pos_payment_type ptype" & _
            " On ppay.payment_type = ptype.payment_type_id" & _
            " Left Join posdetail posdtl" & _
            " On p.posuuid = posdtl.posuuid" & _
            " Left Join inventoryitem i" & _
            " On posdtl.itemuuid = i.itemuuid" & _
            " Left Join customer c" & _
            " On p.customeruuid = c.customeruuid" & _
            " left join pos_detail_ext pde" & _
            " on pde.posdtluuid = posdtl.posdetailuuid" & _
            " Where p.companyid='" & WELSALIX3x.companyid & "'" & _
            " AND p.branchuuid='" & WELSALIX3x.currentBranchUUID & "'" & _
            " and (posted_mall = '0' or posted_mall is null)" & _
            " and dbver >= '10060' " & _
            includeVoidReceipt & _
            " group by p.posuuid;"
        ' The query text is translated by t_my_select before it runs; the command, reader and
        ' connection all come from getCmd.
        str = ixlavel.tsql_mysql.t_my_select(str)
        cd_cmd.CommandText = str

        Dim dr_cmd As SqlClient.SqlDataReader
        dr_cmd = cd_cmd.ExecuteReader

        sCharge_list = New Dictionary(Of String, Decimal)
        otaxValue_list = New Dictionary(Of String, Decimal)
        extra_discount_list = New Dictionary(Of String, Decimal)
        transno_list = New Dictionary(Of String, Decimal)
        sales_list = New Dictionary(Of String, Decimal)

        Dim posuuid_list As Dictionary(Of String, Decimal)


        Dim tmpPosuuid As New Dictionary(Of String, String)
        Dim memberUUID_list As New Dictionary(Of String, String)
        Dim transdate_list As Dictionary(Of String, Date)

        transdate_list = New Dictionary(Of String, Date)
        posuuid_list = New Dictionary(Of String, Decimal)

        Dim sales_value As Double = 0
        Dim tax_amount As Double = 0
        Dim extra_disc As Double = 0
        Dim extra_disc_total As Double = 0
        Dim discount As Double = 0
        Dim sCharge_amount As Double = 0
        Dim sCharge_total_amount As Double = 0
        Dim payment_ids As New Dictionary(Of String, String)
        Dim voidstatus As New Dictionary(Of String, Integer)

        Dim net_sales As Double

        Dim sales As Double

        ' Each row is one receipt; numeric fields are parsed with Val, so a NULL sales sum reads
        ' as 0.
        While dr_cmd.Read

            Dim otaxValue As String = dr_cmd("otax_value").ToString
            Dim sCharge_value As String = dr_cmd("s_charge_value").ToString

            Dim otax_amount As String = dr_cmd("otax_amount").ToString
            Dim s_charge_amount As String = dr_cmd("s_charge_amount").ToString

            sales = Val(dr_cmd("sales").ToString)
            net_sales = Val(dr_cmd("sales").ToString)
            ' For inclusive tax the stored sales already contain tax and service charge, so both
            ' values are taken out; e.g. sales 115 with otax_value 10 and s_charge_value 5 gives
            ' 100.
            If dr_cmd("tax_type").ToString.Contains("Inclusive") Then
                sales = sales - otaxValue - sCharge_value
                net_sales = net_sales - otaxValue - sCharge_value
            End If

            discount = dr_cmd("discount").ToString
            extra_disc = dr_cmd("extra_disc").ToString

            ' sales now excludes the payment-level extra discount, while net_sales keeps it; the
            ' report subtotal is built from net_sales.
            sales -= extra_disc

            Dim grand_total As Decimal = CDec(sales + sCharge_value - extra_disc)

            Dim transno As String = dr_cmd("transno").ToString
            Dim transdate As DateTime = dr_cmd("transdate").ToString
            Dim posuuid As String = dr_cmd("posuuid").ToString

            Dim presentValue As Decimal = 0

            ' Only the first row for a receipt number is stored; a later receipt with the same
            ' transno is skipped here but still adds into the running totals below.
            If Not transno_list.TryGetValue(transno, presentValue) Then

                ' The dictionary names do not match their contents: extra_discount_list holds the
                ' summed line discount, posuuid_list the extra discount, sales_list net_sales,
                ' tmpPosuuid the raw otax_amount, memberUUID_list the raw s_charge_amount and
                ' payment_ids the posuuid.
                transno_list.Add(transno, CDec(sales))
                transdate_list.Add(transno, transdate)
                otaxValue_list.Add(transno, otaxValue)
                sCharge_list.Add(transno, sCharge_value)

                extra_discount_list.Add(transno, CDec(discount))
                posuuid_list.Add(transno, CDec(extra_disc))
                sales_list.Add(transno, CDec(net_sales))
                tmpPosuuid.Add(transno, otax_amount)
                memberUUID_list.Add(transno, s_charge_amount)
                payment_ids.Add(transno, posuuid)
                voidstatus.Add(transno, CInt(Val(dr_cmd("void").ToString)))
            End If


            sales_value += sales
            tax_amount += discount

            extra_disc_total += extra_disc

        End While
        dr_cmd.Close()


        Dim stringTemp As String = ""

        Dim permCost As Boolean = WELSALIX3x.getPermission(WELSALIX3x.perm_Cost)

        Dim headerStr() As String = stringToPrint.Split("|")

        Dim srvcStr As String = srvc_string(WELSALIX3x.getOverallsrvc_enabled, WELSALIX3x.getOverallsrvc_txt, WELSALIXAdmin3x.varSrvcEnabled, WELSALIXAdmin3x.varSrvcOnline, WELSALIXAdmin3x.varSrvcAmount, WELSALIXAdmin3x.varSrvcType)

        ' Each row runs: transno | date | void/closed | subtotal | discount % | discount amount |
        ' otax_amount | otax value | s_charge_amount | s_charge value | grand total | posuuid.
        For Each item As KeyValuePair(Of String, Decimal) In transno_list
            ' Example: net_sales 100, line discount 10 and extra discount 5 give subtotal 110,
            ' discount 15 and percent 15/110*100 = 13.64; grand total = (100 − 5) + otax 6 +
            ' service charge 9.5 = 110.50, then passed through roundup with a 0.05 step; the
            ' percent is 0 when net_sales or the subtotal is 0.
            stringTemp = stringTemp & item.Key & "|" & _
                          transdate_list(item.Key).ToString("yyyy/MM/dd HH:mm:ss") & "|" & _
                          If(voidstatus(item.Key) = 1, "void", "closed") & "|" & _
                          (sales_list(item.Key) + extra_discount_list(item.Key)).ToString("0.00") & "|" & _
                          If(Not sales_list(item.Key) = 0 And Not sales_list(item.Key) + extra_discount_list(item.Key) = 0, ((extra_discount_list(item.Key) + posuuid_list(item.Key)) / (sales_list(item.Key) + extra_discount_list(item.Key))) * 100, 0).ToString("0.00") & "|" & _
                          (extra_discount_list(item.Key) + posuuid_list(item.Key)).ToString("0.00") & "|" & _
                          tmpPosuuid(item.Key) & "|" & _
                          otaxValue_list(item.Key).ToString("0.00") & "|" & _
                          memberUUID_list(item.Key) & "|" & _
                          sCharge_list(item.Key).ToString("0.00") & "|" & _
                          roundup(CDec(item.Value + otaxValue_list(item.Key) + sCharge_list(item.Key)), 0.05).ToString("0.00") & "|" & _
                          payment_ids(item.Key) & vbCrLf
        Next


        cd_cmd.Connection.Close()
        ' Trim drops the trailing CRLF of the last row, and an empty result stays empty.
        stringTemp = checkRowSettings(stringTemp, widthStr).Trim
        Return stringTemp

    End Function

    ''' <summary>
    ''' Prints stickers only for lines added or increased in the receipt's latest update, and only
    ''' for categories listed in the item sticker setting. It returns False for an empty posuuid and
    ''' True once the lines have been read.
    ''' </summary>
    Public Function printItemSticker(ByVal posuuid As String) As Boolean
        If posuuid = "" Then Return False

        Dim stickerItemCats() As String
        Dim str As String
        Dim cd_cmd As SqlClient.SqlCommand

        cd_cmd = getCmd()
        cd_cmd.Connection.Open()
        ' Clearing the parameters ensures the optional item filters below and @posuuid are the
        ' only parameters on this command.
        cd_cmd.Parameters.Clear()

        Dim prepaidFilter As String = ""
        Dim prepaid_item As String = pos_cls.dic_prepaid_item
        Dim redemption_item As String = pos_cls.dic_redemption_item

        ' Prepaid and redemption items are left out of sticker printing when their item uuid is
        ' configured; an empty setting adds no filter.
        If prepaid_item <> "" Then
            prepaidFilter &= " and pd.itemuuid <> @prepaid_item "
            cd_cmd.Parameters.AddWithValue("@prepaid_item", prepaid_item)
        End If

        If redemption_item <> "" Then
            prepaidFilter &= " and pd.itemuuid <> @redemption_item "
            cd_cmd.Parameters.AddWithValue("@redemption_item", redemption_item)
        End If

        str = ""

        ' A line qualifies if it was created at the receipt's last update time or if its quantity
        ' grew past itemqty_pre. Table names come from the latest name per pos_layout_id, matched
        ' on p.tableno.
        str = "select pd.itemcode, posdetailuuid, i.categoryuuid, i.mfgcode, coalesce(c.comname, '') as comname, pd.itemqty, coalesce(pl.pos_layout_name, '') as pos_layout_name, pd.itemqty_pre, p.transno, p.transdate" & _
                " from posdetail pd" & _
                " left join inventoryitem i on i.itemuuid = pd.itemuuid" & _
                " left join pos p on p.posuuid = pd.posuuid" & _
                " left join customer c on c.customeruuid = p.customeruuid" & _
                " LEFT JOIN (select pos_layout_id, max(pos_layout_name) as pos_layout_name" & _
                " from pos_layout" & _
                " group by pos_layout_id) pl ON pl.pos_layout_id = p.tableno" & _
                " where pd.posuuid = @posuuid and (pd.datecreation = p.updatedate or pd.itemqty > pd.itemqty_pre) " & _
                prepaidFilter & ";"
        cd_cmd.Parameters.AddWithValue("@posuuid", posuuid)

        cd_cmd.CommandText = str

        Dim dr_cmd As SqlClient.SqlDataReader

        dr_cmd = cd_cmd.ExecuteReader

        Dim itemCode As String
        Dim itemCat As String
        Dim itemCatName As String
        Dim itemQty As Integer
        Dim itemMfgCode As String
        Dim itemComname As String
        Dim layoutName As String
        Dim itemQtyPre As String
        Dim transno As String
        Dim transdate As Date
        Dim posdetailuuid As String

        ' The setting holds entries separated by ";"; each entry is a category uuid, optionally
        ' followed by "~" and a printer name.
        stickerItemCats = WELSALIXAdmin3x.varItemStickerCategory.Split(";")

        Dim finalString As String
        Dim customPrinterName As String
        Dim processPrint As Boolean

        While dr_cmd.Read

            itemCode = dr_cmd("itemcode").ToString
            posdetailuuid = dr_cmd("posdetailuuid").ToString

            itemCat = dr_cmd("categoryuuid").ToString
            itemMfgCode = dr_cmd("mfgcode").ToString
            itemComname = dr_cmd("comname").ToString
            itemQty = dr_cmd("itemqty").ToString
            layoutName = dr_cmd("pos_layout_name").ToString
            itemQtyPre = dr_cmd("itemqty_pre").ToString

            transno = dr_cmd("transno").ToString
            transdate = dr_cmd("transdate").ToString

            ' Only the added quantity is printed for a grown line, e.g. itemqty 5 with itemqty_pre
            ' 3 gives 2 stickers; otherwise the full quantity is printed.
            If itemQty > itemQtyPre Then
                itemQty = itemQty - itemQtyPre
            End If

            ' Matching uses Contains, so a category uuid found anywhere in an entry matches, an
            ' empty category matches every entry, and a line matching several entries prints once
            ' per entry.
            For Each stickerItemCat In stickerItemCats
                If stickerItemCat.Contains(itemCat) Then
                    'printer
                    Dim linkCatPrinter() As String = stickerItemCat.Split("~")
                    customPrinterName = ""
                    ' A printer name is used only when the entry splits into exactly two parts on
                    ' "~".
                    If linkCatPrinter.Count = 2 Then
                        customPrinterName = linkCatPrinter(1)
                    End If


                    ' A new PrintDocument is made for each matching entry. The entry's own printer
                    ' wins over the general sticker printer, and with neither set nothing is
                    ' printed for that entry.
                    printDoc = New PrintDocument
                    processPrint = False
                    If customPrinterName <> "" Then
                        printDoc.PrinterSettings = WELSALIXAdmin3x.getMorePrinterSetting(customPrinterName)
                        processPrint = True

                    ElseIf WELSALIXAdmin3x.varItemStickerPrinterSetting IsNot Nothing Then
                        printDoc.PrinterSettings = WELSALIXAdmin3x.varItemStickerPrinterSetting
                        processPrint = True
                    End If

                    If processPrint Then
                        ' The custom layout path is taken only when it is enabled and the layout
                        ' file exists; otherwise the text sticker is built for the barcode
                        ' printer.
                        If WELSALIXAdmin3x.varCustomLayoutItemStickerEnabled And IO.File.Exists(WELSALIXAdmin3x.varCustomLayoutItemSticker) Then

                            Dim rptDB As New clsReportDB

                            Dim report As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varCustomLayoutItemSticker, True)

                            ' The data source is filtered to this receipt and this detail line, so
                            ' each copy shows only the current item.
                            rptDB.setReportDataSource(report, " and p.posuuid = '" & posuuid & "'", posdetailuuid, Nothing, "")

                            Dim printTool As New ReportPrintTool(report)

                            ' One print job is sent per unit of quantity; with a quantity of 0 or
                            ' less, nothing prints.
                            For i = 0 To itemQty - 1
                                printTool.Print(printDoc.PrinterSettings.PrinterName)
                            Next
                        Else
                            Dim optionString As String = ""
                            ' When item options are enabled, the option group names linked to this
                            ' detail line are joined with "~", e.g. "Less Sugar~Cold"; with no
                            ' rows the string stays empty.
                            If WELSALIXAdmin3x.varItemStickerItemOptions Then
                                Dim dt_itemoption As New DataTable
                                str = "Select item_group.groupname as options" &
                            " From doc_option left Join item_group On doc_option.itemgroupuuid = item_group.itemgroupuuid" &
                            " where doc_option.companyid='" & WELSALIX3x.companyid & "'" &
                            " and doc_option.docuuid='" & posdetailuuid & "';"
                                Dim sqladp As SqlClient.SqlDataAdapter
                                sqladp = getAdp(str)
                                sqladp.Fill(dt_itemoption)

                                If dt_itemoption.Rows.Count > 0 Then
                                    For Each drr As DataRow In dt_itemoption.Rows
                                        If optionString.ToString = "" Then
                                            optionString = drr("options").ToString
                                        Else
                                            optionString = optionString.ToString & "~" & drr("options").ToString
                                        End If
                                    Next
                                End If
                            End If


                            ' The sticker text combines receipt, item code, options, mfg code,
                            ' customer name, table name, transno and date.
                            finalString = reportprinter_dll.prepareItemSticker(posuuid, itemCode, optionString, itemMfgCode, itemComname, layoutName, transno, transdate)

                            peekableReader = New clsPeakableStream(finalString)

                            g_pagefooterToPrint = ""

                            Dim barcodePrinter As New clsBarcodePrinter3x(printDoc.PrinterSettings)
                            Dim barcodeSetting As New clsBarcodePrinter3x.barcode
                            ' The barcode settings are derived from the sticker text and the named
                            ' sticker definition.
                            barcodeSetting = setBarcodeProp(finalString, "Item Sticker (Do Not Remove)")

                            ' printed_row is reset to 1 before each copy so every sticker starts
                            ' from its first row. Splitting the tilde string on "|~|" finds no
                            ' delimiter and passes a single-element array.
                            For i = 0 To itemQty - 1
                                barcodePrinter.printed_row = 1
                                barcodePrinter.print(Split("~~~~~~~~~~~~", "|~|"), barcodeSetting)
                            Next
                        End If

                    End If

                End If
            Next


        End While

        dr_cmd.Close()
        cd_cmd.Connection.Close()


        ' True is returned even when no line matched a sticker category.
        Return True
    End Function

    ''' <summary>
    ''' Builds the daily net-sales line for one machine, for the single day of datefrom, and returns
    ''' through batchID the value getBatchID gives for that date.
    ''' </summary>
    Function prepareReportDpulzemallString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByRef batchID As Integer) As String
        batchID = getBatchID(datefrom, 9999999, "")

        ' Returned in place of the data when no receipt is found, so the export still carries one
        ' line with 0.00 sales.
        Dim defString As String = WELSALIXAdmin3x.varMachineID & " |" & datefrom.ToString("ddMMyyyy") & _
                                  "|0.00"

        Dim includeVoidReceipt = ""


        Dim stringToPrint As String
        Dim columnList() As String
        Dim grand_total_list As Dictionary(Of String, Decimal)
        Dim rounding_list As Dictionary(Of String, Decimal)
        Dim extra_discount_list As Dictionary(Of String, Decimal)
        Dim posuuid_list As Dictionary(Of String, Decimal)
        Dim sales_list As Dictionary(Of String, Decimal)
        Dim otaxValue_list As Dictionary(Of String, Decimal)
        Dim sCharge_list As Dictionary(Of String, Decimal)

        ' Both conditions use datefrom and open and close one bracket. The range covers 00:00:00
        ' to 23:59:59 of that one day, and dateto plays no part.
        If datefrom.ToString <> "" Then
            includeVoidReceipt &= " and (p.transdate>='" & datefrom.ToString("yyyy-MM-dd 00:00:00") & "'"
        End If

        If datefrom.ToString <> "" Then
            includeVoidReceipt &= " and p.transdate<='" & datefrom.ToString("yyyy-MM-dd 23:59:59") & "')"
        End If

        Dim str As String
        Dim cd_cmd As SqlClient.SqlCommand
        cd_cmd = getCmd()
        cd_cmd.Connection.Open()

        ' The column and width set read here does not feed the output, which uses the fixed
        ' three-column widthStr below.
        Dim widthSet As String = getColumnAndWidth("Payment Type")

        Dim columns() As String = widthSet.Split("~")

        stringToPrint = "Machine ID|Date|Nett Sales"

        Dim widthStr As String = "1|1|1"
        Dim blankCols As String = "||"

        str = ""
        Dim dt_pos As System.Data.DataTable
        Dim dr_pos As DataRow

        ' Void receipts are excluded. For 'Inclusive Percentage' lines, sales removes tax and
        ' service charge by division, e.g. 115.50 at 5% tax and 10% service charge gives
        ' 115.5/1.05/1.10 = 100 before line discount.
        str = "Select max(p.transno) as transno, max(p.transdate) as transdate, p.posuuid as posuuid, max(ppay.amount) as amount, COALESCE(max(ppay.paidamount), 0.00) as paidamount, max(ptype.payment_type) as payment_type, COALESCE(max(ppay.discount), 0) As extra_disc, max(p.void) as void, max(posdtl.itemuuid) as itemuuid, sum(posdtl.discount) as discount, max(posdtl.insertby) as insertby, max(posdtl.price) as price, max(posdtl.parent_itemuuid) as parent_itemuuid, max(i.itemcode) as itemcode,max(ppay.otax_type) as otax_type, max(ppay.otax_amount) as otax_amount, max(ppay.s_charge_type) as s_charge_type,max(ppay.s_charge_amount) as s_charge_amount, (sum(case when pde.tax_type = 'Inclusive Percentage' then posdtl.itemqty * posdtl.price / (pde.tax_amount / 100 + 1) / (ppay.s_charge_amount / 100 + 1) - posdtl.discount else posdtl.itemqty * posdtl.price - posdtl.discount end)) AS sales,(sum(posdtl.itemqty * posdtl.itemcost)) As cost, (sum(posdtl.itemqty)) As qtySold, max(c.comname) as comname, max(ppay.payment_type) as payment_type_id, substring(convert(nvarchar(50), max(p.transdate), 20), 1, 10) as date_group, max(ppay.otax_value) as otax_value, max(ppay.s_charge_value) as s_charge_value From pos p Left Join pos_payment ppay On p.posuuid = ppay.posuuid Left Join pos_payment_type ptype On ppay.payment_type = ptype.payment_type_id Left Join posdetail posdtl On p.posuuid = posdtl.posuuid Left Join inventoryitem i On posdtl.itemuuid = i.itemuuid Left Join customer c On p.customeruuid = c.customeruuid left join pos_detail_ext pde on pde.posdtluuid = posdtl.posdetailuuid Where p.companyid='" & WELSALIX3x.companyid & "' and (p.void=0 or p.void is null or p.void='') AND p.branchuuid='" & WELSALIX3x.currentBranchUUID & "'" & _
                    " " & includeVoidReceipt & " group by p.posuuid;"

        str = ixlavel.tsql_mysql.t_my_select(str)
        cd_cmd.CommandText = str

        Dim dr_cmd As SqlClient.SqlDataReader
        dr_cmd = cd_cmd.ExecuteReader

        grand_total_list = New Dictionary(Of String, Decimal)
        rounding_list = New Dictionary(Of String, Decimal)
        extra_discount_list = New Dictionary(Of String, Decimal)
        posuuid_list = New Dictionary(Of String, Decimal)
        sales_list = New Dictionary(Of String, Decimal)
        otaxValue_list = New Dictionary(Of String, Decimal)
        sCharge_list = New Dictionary(Of String, Decimal)

        Dim sales_value As Double = 0
        Dim tax_amount As Double = 0
        Dim extra_disc_total As Double = 0
        Dim discount As Double = 0
        Dim sCharge_amount As Double = 0
        Dim rounding_total As Double = 0

        ' Rows are totalled per date_group, the first ten characters of a style-20 date
        ' (yyyy-mm-dd); with a one-day range this is normally a single key.
        While dr_cmd.Read
            Dim otaxValue As Double = 0
            Dim sCharge_value As Double = 0

            Dim otax_amount As String = dr_cmd("otax_amount").ToString
            Dim grand_amount As Double = 0
            If Val(otax_amount) = 0 Then
                grand_amount = Val(dr_cmd("amount").ToString)
            End If

            Dim otax_percent As String = otax_amount.Replace("%", "")

            Dim otax_value As Decimal = 0
            otaxValue = Val(dr_cmd("otax_value").ToString)
            sCharge_value = Val(dr_cmd("s_charge_value").ToString)


            Dim transdate As String = dr_cmd("date_group").ToString
            Dim sales As Double

            sales = Val(dr_cmd("sales").ToString)
            discount = dr_cmd("discount").ToString

            Dim extra_disc As Double = 0
            ' A failure reading the extra discount leaves it at 0 for that receipt, and the loop
            ' carries on.
            Try
                extra_disc = getFarEastReportExtraDiscount(includeVoidReceipt, datefrom, dr_cmd("posuuid").ToString)
            Catch ex As Exception

            End Try

            ' The receipt's net sales drop by its extra discount. rounding is the gap between
            ' grand_total and its roundup to a 0.05 step, which is summed per day even though only
            ' sales reaches the output.
            sales -= extra_disc

            Dim grand_total As Decimal = CDec(sales + sCharge_value - extra_disc)
            Dim rounding As Double = roundup(Convert.ToDouble(grand_total), 0.05) - Convert.ToDouble(grand_total)

            Dim amount As Double = Val(dr_cmd("amount").ToString)

            Dim presentValue As Decimal = 0

            ' The first receipt of a day seeds each dictionary; later receipts of the same day add
            ' to the existing totals.
            If Not grand_total_list.TryGetValue(transdate, presentValue) Then

                grand_total_list.Add(transdate, CDec(sales))
                otaxValue_list.Add(transdate, otaxValue)
                sCharge_list.Add(transdate, sCharge_value)
                extra_discount_list.Add(transdate, CDec(discount))
                posuuid_list.Add(transdate, CDec(extra_disc))
                rounding_list.Add(transdate, CDec(rounding))
                sales_list.Add(transdate, CDec(sales))
            Else
                grand_total_list(transdate) += sales
                otaxValue_list(transdate) += otaxValue
                sCharge_list(transdate) += sCharge_value
                extra_discount_list(transdate) += discount
                posuuid_list(transdate) += extra_disc
                rounding_list(transdate) += rounding
                sales_list(transdate) += sales

            End If


            sales_value += sales
            tax_amount += discount
            extra_disc_total += extra_disc

            rounding_total += rounding
        End While
        dr_cmd.Close()


        Dim stringTemp As String = ""

        Dim permCost As Boolean = WELSALIX3x.getPermission(WELSALIX3x.perm_Cost)
        Dim headerStr() As String = stringToPrint.Split("|")

        ' Each output line is "machineID |ddMMyyyy|net sales", using datefrom for the date rather
        ' than the grouped key.
        For Each item As KeyValuePair(Of String, Decimal) In grand_total_list
            stringTemp = stringTemp & WELSALIXAdmin3x.varMachineID & " |" & datefrom.ToString("ddMMyyyy") & "|" & sales_list(item.Key).ToString("0.00") & vbCrLf
        Next

        cd_cmd.Connection.Close()

        ' No receipt for the day means no rows, so the zero-sales default line is used.
        If stringTemp = "" Then
            stringTemp = defString
        End If

        ' The rows pass through checkRowSettings with the three-column width string, and Trim
        ' removes the final CRLF.
        stringTemp = checkRowSettings(stringTemp, widthStr).Trim

        Return stringTemp
    End Function

#End Region


End Class
