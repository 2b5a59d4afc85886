Imports System.Data.SqlClient
Imports ixlavel

Partial Public Class clsReportPrinter3x

#Region "Layout helpers"
    ' A plain A4 list report in the layout text drawDef reads: title and columns repeat on every page.
    Private Function tableReportString(ByVal title As String, ByVal subtitle As String, ByVal headers() As String, ByVal rows As List(Of String())) As String
        Dim str As New System.Text.StringBuilder
        str.Append("~~header start~~" & vbCrLf)
        str.Append("~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf)
        str.Append("~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf)
        str.Append("~~column size~~" & vbCrLf)
        str.Append("~~font size~~12~~font style~~bold" & vbCrLf)
        str.Append(title & vbCrLf)
        str.Append("~~font size~~default~~font style~~default" & vbCrLf)
        If subtitle <> "" Then str.Append(subtitle & vbCrLf)
        str.Append("Printed " & Now.ToString("yyyy-MM-dd HH:mm") & "|Page ~~page count~~" & vbCrLf)
        str.Append("~~line~~" & vbCrLf)
        str.Append("~~font style~~bold" & vbCrLf)
        str.Append(String.Join("|", headers) & vbCrLf)
        str.Append("~~font style~~default" & vbCrLf)
        str.Append("~~line~~" & vbCrLf)
        str.Append("~~header end~~" & vbCrLf)
        For Each r As String() In rows
            str.Append(String.Join("|", r).Replace(vbCr, " ").Replace(vbLf, " ") & vbCrLf)
        Next
        str.Append("~~line~~" & vbCrLf)
        str.Append(rows.Count.ToString & " record(s)" & vbCrLf)
        Return str.ToString
    End Function

    ' Every row of a table, each value as text.
    Private Function tableRows(ByVal dt As DataTable, ByVal columns() As String) As List(Of String())
        Dim rows As New List(Of String())
        For Each dr As DataRow In dt.Rows
            Dim r(columns.Length - 1) As String
            For i As Integer = 0 To columns.Length - 1
                r(i) = If(dt.Columns.Contains(columns(i)), dr(columns(i)).ToString, "")
            Next
            rows.Add(r)
        Next
        Return rows
    End Function

    ' The rows of a query the calling form built for its own list.
    Private Function queryTable(ByVal sql As String) As DataTable
        Dim dt As New DataTable
        Try
            getAdp(sql).Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return dt
    End Function
#End Region

#Region "Kitchen, stickers and receipts"
    ''' <summary>The kitchen slip in the kitchen layout of the settings (Layout 2, Layout 3, else Layout 1).</summary>
    Public Function prepareKitchenItemStringKitchenLayout(ByVal posuuid As String, ByVal categoryname As String, ByVal categoryuuid As String, ByVal itemToPrint As String, ByVal isKitchen As Boolean, ByRef receipt_ds As Object, Optional ByVal previousTable As Integer = 0, Optional ByVal newTable As Integer = 0) As String
        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Layout 2" Then
            Return prepareKitchenItemStringLayout2(posuuid, categoryname, categoryuuid, itemToPrint, previousTable, newTable)
        ElseIf WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Layout 3" Then
            Return prepareKitchenItemStringLayout3(posuuid, categoryname, categoryuuid, itemToPrint, previousTable, newTable)
        End If
        Return prepareKitchenItemString(posuuid, categoryname, categoryuuid, itemToPrint, isKitchen, receipt_ds, previousTable, newTable)
    End Function

    ''' <summary>The kitchen notice that an order moved from one table to another.</summary>
    Public Function prepareKitchenChangeTable(ByVal receiptNo As String, ByVal tableNoNow As Integer, ByVal tableNoChanged As Integer) As String
        Dim str As String = ""
        str &= "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
        str &= "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
        str &= "~~column size~~" & vbCrLf
        str &= "~~alignDef~~C" & vbCrLf
        str &= "~~font size~~14~~font style~~bold" & vbCrLf
        str &= "CHANGE TABLE" & vbCrLf
        str &= "~~font size~~default~~font style~~default" & vbCrLf
        str &= "~~dashline~~" & vbCrLf
        str &= "~~column size~~120|" & vbCrLf
        str &= "~~alignDef~~L|L" & vbCrLf
        str &= "Receipt No|" & receiptNo & vbCrLf
        str &= "~~font size~~12~~font style~~bold" & vbCrLf
        str &= "From Table|" & tableNoNow.ToString & vbCrLf
        str &= "To Table|" & tableNoChanged.ToString & vbCrLf
        str &= "~~font size~~default~~font style~~default" & vbCrLf
        str &= "Time|" & Now.ToString("yyyy-MM-dd HH:mm:ss") & vbCrLf
        str &= "~~dashline~~" & vbCrLf
        Return str
    End Function

    ''' <summary>
    ''' One order sticker per item unit of the order (varOrderStickerCopy copies of each), with
    ''' the customer name and total when the settings ask for them, printed on this printer.
    ''' </summary>
    Public Sub printOrderSticker(ByVal posuuid As String, Optional ByVal receipt_ds As Object = Nothing)
        If posuuid = "" Then Exit Sub
        Dim cmd As SqlCommand = getCmd()
        Dim dt As New DataTable
        Try
            cmd.CommandText = "Select p.transno, p.tableno, coalesce(c.comname, '') as comname, d.itemqty, d.price, d.subtotal, d.remark, coalesce(i.itemcode, '') as itemcode, coalesce(i.itemdesc, '') as itemdesc " &
                "From posdetail d Inner Join pos p On p.posuuid = d.posuuid Left Join inventoryitem i On i.itemuuid = d.itemuuid " &
                "Left Join customer c On c.customeruuid = p.customeruuid Where d.posuuid = @posuuid and (d.setid != 1 or d.setid is null) Order By d.sequence"
            cmd.Parameters.AddWithValue("@posuuid", posuuid)
            Dim adp As New SqlDataAdapter(cmd)
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox("Order sticker: " & ex.Message)
            Exit Sub
        End Try

        Dim total As Integer = 0
        For Each dr As DataRow In dt.Rows
            total += Math.Max(1, CInt(Math.Ceiling(Val(dr("itemqty").ToString))))
        Next
        Dim n As Integer = 0
        Dim str As String = ""
        For Each dr As DataRow In dt.Rows
            For q As Integer = 1 To Math.Max(1, CInt(Math.Ceiling(Val(dr("itemqty").ToString))))
                n += 1
                For c As Integer = 1 To Math.Max(1, WELSALIXAdmin3x.varOrderStickerCopy)
                    str &= "~~column size~~|" & vbCrLf
                    str &= "~~font style~~bold" & vbCrLf
                    str &= dr("transno").ToString & "|" & n.ToString & "/" & total.ToString & vbCrLf
                    str &= "~~font style~~default" & vbCrLf
                    If WELSALIXAdmin3x.varOrderStickerShowContactName And dr("comname").ToString <> "" Then str &= dr("comname").ToString & "|" & vbCrLf
                    str &= dr("itemdesc").ToString & "|" & vbCrLf
                    If dr("remark").ToString <> "" Then str &= dr("remark").ToString & "|" & vbCrLf
                    If WELSALIXAdmin3x.varOrderStickerShowTotalPrice Then str &= "|~~right align~~" & Val(dr("price").ToString).ToString("0.00") & vbCrLf
                    str &= "~~dashline~~" & vbCrLf
                Next
            Next
        Next
        If str = "" Then Exit Sub
        g_dataToPrint = str
        print()
    End Sub

    ' The Malay receipt line: the 80 mm item line with its fixed English words in Malay.
    Private Function prepareReceiptString80_itemDtl_Malay(no As String, posuuid As String, itemuuid As String, itemprice As String, unitprice As String, itemqty As String, itemcode As String, itemdesc As String,
    remark As String, serialno As String, discount_str As String, unitname As String, options As String, instruction As String, voucher As String, posdetailuuid As String, type As receiptContent,
    adminuuid As String, setid As String, tax_type As String, tax_amount As Double, hideFromReceipt As Integer, taxcode As String, dt_inventory_barcode As DataTable,
    serial_ctrl_online As Integer, nickname As String, goods_exchange As String, itemnameori As String, oriColumnLayout() As String, Optional dummy As Boolean = False) As String
        Dim line As String = prepareReceiptString80_itemDtl(no, posuuid, itemuuid, itemprice, unitprice, itemqty, itemcode, itemdesc, remark, serialno, discount_str, unitname, options, instruction, voucher, posdetailuuid, type,
            adminuuid, setid, tax_type, tax_amount, hideFromReceipt, taxcode, dt_inventory_barcode, serial_ctrl_online, nickname, goods_exchange, itemnameori, oriColumnLayout, dummy)
        Return line.Replace("Delivery Charges", "Caj Penghantaran").Replace("Served", "Dihidang")
    End Function

    ''' <summary>The options (optional item groups) of an item, joined with " / ".</summary>
    Private Function getItemOptionsList(ByVal itemuuid As String) As String
        Dim options As New List(Of String)
        Dim cmd As SqlCommand = getCmd()
        Try
            cmd.Connection.Open()
            cmd.CommandText = "Select g.groupname From item_group_item gi Inner Join item_group g On gi.item_groupuuid = g.itemgroupuuid " &
                "Where gi.itemuuid = @itemuuid and gi.optional = 1 and (gi.offline != 3 or gi.offline is null) Order By g.groupname"
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            While dr.Read()
                options.Add(dr("groupname").ToString)
            End While
            dr.Close()
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        Return String.Join(" / ", options)
    End Function

    ''' <summary>The label settings of the barcode printer setting of that name (barcode_printer_setting) for item stickers.</summary>
    Private Function setBarcodeProp(ByVal finalString As String, ByVal settingName As String) As clsBarcodePrinter3x.barcode
        Dim prop As New clsBarcodePrinter3x.barcode
        prop.copy = 1
        prop.fontsize = If(fontsize > 0, fontsize, 8)
        prop.page_column = 1
        prop.barcode_height = 30
        prop.barcode_width = 150
        prop.alignment = "Center"
        prop.desc = True
        prop.itemcode = True
        prop.price = True
        prop.extratext1 = ""
        prop.extratext2 = ""
        prop.companyName = WELSALIX3x.headeraddr
        Dim cmd As SqlCommand = getCmd()
        Try
            cmd.Connection.Open()
            cmd.CommandText = "Select * From barcode_printer_setting Where setting_name = @name"
            cmd.Parameters.AddWithValue("@name", settingName)
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                For i As Integer = 0 To dr.FieldCount - 1
                    Dim v As String = dr(i).ToString
                    Select Case dr.GetName(i).ToLower
                        Case "setting_top" : prop.top = Val(v)
                        Case "setting_left" : prop.left = Val(v)
                        Case "setting_right" : prop.right = Val(v)
                        Case "setting_height" : If Val(v) > 0 Then prop.barcode_height = Val(v)
                        Case "setting_bar_width" : If Val(v) > 0 Then prop.barcode_width = Val(v)
                        Case "setting_column" : prop.page_column = Math.Max(1, CInt(Val(v)))
                        Case "setting_gap" : prop.gap = Val(v)
                        Case "setting_font" : If Val(v) > 0 Then prop.fontsize = Val(v)
                        Case "setting_copy" : prop.copy = Math.Max(1, CInt(Val(v)))
                        Case "setting_row" : prop.Row = Val(v)
                        Case "setting_price" : prop.price = Val(v) <> 0
                        Case "setting_desc" : prop.desc = Val(v) <> 0
                        Case "setting_item_code" : prop.itemcode = Val(v) <> 0
                        Case "setting_rec" : prop.rectangle = Val(v) <> 0
                        Case "page_margin_top" : prop.Page_Margin_Top = Val(v)
                        Case "page_margin_left" : prop.Page_Margin_Left = Val(v)
                        Case "page_margin_right" : prop.Page_Margin_Right = Val(v)
                        Case "extratext1" : prop.extratext1 = v
                        Case "extratext2" : prop.extratext2 = v
                    End Select
                Next
            End If
            dr.Close()
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        If finalString.Contains("~~barcode_start~~") Then prop.serialtext = True
        Return prop
    End Function
#End Region

#Region "Invoice, delivery order and official receipt layouts"
    ' The customer layouts print the invoice in A4 Layout 1 under their own report type.
    Private Function prepareInvoiceA4CustomLayoutForCYVELIN(ByVal rpt_type As rptType_selection, ByVal invoiceuuid As String, ByVal dummy As Boolean) As String
        Return prepareInvoiceA4layout1(rpt_type, invoiceuuid, dummy)
    End Function

    Private Function prepareInvoiceCustomlayout1(ByVal rpt_type As rptType_selection, ByVal invoiceuuid As String, ByVal dummy As Boolean) As String
        Return prepareInvoiceA4layout1(rpt_type, invoiceuuid, dummy)
    End Function

    ''' <summary>The invoice as a delivery order: its lines with quantities, no prices.</summary>
    Private Function prepareDeliveryOrderFromInvoice(ByVal rpt_type As rptType_selection, ByVal invoiceuuid As String) As String
        Dim head As New DataTable
        Dim lines As New DataTable
        Dim cmd As SqlCommand = getCmd()
        Try
            cmd.CommandText = "Select i.invoiceno, i.invoicedate, i.dono, i.purchaseorder, i.remark, coalesce(c.comname, '') as comname, coalesce(c.add1, '') as add1, coalesce(c.add2, '') as add2, coalesce(c.add3, '') as add3, coalesce(c.add4, '') as add4 " &
                "From invoice i Left Join customer c On c.customeruuid = i.customeruuid Where i.invoiceuuid = @invoiceuuid"
            cmd.Parameters.AddWithValue("@invoiceuuid", invoiceuuid)
            Dim adp As New SqlDataAdapter(cmd)
            adp.Fill(head)
            cmd.CommandText = "Select d.itemcode, d.itemdesc, d.quantity, coalesce(u.unitname, '') as unitname From invoicedetail d Left Join unit u On u.unituuid = d.unituuid " &
                "Where d.invoiceuuid = @invoiceuuid and (d.offline is null or d.offline != '3') Order By d.orderno"
            adp.Fill(lines)
        Catch ex As Exception
            MsgBox(ex.Message)
            Return ""
        End Try
        If head.Rows.Count = 0 Then Return ""
        Dim h As DataRow = head.Rows(0)
        Dim rows As New List(Of String())
        Dim n As Integer = 0
        For Each d As DataRow In lines.Rows
            n += 1
            rows.Add({n.ToString, d("itemcode").ToString, d("itemdesc").ToString, d("quantity").ToString, d("unitname").ToString})
        Next
        Dim subtitle As String = WELSALIX3x.headeraddr & vbCrLf & "Deliver To|" & h("comname").ToString & " " & h("add1").ToString & " " & h("add2").ToString & " " & h("add3").ToString & " " & h("add4").ToString & vbCrLf &
            "DO No|" & If(h("dono").ToString <> "", h("dono").ToString, h("invoiceno").ToString) & vbCrLf & "Invoice No|" & h("invoiceno").ToString & vbCrLf &
            "Date|" & CDate(h("invoicedate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat) & vbCrLf & "PO No|" & h("purchaseorder").ToString
        Dim str As String = tableReportString("DELIVERY ORDER", subtitle, {"No", "Item Code", "Description", "Qty", "Unit"}, rows)
        str &= "~~emptyline~~" & vbCrLf & "~~emptyline~~" & vbCrLf
        str &= "Received By: ____________________|Date: ____________________" & vbCrLf
        Return str
    End Function

    ' The official receipt layouts all print the receipt with the invoices it pays.
    Private Function prepareORA4layout1(ByVal oruuid As String, ByVal dummy As Boolean) As String
        Return prepareORA4String(oruuid, False)
    End Function

    Private Function prepareORA4layout2(ByVal oruuid As String, ByVal dummy As Boolean) As String
        Return prepareORA4String(oruuid, True)
    End Function

    Private Function prepareORA4layout3(ByVal oruuid As String, ByVal dummy As Boolean) As String
        Return prepareORA4String(oruuid, False)
    End Function

    Private Function prepareORA4layout4(ByVal oruuid As String, ByVal dummy As Boolean) As String
        Return prepareORA4String(oruuid, True)
    End Function

    Private Function prepareORA4String(ByVal oruuid As String, ByVal withLogo As Boolean) As String
        Dim head As New DataTable
        Dim lines As New DataTable
        Dim cmd As SqlCommand = getCmd()
        Try
            cmd.CommandText = "Select o.orno, o.ordate, o.totalamount, o.paymenttype, o.chequeno, o.bank_name, o.description, coalesce(c.comname, '') as comname " &
                "From officialreceipt o Left Join customer c On c.customeruuid = o.customeruuid Where o.oruuid = @oruuid"
            cmd.Parameters.AddWithValue("@oruuid", oruuid)
            Dim adp As New SqlDataAdapter(cmd)
            adp.Fill(head)
            cmd.CommandText = "Select d.invoiceno, d.amount, d.remark From officialreceiptdetail d Where d.oruuid = @oruuid and (d.offline is null or d.offline != '3')"
            adp.Fill(lines)
        Catch ex As Exception
            MsgBox(ex.Message)
            Return ""
        End Try
        If head.Rows.Count = 0 Then Return ""
        Dim h As DataRow = head.Rows(0)
        Dim rows As List(Of String()) = tableRows(lines, {"invoiceno", "remark", "amount"})
        Dim subtitle As String = WELSALIX3x.headeraddr & vbCrLf & "Received From|" & h("comname").ToString & vbCrLf & "Receipt No|" & h("orno").ToString & vbCrLf &
            "Date|" & CDate(h("ordate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat) & vbCrLf & "Payment|" & h("paymenttype").ToString & " " & h("bank_name").ToString & " " & h("chequeno").ToString
        Dim str As String = tableReportString("OFFICIAL RECEIPT", subtitle, {"Invoice No", "Remark", "Amount"}, rows)
        If withLogo Then str = str.Replace("~~header start~~" & vbCrLf, "~~header start~~" & vbCrLf & "~~corporate logo~~" & vbCrLf)
        str &= "~~font style~~bold" & vbCrLf & "Total|" & Val(h("totalamount").ToString).ToString("0.00") & vbCrLf & "~~font style~~default" & vbCrLf
        str &= h("description").ToString & vbCrLf
        Return str
    End Function

#End Region

#Region "Lists printed from forms"
    ''' <summary>The cases (service tasks) of the form's search query; with taskuuid only that case.</summary>
    Public Function prepareCaseListSearch(ByVal rpt_type As rptType_selection, ByVal querySearch As String, ByVal taskuuid As String) As String
        Dim dt As DataTable = queryTable(querySearch)
        If taskuuid <> "" And dt.Columns.Contains("task_uuid") Then
            For i As Integer = dt.Rows.Count - 1 To 0 Step -1
                If dt.Rows(i)("task_uuid").ToString <> taskuuid Then dt.Rows.RemoveAt(i)
            Next
        End If
        Return tableReportString("Case List", "", {"Task No", "Subject", "Customer", "Date", "Status", "Priority", "Invoice No", "Due Date"},
                                 tableRows(dt, {"task_no", "subject", "comname", "task_date", "status", "priority", "invoiceno", "due_date"}))
    End Function

    ''' <summary>The call detail records of the form's search query.</summary>
    Public Function prepareCDRSearch(ByVal rpt_type As rptType_selection, ByVal query As String) As String
        Dim dt As DataTable = queryTable(query)
        Return tableReportString("Call Detail Records", "", {"Start", "End", "Duration", "From", "To", "Type", "Status", "User", "Debtor", "Remark"},
                                 tableRows(dt, {"call_start", "call_end", "call_duration", "src_no", "dest_no", "call_type", "call_status", "username", "debtor_name", "remark"}))
    End Function

    ''' <summary>The calls of one customer (crm_call_hist records).</summary>
    Public Function prepareCustomerCDRSearch(ByVal rpt_type As rptType_selection, ByVal calls As ArrayList) As String
        Dim rows As New List(Of String())
        For Each c As crm_call_hist In calls
            rows.Add({c.call_start.ToString("yyyy-MM-dd HH:mm:ss"), c.call_end.ToString("yyyy-MM-dd HH:mm:ss"), c.call_duration.ToString, c.dest_no, c.call_status, c.admin_username, c.remark})
        Next
        Return tableReportString("Customer Call Records", "", {"Start", "End", "Duration", "Number", "Status", "User", "Remark"}, rows)
    End Function

    ''' <summary>Calls between the dates, for an extension (source number) and disposition (call status) when given.</summary>
    Public Function prepareCTIReportString(ByVal dateFrom As Date, ByVal dateTo As Date, ByVal extension As String, ByVal disposition As String, ByVal filterRoom As Boolean) As String
        Dim cmd As SqlCommand = getCmd()
        Dim sql As String = "Select c.call_start, c.src_no, c.dest_no, c.call_status, c.call_duration, c.call_type, coalesce(a.username, '') as username From crm_call_hist c Left Join admin a On a.adminuuid = c.adminuuid " &
            "Where c.companyid = @companyid and c.call_start >= @datefrom and c.call_start <= @dateto "
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@datefrom", dateFrom.ToString("yyyy-MM-dd 00:00:00"))
        cmd.Parameters.AddWithValue("@dateto", dateTo.ToString("yyyy-MM-dd 23:59:59"))
        If extension <> "" Then
            sql &= " and c.src_no = @extension "
            cmd.Parameters.AddWithValue("@extension", extension)
        End If
        If disposition <> "" And disposition.ToUpper <> "ALL" Then
            sql &= " and c.call_status = @disposition "
            cmd.Parameters.AddWithValue("@disposition", disposition)
        End If
        ' Room extensions are the internal calls: source and destination both short numbers.
        If filterRoom Then sql &= " and len(c.dest_no) <= 5 "
        cmd.CommandText = sql & " Order By c.call_start"
        Dim dt As New DataTable
        Try
            Dim adp As New SqlDataAdapter(cmd)
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return tableReportString("CTI Call Report", dateFrom.ToString("yyyy-MM-dd") & " - " & dateTo.ToString("yyyy-MM-dd"), {"Time", "Extension", "Number", "Disposition", "Duration", "Type", "User"},
                                 tableRows(dt, {"call_start", "src_no", "dest_no", "call_status", "call_duration", "call_type", "username"}))
    End Function

    ''' <summary>The item transactions shown in the form's grid, with its column headers.</summary>
    Public Function prepareItemTransReportString(ByVal dateFrom As Date, ByVal dateTo As Date, ByVal dgw As DataGridView) As String
        Dim headers As New List(Of String)
        For Each col As DataGridViewColumn In dgw.Columns
            If col.Visible Then headers.Add(col.HeaderText)
        Next
        Dim rows As New List(Of String())
        For Each r As DataGridViewRow In dgw.Rows
            If r.IsNewRow Then Continue For
            Dim cells As New List(Of String)
            For Each col As DataGridViewColumn In dgw.Columns
                If col.Visible Then cells.Add(If(r.Cells(col.Index).Value, "").ToString)
            Next
            rows.Add(cells.ToArray)
        Next
        Return tableReportString("Item Transactions", dateFrom.ToString("yyyy-MM-dd") & " - " & dateTo.ToString("yyyy-MM-dd"), headers.ToArray, rows)
    End Function

    ''' <summary>The item serials shown in the form's grid view (its visible columns).</summary>
    Public Function prepareItemSerialListReport(ByVal rpt_type As rptType_selection, ByVal gv As DevExpress.XtraGrid.Views.Grid.GridView) As String
        Dim headers As New List(Of String)
        Dim fields As New List(Of String)
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gv.Columns
            If col.Visible Then
                headers.Add(If(col.Caption <> "", col.Caption, col.FieldName))
                fields.Add(col.FieldName)
            End If
        Next
        Dim rows As New List(Of String())
        For i As Integer = 0 To gv.RowCount - 1
            Dim cells As New List(Of String)
            For Each f As String In fields
                cells.Add(If(gv.GetRowCellValue(i, f), "").ToString)
            Next
            rows.Add(cells.ToArray)
        Next
        Return tableReportString("Item Serial List", "", headers.ToArray, rows)
    End Function
#End Region

#Region "Sales figures for the mall and day reports"
    ' Paid receipts of the branch between two times, grouped by groupFormat of their date
    ' ("yyyy-MM-dd HH" per hour, "yyyy-MM-dd" per day): receipt count, sales (amount), tax,
    ' service charge, discount, pax, payment shares (cash, card, voucher, other) and voided receipts.
    Private Function salesByPeriod(ByVal datefrom As Date, ByVal dateto As Date, ByVal groupFormat As String, Optional ByVal extraWhere As String = "") As DataTable
        Dim dt As New DataTable
        For Each c As String In {"period", "receipts", "sales", "tax", "service", "discount", "pax", "cash", "card", "voucher", "other", "void", "voidcount"}
            dt.Columns.Add(c, If(c = "period", GetType(String), GetType(Double)))
        Next
        dt.PrimaryKey = {dt.Columns("period")}
        Dim src As New DataTable
        Dim cmd As SqlCommand = getCmd()
        cmd.CommandText = "Select p.posuuid, p.transdate, coalesce(p.void, 0) as void, coalesce(p.customerid, 0) as pax, coalesce(pay.amount, 0) as amount, coalesce(pay.otax_value, 0) as tax, " &
            "coalesce(pay.s_charge_value, 0) as service, coalesce(pay.discount, 0) as discount, coalesce(pay.payment_type, 0) as payment_type, coalesce(pay.voucher, 0) as voucher " &
            "From pos p Left Join pos_payment pay On pay.posuuid = p.posuuid " &
            "Where p.companyid = @companyid and p.branchuuid = @branchuuid and p.transdate >= @datefrom and p.transdate <= @dateto " & extraWhere & " Order By p.transdate"
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@branchuuid", WELSALIX3x.currentBranchUUID)
        cmd.Parameters.AddWithValue("@datefrom", datefrom.ToString("yyyy-MM-dd 00:00:00"))
        cmd.Parameters.AddWithValue("@dateto", dateto.ToString("yyyy-MM-dd 23:59:59"))
        Try
            Dim adp As New SqlDataAdapter(cmd)
            adp.Fill(src)
        Catch ex As Exception
            MsgBox(ex.Message)
            Return dt
        End Try
        For Each s As DataRow In src.Rows
            Dim key As String = CDate(s("transdate")).ToString(groupFormat)
            Dim r As DataRow = dt.Rows.Find(key)
            If r Is Nothing Then
                r = dt.NewRow
                r("period") = key
                For i As Integer = 1 To dt.Columns.Count - 1
                    r(i) = 0
                Next
                dt.Rows.Add(r)
            End If
            Dim amount As Double = Val(s("amount").ToString)
            If Val(s("void").ToString) <> 0 Then
                r("void") += amount
                r("voidcount") += 1
                Continue For
            End If
            r("receipts") += 1
            r("sales") += amount
            r("tax") += Val(s("tax").ToString)
            r("service") += Val(s("service").ToString)
            r("discount") += Val(s("discount").ToString)
            r("pax") += Math.Max(1, Val(s("pax").ToString))
            r("voucher") += Val(s("voucher").ToString)
            Select Case CInt(Val(s("payment_type").ToString))
                Case 1 : r("cash") += amount - Val(s("voucher").ToString)
                Case 3, 4 : r("card") += amount - Val(s("voucher").ToString)
                Case Else : r("other") += amount - Val(s("voucher").ToString)
            End Select
        Next
        Return dt
    End Function

    ' One line per period: machine id, date, hour (per-hour only), receipts, sales before tax,
    ' tax, discount, service charge, pax, cash, card, voucher, other, void; receiptCount gets the
    ' number of receipts.
    Private Function mallReportString(ByVal title As String, ByVal datefrom As Date, ByVal dateto As Date, ByVal perHour As Boolean, ByRef receiptCount As Integer, Optional ByVal extraWhere As String = "") As String
        Dim dt As DataTable = salesByPeriod(datefrom, dateto, If(perHour, "yyyy-MM-dd HH", "yyyy-MM-dd"), extraWhere)
        Dim str As String = "~~header start~~" & vbCrLf & "~~column size~~" & vbCrLf & title & vbCrLf &
            "Machine ID|Date|" & If(perHour, "Hour|", "") & "Receipts|Sales|Tax|Discount|Service Charge|Pax|Cash|Card|Voucher|Other|Void" & vbCrLf & "~~header end~~" & vbCrLf
        receiptCount = 0
        For Each r As DataRow In dt.Rows
            Dim period As String = r("period").ToString
            receiptCount += CInt(r("receipts"))
            str &= WELSALIXAdmin3x.varMachineID & "|" & period.Substring(0, 10).Replace("-", "") & "|" & If(perHour, period.Substring(11) & "|", "") &
                CInt(r("receipts")).ToString & "|" & (CDbl(r("sales")) - CDbl(r("tax"))).ToString("0.00") & "|" & CDbl(r("tax")).ToString("0.00") & "|" &
                CDbl(r("discount")).ToString("0.00") & "|" & CDbl(r("service")).ToString("0.00") & "|" & CInt(r("pax")).ToString & "|" &
                CDbl(r("cash")).ToString("0.00") & "|" & CDbl(r("card")).ToString("0.00") & "|" & CDbl(r("voucher")).ToString("0.00") & "|" &
                CDbl(r("other")).ToString("0.00") & "|" & CDbl(r("void")).ToString("0.00") & vbCrLf
        Next
        Return str
    End Function

    ''' <summary>The hourly sales report for the receipt printer (paid, unpaid or all receipts).</summary>
    Public Function prepareHourlyReportString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByVal paid_type As paid_selection, ByVal showOpenCtr As Integer) As String
        Dim paidWhere As String = ""
        If paid_type = paid_selection.paid Then paidWhere = " and coalesce(pay.paidamount, 0) >= coalesce(pay.amount, 0) "
        If paid_type = paid_selection.unpaid Then paidWhere = " and coalesce(pay.paidamount, 0) < coalesce(pay.amount, 0) "
        Dim dt As DataTable = salesByPeriod(datefrom, dateto, "yyyy-MM-dd HH", paidWhere)
        Dim str As String = ""
        str &= "~~header start~~" & vbCrLf
        str &= "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
        str &= "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
        str &= "~~column size~~" & vbCrLf
        str &= "~~alignDef~~C" & vbCrLf
        str &= "~~font style~~bold" & vbCrLf & "Hourly Report" & vbCrLf & "~~font style~~default" & vbCrLf
        str &= datefrom.ToString("yyyy-MM-dd") & " - " & dateto.ToString("yyyy-MM-dd") & vbCrLf
        str &= "~~column size~~|||" & vbCrLf
        str &= "~~alignDef~~L|R|R|R" & vbCrLf
        str &= "Hour|Rcpt|Pax|Sales" & vbCrLf
        str &= "~~dashline~~" & vbCrLf
        str &= "~~header end~~" & vbCrLf
        Dim totalSales As Double = 0
        Dim totalReceipts As Integer = 0
        For Each r As DataRow In dt.Rows
            str &= r("period").ToString & ":00|" & CInt(r("receipts")).ToString & "|" & CInt(r("pax")).ToString & "|" & CDbl(r("sales")).ToString("0.00") & vbCrLf
            totalSales += CDbl(r("sales"))
            totalReceipts += CInt(r("receipts"))
        Next
        str &= "~~dashline~~" & vbCrLf
        str &= "~~font style~~bold" & vbCrLf & "Total|" & totalReceipts.ToString & "||" & totalSales.ToString("0.00") & vbCrLf & "~~font style~~default" & vbCrLf
        Return str
    End Function

    Public Function prepareHourlyReportDesignVillageString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByRef rowCount As Integer) As String
        Return mallReportString("Hourly Sales", datefrom, dateto, True, rowCount)
    End Function

    Public Function prepareHourlyReportTheSeletarMallString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByRef rowCount As Integer) As String
        Return mallReportString("Hourly Sales", datefrom, dateto, True, rowCount)
    End Function

    Public Function prepareHourlyReportFenvoDexString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByRef rowCount As Integer) As String
        Return mallReportString("Hourly Sales", datefrom, dateto, True, rowCount)
    End Function

    ''' <summary>
    ''' Hourly lines in the sales JSON's field order (generateTangentJSON): machine id, batch id,
    ''' date, hour, receipts, GTO, GST, discount, service charge, pax, cash, e-wallet, visa,
    ''' master, amex, voucher, other, GST registered.
    ''' </summary>
    Public Function prepareHourlyReportIOICityMallString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByRef rowCount As Integer) As String
        Dim dt As DataTable = salesByPeriod(datefrom, dateto, "yyyy-MM-dd HH")
        Dim str As String = ""
        rowCount = 0
        For Each r As DataRow In dt.Rows
            Dim period As String = r("period").ToString
            rowCount += 1
            str &= WELSALIXAdmin3x.varMachineID & "|" & datefrom.ToString("yyyyMMdd") & "|" & period.Substring(0, 10).Replace("-", "") & "|" & period.Substring(11) & "|" &
                CInt(r("receipts")).ToString & "|" & (CDbl(r("sales")) - CDbl(r("tax"))).ToString("0.00") & "|" & CDbl(r("tax")).ToString("0.00") & "|" &
                CDbl(r("discount")).ToString("0.00") & "|" & CDbl(r("service")).ToString("0.00") & "|" & CInt(r("pax")).ToString & "|" &
                CDbl(r("cash")).ToString("0.00") & "|0.00|" & CDbl(r("card")).ToString("0.00") & "|0.00|0.00|" & CDbl(r("voucher")).ToString("0.00") & "|" &
                CDbl(r("other")).ToString("0.00") & "|" & If(CDbl(r("tax")) > 0, "Y", "N") & vbCrLf
        Next
        Return str
    End Function

    Public Function prepareReportAtriaMallString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByRef receiptCount As Integer) As String
        Return mallReportString("Daily Sales", datefrom, dateto, False, receiptCount)
    End Function

    Public Function prepareReportParadigmMallString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByRef receiptCount As Integer) As String
        Return mallReportString("Hourly Sales", datefrom, dateto, True, receiptCount)
    End Function

    Public Function prepareReportQuillCityString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByRef receiptCount As Integer) As String
        Return mallReportString("Daily Sales", datefrom, dateto, False, receiptCount)
    End Function

    Public Function prepareReportMelawatiMallString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByRef receiptCount As Integer) As String
        Return mallReportString("Daily Sales", datefrom, dateto, False, receiptCount)
    End Function

    Public Function prepareReportKuantanCityMallString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByRef receiptCount As Integer) As String
        Return mallReportString("Daily Sales", datefrom, dateto, False, receiptCount)
    End Function

    Public Function prepareDailyReportSgWangString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByRef receiptCount As Integer) As String
        Return mallReportString("Daily Sales", datefrom, dateto, False, receiptCount)
    End Function

    Public Function prepareReportFarEastString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection) As String
        Dim receiptCount As Integer = 0
        Return mallReportString("Daily Sales", datefrom, dateto, False, receiptCount)
    End Function

    ''' <summary>Receipt lines of the batch (batchNo) matching extraWhere (e.g. not yet posted to the mall).</summary>
    Public Function prepareReportWestCoastPlazaString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByVal extraWhere As String, ByVal batchNo As Integer, ByRef rowCount As Integer) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, coalesce(pay.amount, 0) as amount, coalesce(pay.otax_value, 0) as tax, coalesce(pay.discount, 0) as discount " &
            "From pos p Left Join pos_payment pay On pay.posuuid = p.posuuid Where p.companyid = @companyid and p.transdate >= @datefrom and p.transdate <= @dateto " &
            "and (p.void = 0 or p.void is null) " & extraWhere & " Order By p.transdate"
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@datefrom", datefrom.ToString("yyyy-MM-dd 00:00:00"))
        cmd.Parameters.AddWithValue("@dateto", dateto.ToString("yyyy-MM-dd 23:59:59"))
        Dim dt As New DataTable
        Try
            Dim adp As New SqlDataAdapter(cmd)
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim str As String = ""
        rowCount = 0
        For Each r As DataRow In dt.Rows
            rowCount += 1
            str &= WELSALIXAdmin3x.varMachineID & "|" & batchNo.ToString & "|" & CDate(r("transdate")).ToString("yyyyMMdd|HHmmss") & "|" & r("transno").ToString & "|" &
                (Val(r("amount").ToString) - Val(r("tax").ToString)).ToString("0.00") & "|" & Val(r("tax").ToString).ToString("0.00") & "|" & Val(r("discount").ToString).ToString("0.00") & "|" & r("posuuid").ToString & vbCrLf
        Next
        Return str
    End Function

    ''' <summary>
    ''' The receipts not yet posted to the mall, one line each: user name, password, date time
    ''' (commas as ";;"), cash, Visa, Master, Amex, other cards, others, receipt no, posuuid.
    ''' </summary>
    Public Function prepareReportTEQSolutionsString(ByVal rpt_type As rptType_selection) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, coalesce(h.paidamount, 0) as paidamount, coalesce(h.payment_type, 0) as payment_type, coalesce(h.card_type, '') as card_type " &
            "From pos p Inner Join pos_payment_hist h On h.posuuid = p.posuuid Where p.companyid = @companyid and p.branchuuid = @branchuuid " &
            "and (p.void = 0 or p.void is null) and (p.posted_mall is null or p.posted_mall = '0' or p.posted_mall = '') Order By p.transdate"
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@branchuuid", WELSALIX3x.currentBranchUUID)
        Dim dt As New DataTable
        Try
            Dim adp As New SqlDataAdapter(cmd)
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim perReceipt As New Dictionary(Of String, Double())
        Dim order As New List(Of DataRow)
        For Each r As DataRow In dt.Rows
            Dim key As String = r("posuuid").ToString
            If Not perReceipt.ContainsKey(key) Then
                perReceipt.Add(key, New Double(5) {})
                order.Add(r)
            End If
            Dim amt As Double = Val(r("paidamount").ToString)
            Dim card As String = r("card_type").ToString.ToLower
            Dim slot As Integer = 5
            If Val(r("payment_type").ToString) = 1 Then
                slot = 0
            ElseIf Val(r("payment_type").ToString) = 3 Or Val(r("payment_type").ToString) = 4 Then
                slot = If(card.Contains("visa"), 1, If(card.Contains("master"), 2, If(card.Contains("amex"), 3, 4)))
            End If
            perReceipt(key)(slot) += amt
        Next
        Dim str As String = ""
        For Each r As DataRow In order
            Dim a() As Double = perReceipt(r("posuuid").ToString)
            str &= WELSALIXAdmin3x.varFTPUsername & "|" & WELSALIXAdmin3x.varFTPPassword & "|" & CDate(r("transdate")).ToString("yyyy-MM-dd HH:mm:ss") & "|" &
                a(0).ToString("0.00") & "|" & a(1).ToString("0.00") & "|" & a(2).ToString("0.00") & "|" & a(3).ToString("0.00") & "|" & a(4).ToString("0.00") & "|" & a(5).ToString("0.00") & "|" &
                r("transno").ToString & "|" & r("posuuid").ToString & vbCrLf
        Next
        Return str
    End Function

    ''' <summary>
    ''' The GST audit file (GAF) of the period: the company line (C), a line per sales receipt
    ''' (S) and the footer (F) with the counts and totals, "|" separated; version as given.
    ''' </summary>
    Public Function prepareGAF(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByVal version As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.CommandText = "Select p.transno, p.transdate, coalesce(c.comname, '') as comname, coalesce(c.gstno, '') as gstno, coalesce(pay.amount, 0) as amount, coalesce(pay.otax_value, 0) as tax " &
            "From pos p Left Join pos_payment pay On pay.posuuid = p.posuuid Left Join customer c On c.customeruuid = p.customeruuid " &
            "Where p.companyid = @companyid and (p.void = 0 or p.void is null) and p.transdate >= @datefrom and p.transdate <= @dateto Order By p.transdate"
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@datefrom", datefrom.ToString("yyyy-MM-dd 00:00:00"))
        cmd.Parameters.AddWithValue("@dateto", dateto.ToString("yyyy-MM-dd 23:59:59"))
        Dim dt As New DataTable
        Try
            Dim adp As New SqlDataAdapter(cmd)
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim str As String = "C|" & Split(If(WELSALIX3x.headeraddr, ""), vbLf)(0).Trim & "|" & datefrom.ToString("dd/MM/yyyy") & "|" & dateto.ToString("dd/MM/yyyy") & "|" & Now.ToString("dd/MM/yyyy") & "|" & My.Application.Info.Version.ToString & "|GAFv" & version & vbCrLf
        Dim total, totalTax As Double
        For Each r As DataRow In dt.Rows
            Dim amt As Double = Val(r("amount").ToString)
            Dim tax As Double = Val(r("tax").ToString)
            total += amt - tax
            totalTax += tax
            str &= "S|" & r("comname").ToString & "|" & r("gstno").ToString & "|" & CDate(r("transdate")).ToString("dd/MM/yyyy") & "|" & r("transno").ToString & "|" & (amt - tax).ToString("0.00") & "|" & tax.ToString("0.00") & vbCrLf
        Next
        str &= "F|0|0.00|0.00|" & dt.Rows.Count.ToString & "|" & total.ToString("0.00") & "|" & totalTax.ToString("0.00") & vbCrLf
        Return str
    End Function

    ''' <summary>Extra (bill) discounts of the receipts in the hour (HH) of datefrom, within datecon.</summary>
    Private Function getHourlyReportExtraDiscount(ByVal datecon As String, ByVal datefrom As Date, ByVal hour As String) As Double
        Return sumOverHour("coalesce(sum(ppay.discount), 0)", datecon & " and (p.void = 0 or p.void is null)", datefrom, hour)
    End Function

    ''' <summary>The amount of the voided receipts in the hour (HH) of datefrom, within datecon.</summary>
    Private Function getDailyReportVoid(ByVal datecon As String, ByVal datefrom As Date, ByVal hour As String) As Double
        Return sumOverHour("coalesce(sum(ppay.amount), 0)", datecon & " and p.void <> 0", datefrom, hour)
    End Function

    Private Function sumOverHour(ByVal sumExpr As String, ByVal condition As String, ByVal datefrom As Date, ByVal hour As String) As Double
        Dim cmd As SqlCommand = getCmd()
        Dim result As Double = 0
        Try
            cmd.Connection.Open()
            cmd.CommandText = "Select " & sumExpr & " From pos p Left Join pos_payment ppay On ppay.posuuid = p.posuuid " &
                "Where p.companyid = @companyid and p.transdate >= @hourfrom and p.transdate <= @hourto " & condition
            Dim h As Integer = CInt(Val(hour))
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd.Parameters.AddWithValue("@hourfrom", datefrom.Date.AddHours(h).ToString("yyyy-MM-dd HH:00:00"))
            cmd.Parameters.AddWithValue("@hourto", datefrom.Date.AddHours(h).ToString("yyyy-MM-dd HH:59:59"))
            result = Val(cmd.ExecuteScalar().ToString)
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        Return result
    End Function

    ''' <summary>The extra (bill) discount of one receipt.</summary>
    Private Function getFarEastReportExtraDiscount(ByVal includeVoidReceipt As String, ByVal datefrom As Date, ByVal posuuid As String) As Double
        Dim cmd As SqlCommand = getCmd()
        Dim result As Double = 0
        Try
            cmd.Connection.Open()
            cmd.CommandText = "Select coalesce(sum(discount), 0) From pos_payment Where posuuid = @posuuid"
            cmd.Parameters.AddWithValue("@posuuid", posuuid)
            result = Val(cmd.ExecuteScalar().ToString)
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        Return result
    End Function

    ''' <summary>
    ''' The end of the report day that starts on rptDate: the day-end hour of the settings
    ''' (varFTPPOSOffBetweenTime, AM/PM) on the next day when it is set, else the end of rptDate.
    ''' </summary>
    Private Sub calculateForceDailyHour(ByRef rptDate As Date, ByRef forceReadDate As Date)
        If WELSALIXAdmin3x.varFTPPOSOffBetween Then
            Dim h As Integer = WELSALIXAdmin3x.varFTPPOSOffBetweenTime Mod 12
            If WELSALIXAdmin3x.varFTPPOSOffBetweenAMPM = "PM" Then h += 12
            rptDate = rptDate.Date.AddHours(h)
            forceReadDate = rptDate.AddDays(1).AddSeconds(-1)
        Else
            rptDate = rptDate.Date
            forceReadDate = rptDate.Date.AddDays(1).AddSeconds(-1)
        End If
    End Sub
#End Region

End Class
