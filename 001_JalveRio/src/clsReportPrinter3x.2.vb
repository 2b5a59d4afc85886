' Builds one item-printer slip for a POS order in two forms: marked-up text that is returned, and
' DataTables handed back through receipt_ds. It reads the order header with one query. It then
' reads the order's detail lines, filtered by category, by the requested items and by the
' print-recent setting, and optionally the voided lines still flagged for notice. Each part is
' written both into a text string (body_header, body_str, footer_str) and into matching table
' rows, and almost every printed line depends on a WELSALIXAdmin3x setting. When items are to be
' separated, every item becomes its own slip with the same header and footer; otherwise a single
' slip and a single DataSet are produced.
Imports System.Data.SqlClient
Imports System.IO
Imports Zen.Barcode

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' categoryuuid may hold several uuids separated by commas, and itemToPrint is matched against
    ''' item uuids 36 characters at a time. previousTable and newTable only matter when they differ,
    ''' which adds the old table's name to the table line. receipt_ds is ByRef Object because it
    ''' receives either a DataSet or a Dictionary(Of String, DataSet), depending on
    ''' varSeparateEachItem.
    ''' </summary>
    Public Function prepareKitchenItemString(ByVal posuuid As String, ByVal categoryname As String, ByVal categoryuuid As String, ByVal itemToPrint As String, ByVal isKitchen As Boolean, ByRef receipt_ds As Object, Optional ByVal previousTable As Integer = 0, Optional ByVal newTable As Integer = 0) As String
        ' With no order uuid nothing is queried and receipt_ds is left as the caller passed it.
        If posuuid = "" Then
            Return ""
        End If

        Dim carno As String
        Dim custname As String
        Dim contact_person As String
        Dim cust_office_no As String
        Dim cust_email As String
        Dim transno As String
        Dim transdate As String
        Dim paymethod As String
        ' The cached option table is read again for every printed detail line to look up that
        ' line's item options, so it is loaded once here rather than per row.
        Dim doc_opt_dt = pos_cls.cache_doc_option(posuuid, False)
        ' This one command and its @posuuid parameter are reused for the header query, the item
        ' query, the progress update and the void select, changing only CommandText each time. The
        ' connection stays open until the end of the method.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        Dim categoryFilter As String = ""

        If categoryuuid <> "" Then
            ' Turns a comma-separated list into the inside of a quoted IN list and doubles any
            ' single quotes. For example, "a,b" becomes "a','b", which gives " and c.categoryuuid
            ' in ('a','b')". The same filter is reused by the void query.
            categoryuuid = categoryuuid.Replace("'", "''").Replace(",", "','")
            categoryFilter = " and c.categoryuuid in ('" & categoryuuid & "')"
        End If
        Dim cls_rep_db As clsReportDB = New clsReportDB
        Dim queueNo_dt As New DataTable
        ' This table is added to the returned data as is, and in separate-item mode its first row
        ' is copied into every per-item DataSet, so that mode expects it to hold at least one row.
        queueNo_dt = cls_rep_db.getReceiptQueueNumber_DB(posuuid)

        Dim receipt_str As String = ""
        Dim body_header As String = ""
        ' Holds exactly one row that mirrors the header text. A column is filled only when its
        ' line is enabled, so disabled fields stay DBNull except vehicle_no, which is always set.
        Dim receipt_header As New DataTable("receipt_header")
        receipt_header.Columns.Add("barcode_image", GetType(Image))
        receipt_header.Columns.Add("logo", GetType(String))
        receipt_header.Columns.Add("title", GetType(String))
        receipt_header.Columns.Add("receipt_no", GetType(String))
        receipt_header.Columns.Add("receipt_date", GetType(Date))
        receipt_header.Columns.Add("last_update", GetType(Date))
        receipt_header.Columns.Add("customer_address", GetType(String))
        receipt_header.Columns.Add("opened_by", GetType(String))
        receipt_header.Columns.Add("vehicle_no", GetType(String))
        receipt_header.Columns.Add("current_table", GetType(String))
        receipt_header.Columns.Add("previous_table", GetType(String))
        receipt_header.Columns.Add("pax", GetType(String))
        receipt_header.Columns.Add("customer_name", GetType(String))
        receipt_header.Columns.Add("contact_person", GetType(String))
        receipt_header.Columns.Add("queue_no", GetType(String))
        receipt_header.Columns.Add("service_date", GetType(DateTime))
        receipt_header.Columns.Add("service_done_date", GetType(DateTime))
        receipt_header.Columns.Add("receipt_status", GetType(String))
        receipt_header.Columns.Add("category", GetType(String))

        Dim rcptHeadRow As DataRow = receipt_header.NewRow

        Dim body_str As String = ""
        Dim receipt_body As New DataTable("receipt_body")
        ' Voided lines get their own table with fewer columns, because only name, quantity and
        ' type are printed for them.
        Dim receipt_body_deleted As New DataTable("receipt_body_deleted")

        receipt_body.Columns.Add("item_name", GetType(String))
        receipt_body.Columns.Add("item_options", GetType(String))
        receipt_body.Columns.Add("item_qty", GetType(Double))
        receipt_body.Columns.Add("item_type", GetType(String))
        receipt_body.Columns.Add("item_default_remark", GetType(String))
        receipt_body.Columns.Add("item_remark", GetType(String))
        receipt_body.Columns.Add("item_service_by", GetType(String))
        receipt_body.Columns.Add("item_unit_name", GetType(String))

        receipt_body_deleted.Columns.Add("item_name", GetType(String))
        receipt_body_deleted.Columns.Add("item_qty", GetType(Double))
        receipt_body_deleted.Columns.Add("item_type", GetType(String))

        Dim footer_str As String = ""

        ' Also holds a single row. Its logo column receives the whole logo markup string, not the
        ' file path.
        Dim receipt_footer As New DataTable("receipt_footer")
        receipt_footer.Columns.Add("logo", GetType(String))
        receipt_footer.Columns.Add("description", GetType(String))
        receipt_footer.Columns.Add("receipt_status", GetType(String))
        Dim receipt_footer_row As DataRow = receipt_footer.NewRow

        ' The left joins to payments and vehicles can return more than one row for an order. Only
        ' the first row read is used, so which payment type appears then depends on the database's
        ' row order. The company filter is appended as literal text, not as a parameter.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, " _
        & "p.personid, p.customeruuid,t.payment_type, c.comname, c.office_no, c.custom_member_no, " _
        & "pl.pos_layout_name as tablename, p.insertby,p.duedate,p.warrantydate,p.servicedate, c.email,p.customerid, p.status,p.tableno, p.pickup_donedate, p.warranty_donedate, " _
        & "p.service_donedate, v.regno, p.updatedate, c.contact_person " _
        & "From pos p " _
        & "Left Join customer c On p.customeruuid = c.customeruuid " _
        & "Left Join pos_payment r on p.posuuid=r.posuuid " _
        & "LEFT JOIN pos_layout pl ON pl.pos_layout_id = p.tableno " _
        & "Left Join pos_payment_type t on r.payment_type=t.payment_type_id " _
        & "Left join vehicle_doc vd on vd.refuuid = p.posuuid " _
        & "left join vehicle v on v.vhcuuid = vd.vhcuuid " _
        & "Where p.posuuid = @posuuid " _
        & "and p.companyid=" & WELSALIX3x.companyid

        Dim dr1 As SqlClient.SqlDataReader = cmd.ExecuteReader()
        Dim tableno As String
        Dim personid As String
        Dim receiptstatus As String
        Dim tablename As String
        Dim customerid As String
        Dim targetStartDate As Date
        Dim targetEndDate As Date
        Dim cust_addr As String

        ' The Read result is not checked, so the order must exist for this company. Otherwise the
        ' field reads below fail because there is no current row.
        dr1.Read()
        personid = dr1("personid").ToString()
        transno = dr1("transno").ToString()
        transdate = dr1("transdate").ToString()

        paymethod = dr1("payment_type").ToString()
        custname = dr1("comname").ToString()
        contact_person = dr1("contact_person").ToString()
        cust_office_no = dr1("office_no").ToString()
        cust_email = dr1("email").ToString()
        receiptstatus = dr1("status").ToString()
        tableno = dr1("tableno").ToString()
        tablename = dr1("tablename").ToString()
        customerid = dr1("customerid").ToString()
        ' CDate on the text of a NULL column is CDate(""), which raises an error, so this path
        ' needs both service dates to be set on the order.
        targetStartDate = CDate(dr1("servicedate").ToString())
        targetEndDate = CDate(dr1("service_donedate").ToString())
        carno = dr1("regno").ToString()

        cust_addr = contact_dll.getAddress(CStr(dr1("customeruuid")))

        Dim lastUpdatedate As String = dr1("updatedate").ToString
        ' The reader must be closed before the same command runs again, because a SqlConnection
        ' allows only one open data reader unless multiple active result sets are enabled.
        dr1.Close()

        '##RCT HEADER - add receipt no as barcode
        Try
            ' The receipt number is drawn as a barcode 30 units high. It is kept both as an Image
            ' for the table row and as a converted copy in pdf_barcodeImg, and both live in
            ' class-level fields shared with other methods of this class.
            If WELSALIXAdmin3x.varItemBarcode Then
                barcodeImg = Nothing
                pdf_barcodeImg = Nothing
                barcodeImg = CType(bdf, Zen.Barcode.BarcodeDraw).Draw(transno, 30)
                pdf_barcodeImg = toXImage(CType(barcodeImg, Image))
                rcptHeadRow("barcode_image") = barcodeImg
            End If
        Catch ex As Exception
            ' A drawing failure clears both shared images and shows a message box, but the slip is
            ' still built, simply without a barcode.
            barcodeImg = Nothing
            pdf_barcodeImg = Nothing
            MsgBox("Barcode Image Error")
        End Try


        ' The text format is line based: a "~~column size~~" line sets column widths separated by
        ' "|", "~~alignDef~~" sets each column's alignment, and following lines give cell contents
        ' separated by "|". Font lines stay in effect until the next font line.
        body_header &= " " & vbNewLine
        body_header &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString() & "~~font style~~default" & vbNewLine
        Dim printLogoStr As String = ""

        '#####check & add logo
        Dim logoPath As String = ""
        Dim logoHeight As Integer = 0
        Dim padLeft As Integer = 0


        ' The logo markup is built when either the header logo or the footer logo is enabled,
        ' because the footer reuses printLogoStr. If receiptLogoNew.jpg is missing, printLogoStr
        ' stays empty and the logo column gets "".
        If WELSALIXAdmin3x.varUseLogoKitchen Or WELSALIXAdmin3x.varUseLogoKitchenFooter Then
            logoPath = ""
            If File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                logoPath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If

            If logoPath <> "" Then
                ' Both widths are scaled by 2.6, and the padding splits what is left of 315 evenly
                ' on both sides. For example, with a size of 200, logoHeight = floor(520) = 520
                ' and padLeft = floor(57.5 * 2.6) = floor(149.5) = 149, giving columns of
                ' 520|149|149 for left alignment.
                logoHeight = CInt(Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6))
                padLeft = CInt(Math.Floor(((315 - WELSALIXAdmin3x.var80mmLogoSize) / 2) * 2.6)) ' pad left

                ' The logo sits in the first, last or middle of the three columns, and the other
                ' two carry the padding. The cell separators on the following line match that
                ' position.
                If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                    printLogoStr &= "~~column size~~" & logoHeight & "|" & padLeft & "|" & padLeft & vbNewLine
                    printLogoStr &= "~~imgpathstart~~" & logoPath & "~~imgpathend~~||" & vbNewLine
                ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                    printLogoStr &= "~~column size~~" & padLeft & "|" & padLeft & "|" & logoHeight & vbNewLine
                    printLogoStr &= "||~~imgpathstart~~" & logoPath & "~~imgpathend~~" & vbNewLine
                Else
                    printLogoStr &= "~~column size~~" & padLeft & "|" & logoHeight & "|" & padLeft & vbNewLine
                    printLogoStr &= "|~~imgpathstart~~" & logoPath & "~~imgpathend~~|" & vbNewLine
                End If
            End If

            rcptHeadRow("logo") = logoPath
        End If

        ' After the logo, the layout is reset to a two-column left-aligned list in the list font
        ' so that the header lines below are not printed in the logo's three-column layout.
        If WELSALIXAdmin3x.varUseLogoKitchen AndAlso printLogoStr <> "" Then
            body_header &= printLogoStr
            body_header &= " " & vbNewLine
            body_header &= "~~column size~~|" & vbNewLine
            body_header &= "~~alignDef~~L|L" & vbNewLine
            body_header &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString() & "~~font style~~default" & vbNewLine
        End If

        'ended - check & add logo


        '##RCT HEADER - add title & contact person
        If WELSALIXAdmin3x.varItemPrinterTitle <> "" And Not isKitchen Then
            ' The title is printed only for non-kitchen slips. It goes in the wide 825 middle
            ' column between two 1-wide columns, which centers it. The layout and font are then
            ' reset as after the logo.
            body_header &= "~~column size~~1|825|1" & vbNewLine
            body_header &= "~~alignDef~~C|C|C" & vbNewLine
            body_header &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterFontSize.ToString() & "~~font style~~bold" & vbNewLine
            body_header &= "|" & WELSALIXAdmin3x.varItemPrinterTitle & "|" & vbNewLine
            rcptHeadRow("title") = WELSALIXAdmin3x.varItemPrinterTitle

            body_header &= " " & vbNewLine
            body_header &= "~~column size~~|" & vbNewLine
            body_header &= "~~alignDef~~L|L" & vbNewLine
            body_header &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString() & "~~font style~~default" & vbNewLine
        End If
        ' The order label and receipt number are printed on every slip, whatever the settings.
        body_header &= WELSALIXAdmin3x.varItemPrinterOrderLbl & " : " & transno & vbNewLine
        rcptHeadRow("receipt_no") = transno

        'pos create date
        body_header &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterDateFontSize.ToString() & "~~font style~~default" & vbNewLine
        If WELSALIXAdmin3x.varKitchenPrintReceiptDate Then
            body_header &= "Date : " & transdate & vbNewLine
            rcptHeadRow("receipt_date") = transdate
        End If

        'pos updatedate
        If WELSALIXAdmin3x.varKitchenPrintLastUpdate Then
            body_header &= "Last Update : " & lastUpdatedate & vbNewLine
            rcptHeadRow("last_update") = lastUpdatedate
        End If


        body_header &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString() & "~~font style~~default" & vbNewLine

        '##RCT HEADER - add customer address
        If WELSALIXAdmin3x.varKitchenCustomerAddress Then

            body_header &= cust_addr & vbNewLine

            rcptHeadRow("customer_address") = cust_addr

        End If
        '##RCT HEADER - add order by if it got the data
        Dim orderBy As String
        ' Val turns an empty or non-numeric personid into 0 before the admin lookup.
        orderBy = CStr(WELSALIX3x.getAdminUserCodeFromAdminID(CInt(Val(personid))))
        body_header &= "Opened By : " & orderBy & vbNewLine
        rcptHeadRow("opened_by") = orderBy

        '##RCT HEADER - add vehicle no if it got the data
        If WELSALIXAdmin3x.varPrintCarSumm Then
            body_header &= "Vehicle No : " & carno & vbNewLine
        End If
        ' The vehicle number is stored in the table even when varPrintCarSumm keeps it off the
        ' text.
        rcptHeadRow("vehicle_no") = carno
        '##RCT HEADER - add kitchen table number & pax
        If WELSALIXAdmin3x.varHeaderTableNo AndAlso Val(tableno) > 0 Then
            ' The table line is printed only when tableno is a positive number. With the defaults
            ' of 0 and 0 there is no old-table note. With previousTable 3 and newTable 5, the name
            ' of table 3 is appended in brackets and also stored as previous_table.
            Dim clsLayoutInstance As New clsLayout3x(generalLayoutFile)
            body_header &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterTablePaxFontSize.ToString() & "~~font style~~default" & vbNewLine
            body_header &= WELSALIXAdmin3x.varHeaderTableNoText & ": " & tablename & If(previousTable <> newTable, " (Old Table: " & clsLayoutInstance.getTableNameByTableID(previousTable) & ")", "") & vbNewLine
            rcptHeadRow("current_table") = tablename
            rcptHeadRow("previous_table") = If(previousTable <> newTable, clsLayoutInstance.getTableNameByTableID(previousTable), "")
            body_header &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString() & "~~font style~~default" & vbNewLine

        End If
        '##RCT HEADER - add kitchen pax
        If WELSALIXAdmin3x.varHeaderPax AndAlso Val(customerid) > 0 Then
            ' The value printed and stored as pax is the order's customerid, shown only when it is
            ' a positive number.
            body_header &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterTablePaxFontSize.ToString() & "~~font style~~default" & vbNewLine
            body_header &= "Pax: " & customerid & vbNewLine
            rcptHeadRow("pax") = customerid
            body_header &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString() & "~~font style~~default" & vbNewLine
        End If

        If WELSALIXAdmin3x.varReceiptContactName AndAlso custname <> "" Then
            body_header &= "Name: " & custname & vbNewLine
            rcptHeadRow("customer_name") = custname
        End If

        If WELSALIXAdmin3x.varReceiptContactPIC AndAlso contact_person <> "" Then
            body_header &= "Contact Person: " & contact_person & vbNewLine
            rcptHeadRow("contact_person") = contact_person
        End If

        If WELSALIXAdmin3x.varPrintQueueNoInReceipt Then
            body_header &= "~~font size~~" & WELSALIXAdmin3x.varQueueNoFontSize.ToString() & "~~font style~~default" & vbNewLine
            ' The queue number is fetched twice, once for the text and once for the table column.
            body_header &= "Queue No.: " & reportprinter_dll.getQueueNo(posuuid) & vbNewLine
            rcptHeadRow("queue_no") = reportprinter_dll.getQueueNo(posuuid)
            body_header &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString() & "~~font style~~default" & vbNewLine

        End If

        If WELSALIXAdmin3x.varKitchenServiceDate Then
            body_header &= WELSALIXAdmin3x.varKitchenServiceDateLabel & ": " & targetStartDate & vbNewLine
            rcptHeadRow("service_date") = targetStartDate
        End If

        If WELSALIXAdmin3x.varKitchenServiceDoneDate Then
            body_header &= WELSALIXAdmin3x.varKitchenServiceDoneDateLabel & ": " & targetEndDate & vbNewLine
            rcptHeadRow("service_done_date") = targetEndDate
        End If

        ' The status is printed either here in the header or, with varMvRecpStatFooter set, in the
        ' footer, never both.
        If receiptstatus <> "" And WELSALIXAdmin3x.varMvRecpStatFooter = False Then

            body_header &= "Status: " & posStatusReceipt(receiptstatus) & vbNewLine
            rcptHeadRow("receipt_status") = posStatusReceipt(receiptstatus)
        End If

        If categoryname <> "" And Not WELSALIXAdmin3x.varItemPrinterHideCatName Then

            body_header &= "Category: " & categoryname & vbNewLine
            rcptHeadRow("category") = categoryname
        End If

        ' The header row is added only once here, after every optional field has been set on it.
        receipt_header.Rows.Add(rcptHeadRow)

        '####end of print receipt header######

        '####start of print the item list######
        Dim itemqty As Decimal
        Dim itemqty_pre As Decimal
        Dim itemtype As String
        Dim itemRemark As String
        Dim defaultRemark As String
        Dim itemOptions As String
        Dim rcptItemRow As DataRow

        ' The item list is a 500|150|150 table. The middle column prints "[   ]" beside each item,
        ' and the last column prints the quantity.
        body_header &= "~~column size~~500|150|150" & vbNewLine
        body_header &= "~~alignDef~~L|C|C" & vbNewLine
        body_header &= "ITEM| |QTY" & vbNewLine
        body_header &= "~~Double line~~" & vbNewLine
        Dim welsalixAdmin_recent As String = ""
        writeLog("itemToPrint--" & itemToPrint & "--Printrecent--" & WELSALIXAdmin3x.varPrintRecent.ToString() & "--", "kitchenlog.txt")
        ' With no explicit item list and print-recent on, only lines created at the order's
        ' current updatedate, or lines whose quantity rose above itemqty_pre, are selected.
        If itemToPrint = "" And WELSALIXAdmin3x.varPrintRecent Then
            welsalixAdmin_recent = " and (posdetail.datecreation in (select updatedate from pos where posuuid = @posuuid) or posdetail.itemqty > posdetail.itemqty_pre) "
        End If
        Dim filterSetNameKitchen As String = ""
        If isKitchen And WELSALIXAdmin3x.varItemPrinterHideSetName Then
            ' For kitchen slips, lines with setid 3 are left out when varItemPrinterHideSetName is
            ' on.
            filterSetNameKitchen = " and posdetail.setid <> '3' "
        End If

        ' The outer select orders the lines by itemid_drink. The second select between the SQL
        ' comment markers is not run, so pos_prog_uuid is always the empty text from the first
        ' select.
        cmd.CommandText = "select * from (Select i.itemcode, i.itemdesc, convert(nvarchar(4000), posdetail.remark) as remark, " _
            & "posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, " _
            & "coalesce(u.unitname, '') as unitname, convert(nvarchar(4000), c.instruction) as instruction, c.voucher, " _
            & "posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemid_drink, " _
            & "'' as pos_prog_uuid, coalesce(i.typenote,'') as [default_remark], posdetail.itemqty_pre, i.nickname " _
            & "From posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " _
            & "Left Join unit u On posdetail.unituuid = u.unituuid " _
            & "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " _
            & "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " _
            & "Where posdetail.posuuid = @posuuid " & categoryFilter & " " & welsalixAdmin_recent & " " & filterSetNameKitchen _
            & " /*union " _
            & "select i.itemcode, i.itemdesc, convert(nvarchar(4000), posdetail.remark) as remark, pgs.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, coalesce(u.unitname, '') as unitname, convert(nvarchar(4000), c.instruction) as instruction, c.voucher, " _
            & "posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemid_drink, pgs.pos_prog_uuid, coalesce(i.typenote,'') as [default_remark], pgs.itemqty as itemqty_pre, i.nickname " _
            & "from pos_progress_status pgs " _
            & "left join posdetail on posdetail.posdetailuuid = pgs.posdtluuid " _
            & "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " _
            & "Left Join unit u On posdetail.unituuid = u.unituuid " _
            & "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " _
            & "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " _
            & "Where pgs.posuuid = @posuuid " & categoryFilter & " " & filterSetNameKitchen _
            & " and pgs.status = 'ADD' and cancelnotice = '1'*/) z order by z.itemid_drink;"

        cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
        dr1 = cmd.ExecuteReader()
        ' This working copy of itemToPrint loses each item uuid once a line for it has been
        ' printed. A uuid listed once therefore prints only the first matching detail line, and
        ' listing it twice prints two lines.
        Dim item_printtoKitchen_uuid As String = itemToPrint
        Dim index As Integer
        Dim itemCount As Integer = 0
        Dim pos_prog_uuids As String = ""
        Do While (dr1.Read)
            Dim itemcode As String
            ' A line is printed only if it is requested (or nothing was requested), its code does
            ' not contain "Delivery Charges", and it is neither the prepaid item nor the
            ' redemption item.
            If ((itemToPrint = "") Or (itemToPrint <> "" And item_printtoKitchen_uuid.Contains(dr1("itemuuid").ToString))) _
                    And (Not dr1("itemcode").ToString().Contains("Delivery Charges")) _
                    And (Not dr1("itemcode").ToString().Contains("Delivery Charges")) _
                    And dr1("itemuuid").ToString <> pos_cls.dic_prepaid_item _
                    And dr1("itemuuid").ToString <> pos_cls.dic_redemption_item Then
                '##RCT ITEMS - sort out the data
                rcptItemRow = receipt_body.NewRow
                'get item options
                itemOptions = inventory3x_cls.getItemOptionsInPOSDtlFromDT(doc_opt_dt, dr1("posdetailuuid").ToString.Replace("'", ""))
                'ended - get item options

                itemqty = Val(dr1("itemqty").ToString)
                ' Val on the text gives 0 for an empty or NULL previous quantity.
                itemqty_pre = Val(dr1("itemqty_pre").ToString)


                ' In print-recent mode, a line whose quantity grew prints only the increase. For
                ' example, a quantity of 5 with a previous quantity of 3 prints 2, while a new
                ' line with a previous quantity of 0 prints its full quantity.
                If itemqty > itemqty_pre And WELSALIXAdmin3x.varPrintRecent Then
                    itemqty = itemqty - itemqty_pre
                End If
                itemcode = dr1("itemcode").ToString()

                ' With varItemNameWithNick on, the nickname replaces the item code in both the
                ' text and the table, even when the nickname is empty.
                If WELSALIXAdmin3x.varItemNameWithNick Then
                    itemcode = dr1("nickname").ToString()
                End If

                body_str &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterItemlistFontSize.ToString() & "~~font style~~default" & vbNewLine
                ' Options are shown in brackets after the name unless varItemOptionAtNewLine moves
                ' them to their own line below.
                body_str &= itemcode & If(Not itemOptions = "" And Not WELSALIXAdmin3x.varItemOptionAtNewLine, "  [" & itemOptions & "]", "") & "|[   ]|" & itemqty.ToString() & vbNewLine
                rcptItemRow("item_name") = itemcode
                rcptItemRow("item_options") = itemOptions
                rcptItemRow("item_qty") = itemqty
                rcptItemRow("item_unit_name") = dr1("unitname").ToString()

                '##RCT ITEMS - print item option at new line(in additional of item column) if detected
                If Not itemOptions = "" And WELSALIXAdmin3x.varItemOptionAtNewLine Then
                    body_str &= itemOptions & "||" & vbNewLine
                End If

                If WELSALIXAdmin3x.varItemType Then
                    itemtype = inventory3x_cls.getItemTypeName(dr1("itemuuid").ToString())
                    body_str &= itemtype & "||" & vbNewLine
                    rcptItemRow("item_type") = itemtype
                End If

                ' Single quotes are stripped, Windows line breaks are reduced to LF, and each LF
                ' becomes the "~~newline~~" token. A multi-line remark therefore stays within one
                ' markup line, while the table column keeps the LF form. The same steps apply to
                ' the line remark below.
                defaultRemark = dr1("default_remark").ToString.Replace("'", "")
                If Not defaultRemark = "" And WELSALIXAdmin3x.varItemDefaultRemark Then
                    defaultRemark = defaultRemark.Replace(vbNewLine, vbLf)
                    body_str &= defaultRemark.Replace(vbLf, "~~newline~~") & "||" & vbNewLine

                    rcptItemRow("item_default_remark") = defaultRemark
                End If

                itemRemark = dr1("remark").ToString.Replace("'", "")
                If Not itemRemark = "" And WELSALIXAdmin3x.varDtlRemark Then
                    itemRemark = itemRemark.Replace(vbNewLine, vbLf)
                    body_str &= itemRemark.Replace(vbLf, "~~newline~~") & "||" & vbNewLine

                    rcptItemRow("item_remark") = itemRemark
                End If

                If WELSALIXAdmin3x.varSrvcBy Then
                    Dim srvc_adp As SqlClient.SqlDataAdapter
                    Dim srvc_dt As New DataTable
                    Dim srvc_dr As DataRow
                    Dim srvc_by As String = ""
                    Dim srvc_by_sql As String

                    ' This runs one extra query per printed line through a separate adapter. The
                    ' user codes of everyone linked to the line are joined with commas, so "AB"
                    ' and "CD" give "AB,CD".
                    srvc_by_sql = "select a.adminuuid, a.usercode from doc_service_by doc " &
                    "left join admin a on a.adminuuid = doc.adminuuid " &
                    "where posdtluuid = '" & dr1("posdetailuuid").ToString() & "';"

                    srvc_adp = getAdp(srvc_by_sql)
                    srvc_adp.Fill(srvc_dt)

                    If srvc_dt.Rows.Count > 0 Then
                        For Each srvc_dr In srvc_dt.Rows
                            If srvc_by.ToString() = "" Then
                                srvc_by = srvc_dr("usercode").ToString()
                            Else
                                srvc_by = srvc_by.ToString() & "," & srvc_dr("usercode").ToString()
                            End If
                        Next
                    End If
                    If srvc_by <> "" Then
                        body_str &= WELSALIXAdmin3x.varSrvcByText & " : " & srvc_by & "||" & vbNewLine
                    End If
                    rcptItemRow("item_service_by") = srvc_by
                End If

                '##RCT ITEMS - print item & option in single line if enabled or within varSeparateEachItem - print separation sign if variable is enabled
                body_str &= "~~dashline~~" & vbNewLine
                ' Removes exactly 36 characters starting where the uuid was found, which is the
                ' length of the uuid itself. Any separator stays in the string.
                index = item_printtoKitchen_uuid.IndexOf(dr1("itemuuid").ToString())
                If index >= 0 Then
                    item_printtoKitchen_uuid = item_printtoKitchen_uuid.Remove(index, 36)
                End If
                ' The "(^-^)" marker closes each item's block, and the separate-item code near the
                ' end splits the body on it.
                If WELSALIXAdmin3x.varSeparateEachItem Then body_str &= "(^-^)" 'separating sign for bridge slip printing software

                If dr1("pos_prog_uuid").ToString() <> "" Then
                    If pos_prog_uuids = "" Then
                        pos_prog_uuids = "'" & dr1("pos_prog_uuid").ToString() & "'"
                    Else
                        pos_prog_uuids = pos_prog_uuids & ",'" & dr1("pos_prog_uuid").ToString() & "'"
                    End If
                End If

                receipt_body.Rows.Add(rcptItemRow)
                itemCount = itemCount + 1
            End If

        Loop
        dr1.Close()
        ' Progress rows collected from the printed lines have their notice flag cleared so they
        ' are not reported again. The reader is closed first because this update reuses the same
        ' command.
        If pos_prog_uuids <> "" Then
            Dim updatePosProgSql As SqlClient.SqlCommand
            updatePosProgSql = cmd
            updatePosProgSql.CommandText = "update pos_progress_status set cancelnotice = '0' where status = 'ADD' and pos_prog_uuid in (" & pos_prog_uuids & ");"
            updatePosProgSql.ExecuteNonQuery()
        End If


        'append void item on receipt
        If WELSALIXAdmin3x.varPrintKitchenAfterVoid Then
            ' A second command and connection are opened with their own @posuuid parameter. The
            ' void select itself runs on the first command.
            Dim get_void_ps As SqlClient.SqlCommand = getCmd()
            get_void_ps.Connection.Open()
            get_void_ps.Parameters.AddWithValue("@posuuid", posuuid)
            cmd.CommandText = "select pos_prog_uuid, pgs.itemcode, pgs.itemuuid, pgs.itemqty, i.nickname from pos_progress_status pgs " &
                "left join inventoryitem i on i.itemuuid = pgs.itemuuid " &
                "left join itemcategory c on c.categoryuuid = i.categoryuuid " &
                "where pgs.companyid = '" & WELSALIX3x.companyid & "' " &
                "and pgs.posuuid = @posuuid " &
                "and pgs.status = 'CANCEL' " &
                "and cancelnotice = '1' " & categoryFilter & ";"

            Dim eachItemName As String
            dr1 = cmd.ExecuteReader()
            Do While (dr1.Read())
                Dim cancel_rcptItemRow As DataRow

                '##RCT ITEMS - sort out the data
                cancel_rcptItemRow = receipt_body_deleted.NewRow()

                eachItemName = dr1("itemcode").ToString()
                If WELSALIXAdmin3x.varItemNameWithNick Then
                    eachItemName = dr1("nickname").ToString()
                End If

                ' Voided lines are printed in strikeout font with the same three-column layout as
                ' items. They follow every regular item in the body text.
                body_str &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterItemlistFontSize.ToString() & "~~font style~~strikeout" & vbNewLine
                body_str &= eachItemName & "|[   ]|" & dr1("itemqty").ToString() & vbNewLine
                cancel_rcptItemRow("item_name") = eachItemName
                ' The quantity text is stored in the Double column, so the DataRow converts it on
                ' assignment.
                cancel_rcptItemRow("item_qty") = dr1("itemqty").ToString()

                If WELSALIXAdmin3x.varItemType Then
                    itemtype = inventory3x_cls.getItemTypeName(dr1("itemuuid").ToString())

                    body_str &= itemtype & "||" & vbNewLine
                    cancel_rcptItemRow("item_type") = itemtype
                End If
                '##RCT ITEMS - print item & option in single line or within varSeparateEachItem - print separation sign if variable is enabled
                body_str &= "~~dashline~~" & vbNewLine
                If WELSALIXAdmin3x.varSeparateEachItem Then body_str &= "(^-^)" 'separating sign for bridge slip printing software
                receipt_body_deleted.Rows.Add(cancel_rcptItemRow)
                ' Voids count toward itemCount, so a slip that contains only voided lines is still
                ' returned.
                itemCount = itemCount + 1

                Dim get_void_pos_prog_uuids_sql As SqlClient.SqlCommand

                get_void_pos_prog_uuids_sql = get_void_ps
                get_void_pos_prog_uuids_sql.CommandText = "update pos_progress_status set cancelnotice = '0' " &
                    "where companyid = '" & WELSALIX3x.companyid & "' " &
                    "and posuuid = @posuuid " &
                    "and status = 'CANCEL' " &
                    "and pos_prog_uuid = '" & dr1("pos_prog_uuid").ToString() & "' ;"

            Loop
            dr1.Close()
            get_void_ps.Connection.Close()
        End If

        ' The footer is used only for non-kitchen slips. It reuses the logo markup built for the
        ' header, so it depends on the logo block above having run.
        If WELSALIXAdmin3x.varFooterAtPrintItem And Not isKitchen Then
            If WELSALIXAdmin3x.varUseLogoKitchenFooter Then
                footer_str &= printLogoStr
            End If
            If WELSALIXAdmin3x.varItemPrinterFooter <> "" Then
                footer_str &= " " & vbNewLine
                footer_str &= "~~column size~~1|825|1" & vbNewLine
                footer_str &= "~~alignDef~~C|C|C" & vbNewLine
                footer_str &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString() & "~~font style~~bold" & vbNewLine
                ' LF characters in the configured footer become "~~newline~~" tokens so the footer
                ' stays in a single centered cell.
                footer_str &= "|" & WELSALIXAdmin3x.varItemPrinterFooter.Replace(vbLf, "~~newline~~") & "|" & vbNewLine
            End If

            receipt_footer_row("logo") = printLogoStr
            receipt_footer_row("description") = WELSALIXAdmin3x.varItemPrinterFooter
        End If


        ' This is the footer form of the status line, printed only when varMvRecpStatFooter moves
        ' it out of the header.
        If receiptstatus <> "" And WELSALIXAdmin3x.varMvRecpStatFooter = True Then
            footer_str &= " " & vbNewLine
            footer_str &= "~~column size~~1|825|1" & vbNewLine
            footer_str &= "~~alignDef~~C|C|C" & vbNewLine
            footer_str &= "~~font size~~" & WELSALIXAdmin3x.varRecpStatFontSizeFooter.ToString() & "~~font style~~bold" & vbNewLine
            footer_str &= "|* * * " & posStatusReceipt(receiptstatus) & " * * *|" & vbNewLine

            receipt_footer_row("receipt_status") = posStatusReceipt(receiptstatus)
        End If

        ' The footer row is added even when nothing was set on it, so the footer table always has
        ' one row for the per-item copies below.
        receipt_footer.Rows.Add(receipt_footer_row)

        ' The last 5 characters are the trailing "(^-^)" marker, so dropping them keeps the split
        ' from producing an empty last piece. Each piece is then wrapped in the same header and
        ' footer and joined back with the marker. Two items give
        ' header+item1+footer(^-^)header+item2+footer.
        If WELSALIXAdmin3x.varSeparateEachItem And body_str.Length > 5 Then
            body_str = body_str.Substring(0, body_str.Length - 5)

            Dim arr_list() As String = Split(body_str, "(^-^)")

            ' One DataSet is built per printed line, first for items and then for voids. Each key
            ' is a new GUID.
            Dim receipt_dic As New Dictionary(Of String, DataSet)

            For Each arr_val As String In arr_list
                If receipt_str = "" Then
                    receipt_str = body_header & arr_val & footer_str
                Else
                    receipt_str &= "(^-^)" & body_header & arr_val & footer_str
                End If
            Next

            For Each dr As Object In receipt_body.Rows
                Dim receipt_ds_loop As New DataSet
                Dim receipt_header_temp As New DataTable
                Dim receipt_body_temp As New DataTable
                Dim receipt_footer_temp As New DataTable
                Dim receipt_barcode_temp As New DataTable

                ' Clone copies only the schema, so ImportRow is needed to copy the single header
                ' row into each DataSet. The footer and queue tables are copied the same way.
                receipt_header_temp = receipt_header.Clone

                receipt_header_temp.ImportRow(receipt_header.AsEnumerable()(0))
                receipt_ds_loop.Tables.Add(receipt_header_temp)

                receipt_body_temp = receipt_body.Clone
                receipt_body_temp.ImportRow(CType(dr, DataRow))
                receipt_ds_loop.Tables.Add(receipt_body_temp)

                receipt_footer_temp = receipt_footer.Clone
                receipt_footer_temp.ImportRow(receipt_footer.AsEnumerable()(0))
                receipt_ds_loop.Tables.Add(receipt_footer_temp)

                receipt_barcode_temp = queueNo_dt.Clone
                receipt_barcode_temp.ImportRow(queueNo_dt.AsEnumerable()(0))
                receipt_ds_loop.Tables.Add(receipt_barcode_temp)

                receipt_dic.Add(System.Guid.NewGuid().ToString, receipt_ds_loop)


            Next

            For Each dr As Object In receipt_body_deleted.Rows
                Dim receipt_ds_loop_del As New DataSet
                Dim receipt_header_temp_del As New DataTable
                Dim receipt_body_temp_del As New DataTable
                Dim receipt_footer_temp_del As New DataTable
                Dim receipt_barcode_temp_del As New DataTable

                receipt_header_temp_del = receipt_header.Clone

                receipt_header_temp_del.ImportRow(receipt_header.AsEnumerable()(0))
                receipt_ds_loop_del.Tables.Add(receipt_header_temp_del)

                receipt_body_temp_del = receipt_body_deleted.Clone
                receipt_body_temp_del.ImportRow(CType(dr, DataRow))
                receipt_ds_loop_del.Tables.Add(receipt_body_temp_del)

                receipt_footer_temp_del = receipt_footer.Clone
                receipt_footer_temp_del.ImportRow(receipt_footer.AsEnumerable()(0))
                receipt_ds_loop_del.Tables.Add(receipt_footer_temp_del)

                receipt_barcode_temp_del = queueNo_dt.Clone
                receipt_barcode_temp_del.ImportRow(queueNo_dt.AsEnumerable()(0))
                receipt_ds_loop_del.Tables.Add(receipt_barcode_temp_del)

                receipt_dic.Add(System.Guid.NewGuid().ToString, receipt_ds_loop_del)

            Next

            receipt_ds = receipt_dic
        Else
            ' In the single-slip case the original tables are added directly rather than copied,
            ' and the voids table sits beside the item table.
            receipt_str = body_header & body_str & footer_str

            Dim receipt_ds_default As New DataSet

            receipt_ds_default.Tables.Add(receipt_header)
            receipt_ds_default.Tables.Add(receipt_body)
            receipt_ds_default.Tables.Add(receipt_body_deleted)
            receipt_ds_default.Tables.Add(receipt_footer)
            receipt_ds_default.Tables.Add(queueNo_dt)

            receipt_ds = receipt_ds_default
        End If

        ' receipt_ds has already been assigned at this point, so even when nothing was printed and
        ' an empty string is returned, the caller still receives the built tables.
        cmd.Connection.Close()
        If itemCount = 0 Then
            Return ""
        End If


        Return receipt_str
    End Function

End Class
