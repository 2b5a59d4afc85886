' Builds one invoice of the current company as a single string of print-layout markup, for the A4
' custom layout with vehicle details. The header row is read first and its reader stays open until
' the end, because the footer reads paid amount, extra discount and surcharge from it. A second
' connection runs the vehicle and staff query and then the invoice-line query. Sections are
' appended in print order: header with logo, title, address and detail columns; the Bill To block;
' the item table; an optional locker list; and the page footer with totals, amount in words and
' signature lines. Each line is either a "~~tag~~" setting, such as column widths or alignment, or
' a row of cells split by "|" under the current column layout.
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class clsReportPrinter3x
    ''' <summary>
    ''' Returns the finished markup string, or an empty string when no invoice id is given. rpt_type
    ''' is not read in this method.
    ''' </summary>
    Public Function prepareInvoiceCustomlayout2(ByVal rpt_type As rptType_selection, ByVal invoiceuuid As String, ByVal dummy As Boolean) As String
        Dim itemCode As String = ""
        ' When dummy is True, the suffix "_dummy" is passed as the item code to the line-count
        ' lookup at 427. It has no other effect here.
        If dummy Then
            itemCode = "_dummy"
        End If

        ' Returns before any connection is opened, so an empty id costs no database work.
        If invoiceuuid = "" Then Return ""

        ' This barcode table for the invoice is handed unchanged to every item-row builder call at
        ' 564.
        Dim br As DataTable = pos_cls.cache_inventory_barcode(invoiceuuid, "invoice")

        Dim add1 As String = ""
        Dim add2 As String = ""
        Dim add3 As String = ""
        Dim add4 As String = ""
        Dim postcode As String = ""
        Dim city As String = ""
        Dim state As String = ""
        Dim country As String = ""
        Dim status As String = ""
        Dim ship As String = ""
        Dim currency_code As String = ""
        Dim createdby As String = ""
        Dim invoiceNo As String = ""
        Dim remark As String = ""
        Dim businessName As String = ""
        Dim contactPerson As String = ""
        Dim contactNo As String = ""
        Dim contactEmail As String = ""
        Dim salutation As String = ""
        Dim companyid As Integer = 0
        Dim longCompanyName As String = ""
        Dim selected_custaddr_uuid As String = ""
        Dim openedbyname As String
        Dim dueDate As String
        Dim dueDatePrefix As String
        Dim commonsb As String
        Dim rounding_value As Double = 0

        ' Two connections are opened because the header reader dr stays open until 733 while the
        ' other queries run. A plain SqlConnection allows only one open reader at a time.
        Dim cmd4 As SqlCommand = getCmd()
        cmd4.Connection.Open()

        Dim cmd2 As SqlCommand = getCmd()
        cmd2.Connection.Open()
        commonsb = ""

        ' Only the invoice id is a parameter. The company id is concatenated from WELSALIX3x.companyid,
        ' which limits the row to the current company.
        cmd4.CommandText = "Select i.invoiceno, i.invoicedate, i.customeruuid, i.companyid, c.comname, c.salutation, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, i.status, s.description, curr.code, i.duedate, admin.username, c.office_no,c.email, " +
            "ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, c.custom_member_no, ph.imagepath, i.insertby, i.discount," +
            "Coalesce(i.totalamount,0) as totalamount, Coalesce(i.paidamount,0) as paidamount, i.s_charge_type, i.remark, i.s_charge_amount, i.extra_disc, i.surchargetype, i.surcharge,coalesce(i.rounding_value,0) as rounding_value, c.contact_person " +
            "From invoice i Left Join customer c On i.customeruuid = c.customeruuid Left Join shipping_method s On i.shippingmethoduuid = s.shipping_uuid Left Join currencies curr On i.currencyuuid = curr.currencies_uuid Left Join admin On i.salespersonuuid = admin.adminuuid " +
            "Left Join pos_header ph On i.headeruuid = ph.pos_headeruuid Where i.invoiceuuid = @invoiceuuid and i.companyid=" & WELSALIX3x.companyid
        ' The same @invoiceuuid parameter on cmd2, added at 222, is reused by the line query at
        ' 439, which sets only new CommandText.
        cmd4.Parameters.AddWithValue("@invoiceuuid", invoiceuuid)

        Dim dr As SqlDataReader
        dr = cmd4.ExecuteReader()

        ' Only the first row is read. Every header field below comes from that one row, and each
        ' ToString turns a DBNull column into an empty string.
        dr.Read()

        invoiceNo = dr("invoiceno").ToString
        remark = dr("remark").ToString
        businessName = dr("comname").ToString
        contactPerson = dr("contact_person").ToString
        contactNo = dr("office_no").ToString
        contactEmail = dr("email").ToString
        ' Val takes the leading number of the column text. The resulting id selects the long
        ' company name.
        companyid = Val(dr("companyid"))
        longCompanyName = WELSALIX3x.getCompanyName(companyid)
        salutation = dr("salutation").ToString

        add1 = dr("add1").ToString
        add2 = dr("add2").ToString
        add3 = dr("add3").ToString
        add4 = dr("add4").ToString
        city = dr("city").ToString
        state = dr("state").ToString
        postcode = dr("postcode").ToString
        country = dr("country").ToString
        status = dr("status").ToString
        ship = dr("description").ToString
        currency_code = dr("code").ToString
        createdby = dr("username").ToString
        selected_custaddr_uuid = dr("customeruuid").ToString

        rounding_value = dr("rounding_value").ToString
        dueDate = ""
        dueDatePrefix = ""
        Dim duedateT As DateTime
        Try
            ' TryParse leaves duedateT at DateTime.MinValue when parsing fails. Year 1 then fails
            ' the year test, so the due-date text and prefix stay empty.
            Date.TryParse(dr("duedate").ToString, duedateT)
            ' A due date is printed only when it is non-empty and later than year 2010. For
            ' example, 2009-12-31 is skipped, while 2011-03-05 14:00 prints as "5 Mar 2011
            ' 02:00:00 PM".
            If dr("duedate").ToString <> "" And duedateT.Year > Val("2010") Then
                dueDate = duedateT.ToString("d MMM yyyy hh:mm:ss tt")
                dueDatePrefix = "Due Date: "
            End If
        Catch ex As Exception

        End Try

        '*** header start
        commonsb += " " & vbCrLf
        ' Everything from here to the "~~header end~~" marker at 448 forms the header section. The
        ' margins come from the admin settings.
        commonsb += "~~header start~~" & vbCrLf
        commonsb += "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4InvoiceLeftMargin & vbCrLf
        commonsb += "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf

        If WELSALIXAdmin3x.varReceiptImageCustom Then
            commonsb += "~~corporate logo~~" & vbCrLf
        End If

        If WELSALIXAdmin3x.varEnableReceiptBarcode = True Then
            ' The invoice number is wrapped in barcode start and end markers, so the same number
            ' can be printed as a barcode.
            commonsb += "~~barcode_start~~" & invoiceNo & "~~barcode_end~~" & vbCrLf
        End If

        Dim test123 As String = ""
        openedbyname = ""
        If WELSALIXAdmin3x.varHeaderOpenedBy = True Then
            openedbyname = "Opened By: "
            test123 = createdby

        End If

        Dim dtlstring As String = ""

        If WELSALIXAdmin3x.varUseLogo Then
            ' With custom headers on, the logo is the header record's image file in the
            ' custom_header folder. Without them, it is receiptLogoNew.jpg in the settings folder.
            ' In both cases the file must exist, or dtlstring stays empty and no logo row is
            ' written.
            If WELSALIXAdmin3x.varUseHeaderCustom And dr.Item("imagepath").ToString <> "" Then
                If File.Exists(generalImgPath + "\custom_header\" + dr.Item("imagepath").ToString) = True Then
                    dtlstring = generalImgPath + "\custom_header\" + dr.Item("imagepath").ToString
                End If
            ElseIf Not WELSALIXAdmin3x.varUseHeaderCustom And File.Exists(My.Settings.fileLoc + "\receiptLogoNew.jpg") Then
                dtlstring = My.Settings.fileLoc + "\receiptLogoNew.jpg"
            End If

            If dtlstring <> "" Then
                ' def splits the remaining width equally between two columns. For a logo size of
                ' 225, def = Floor((826 - 225 - 201) / 2) = 200, giving the layout
                ' 225|201|200|200|1|1.
                Dim def As Integer = Math.Floor((826 - WELSALIXAdmin3x.varA4LogoSize - 201) / 2)
                commonsb += "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|201|" & def & "|" & def & "|1|1" & vbCrLf
                commonsb += "~~imgpathstart~~" + dtlstring + "~~imgpathend~~||||" + vbCrLf
                ' After the logo row, the layout switches to four columns, so later rows do not
                ' inherit the six-column logo layout.
                commonsb += "~~column size~~350|||350|" + vbCrLf

            End If
        End If


        Dim invoiceDetail As String = ""
        ' The title row is centred in the middle of three columns. When a logo was printed, two
        ' newline markers push the title down so it sits below the logo row.
        If WELSALIXAdmin3x.varTitleForInvoice <> "" Then
            invoiceDetail += "~~column size~~200|410|200" + vbCrLf
            invoiceDetail += "~~alignDef~~L|C|R" + vbCrLf
            invoiceDetail += "~~font size~~" + WELSALIXAdmin3x.varTitleForInvoiceFont.ToString + "~~font style~~default" + vbCrLf
            invoiceDetail += "|" + If(dtlstring <> "", "~~newline~~~~newline~~", "") + WELSALIXAdmin3x.varTitleForInvoice + "|" + vbCrLf

            ' After the title, the layout is reset to three columns with a left-aligned third cell
            ' for whatever follows.
            invoiceDetail += "~~column size~~200|410|200" + vbCrLf
            invoiceDetail += "~~alignDef~~L|C|L" + vbCrLf
        End If

        Dim headerAddr As String = ""
        Dim headerAddrCustom As String = ""
        ' A custom header wins when the setting is on and the invoice has a linked header record.
        ' Its five lines are joined with newline markers, and empty lines are dropped, so one cell
        ' holds the whole address.
        If WELSALIXAdmin3x.varUseHeaderCustom And dr.Item("pos_headeruuid").ToString <> "" Then
            Dim prt_cust_headaddr_string As String = ""
            If dr.Item("pos_line1").ToString <> "" Then
                prt_cust_headaddr_string += dr.Item("pos_line1").ToString + "~~newline~~"
            End If
            If dr.Item("pos_line2").ToString <> "" Then
                prt_cust_headaddr_string += dr.Item("pos_line2").ToString + "~~newline~~"
            End If
            If dr.Item("pos_line3").ToString <> "" Then
                prt_cust_headaddr_string += dr.Item("pos_line3").ToString + "~~newline~~"
            End If
            If dr.Item("pos_line4").ToString <> "" Then
                prt_cust_headaddr_string += dr.Item("pos_line4").ToString + "~~newline~~"
            End If
            If dr.Item("pos_line5").ToString <> "" Then
                prt_cust_headaddr_string += dr.Item("pos_line5").ToString + "~~newline~~"
            End If
            headerAddr += prt_cust_headaddr_string
        Else
            ' In this branch the title block and a one-cell logo row go straight into commonsb.
            ' Only the header text lines go into headerAddr, which is emitted later at 316.
            If WELSALIXAdmin3x.varReceiptHeaderCustom Then
                Dim invoiceDetailCustom As String = ""
                Dim invoiceDetailCustom2 As String = ""
                invoiceDetailCustom2 += "~~imgpathstart~~" + dtlstring + "~~imgpathend~~|"
                commonsb += invoiceDetail + vbCrLf
                If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                    invoiceDetailCustom += WELSALIXAdmin3x.varReceiptHeader1 + "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                    invoiceDetailCustom += WELSALIXAdmin3x.varReceiptHeader2 + "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                    invoiceDetailCustom += WELSALIXAdmin3x.varReceiptHeader3 + "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                    invoiceDetailCustom += WELSALIXAdmin3x.varReceiptHeader4 + "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                    invoiceDetailCustom += WELSALIXAdmin3x.varReceiptHeader5 + "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                    invoiceDetailCustom += WELSALIXAdmin3x.varReceiptHeader6
                End If
                invoiceDetailCustom2 += "|" + vbCrLf

                commonsb += invoiceDetailCustom2

                headerAddr += invoiceDetailCustom
            Else
                ' With no custom header of either kind, the title block and the global header
                ' address both go into headerAddr. The address sits in the middle cell, between
                ' two empty cells.
                headerAddr += invoiceDetail + vbCrLf
                headerAddr += "|" + WELSALIX3x.headeraddr + "|" + vbCrLf
            End If
        End If

        commonsb += "~~font size~~default" + vbCrLf
        ' This seven-column layout is used by the single row assembled from 316 and 402. Its cells
        ' are the header address, three spacer cells and the label, colon and value columns.
        commonsb += "~~column size~~250|5|0|300|155|5|100" + vbCrLf
        commonsb += "~~alignDef~~L|C|L|C|L|C|L" + vbCrLf

        ' This second query joins the invoice to its vehicle document, the vehicle and the service
        ' and sales staff. v.* supplies regno, model, engine_no and chassis_no, which are read
        ' below.
        cmd2.CommandText = "Select i.invoiceno,v.*,servPers.usercode as serviceperson,salesPers.usercode as saleperson, vd.mileage as doc_mileage, Coalesce(vd.next_serv_date, '') as next_serv_date, " +
            "coalesce(vd.next_serv_remark, '') as next_serv_remark, coalesce(vd.next_serv_mileage, 0) as next_serv_mileage FROM invoice i LEFT JOIN customer c ON c.customeruuid = i.customeruuid " +
            "LEFT JOIN customer_address ca ON ca.custaddruuid = i.custaddruuid LEFT JOIN currencies cu ON cu.currencies_uuid = i.currencyuuid " +
            "LEFT JOIN vehicle_doc vd ON vd.refuuid = i.invoiceuuid LEFT JOIN vehicle v ON v.vhcuuid = vd.vhcuuid " +
            "LEFT JOIN admin servPers ON servPers.adminuuid = i.servpersonuuid LEFT JOIN admin salesPers ON salesPers.adminuuid = i.salespersonuuid " +
            "WHERE i.invoiceuuid = @invoiceuuid and i.companyid=" & WELSALIX3x.companyid
        cmd2.Parameters.AddWithValue("@invoiceuuid", invoiceuuid)
        Dim dr2 As SqlDataReader
        dr2 = cmd2.ExecuteReader
        ' Only the first row is used. If several vehicle documents refer to the invoice, the rest
        ' are ignored.
        dr2.Read()

        Dim customerDetail As String = ""
        Dim customerName As String = ""
        Dim prepaidCreditValue As String = ""
        Dim prepaidCreditLabel As String = ""
        Dim contactAddr As String = ""
        Dim contactAddrHead As String = ""
        Dim bill_detail_1 As String = ""
        Dim bill_detail_2 As String = ""
        Dim bill_detail_3 As String = ""

        Dim serviceByHead As String = "Service By"
        Dim serviceBy As String = dr2.Item("serviceperson").ToString
        ' Each detail entry appends to three parallel strings: the label, a colon and the value.
        ' Each part ends with a newline marker so the three columns stay in line row by row.
        If serviceBy <> "" Then
            bill_detail_1 += serviceByHead + "~~newline~~"
            bill_detail_2 += ":~~newline~~"
            bill_detail_3 += serviceBy + "~~newline~~"
        End If

        Dim salesByHead As String = "Sales By"
        Dim salesBy As String = dr2.Item("saleperson").ToString
        If salesBy <> "" Then
            bill_detail_1 += salesByHead + "~~newline~~"
            bill_detail_2 += ":~~newline~~"
            bill_detail_3 += salesBy + "~~newline~~"
        End If

        If WELSALIXAdmin3x.varReceiptContactName Then
            If businessName <> "" Then
                customerName = "Customer"
                customerDetail = dr.Item("comname").ToString
                bill_detail_1 += customerName + "~~newline~~"
                bill_detail_2 += ":~~newline~~"
                bill_detail_3 += customerDetail + "~~newline~~"
                If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                    ' The prepaid credit is looked up only when a customer name exists and the
                    ' setting is on. The label and value are set only when the balance is above
                    ' zero, and neither is printed in this method.
                    Dim prepaidCredit As String = contact_dll.getMemberCreditBalance(selected_custaddr_uuid)
                    If Val(prepaidCredit) > 0 Then
                        prepaidCreditLabel = WELSALIXAdmin3x.varHeaderPrepaidCreditText + ": "
                        prepaidCreditValue = prepaidCredit
                    End If
                End If


            End If
        End If

        If WELSALIXAdmin3x.varReceiptContactPIC Then
            If contactPerson <> "" Then
                bill_detail_1 += "Contact Person" + "~~newline~~"
                bill_detail_2 += ":~~newline~~"
                bill_detail_3 += dr.Item("contact_person").ToString + "~~newline~~"
            End If
        End If

        Dim contactNo_Veh As String = ""
        Dim contactNoHeader As String = ""
        If WELSALIXAdmin3x.varReceiptContactPhoneNo Then
            If contactNo <> "" Then
                contactNo_Veh = contactNo
                contactNoHeader = "Phone"
                bill_detail_1 += contactNoHeader + "~~newline~~"
                bill_detail_2 += ":~~newline~~"
                bill_detail_3 += contactNo_Veh + "~~newline~~"
            End If
        End If

        Dim contactEmail_Veh As String = ""
        Dim contactEmailHeader As String = ""
        If WELSALIXAdmin3x.varReceiptContactEmail Then
            If contactEmail <> "" Then
                contactEmail_Veh = contactEmail
                contactEmailHeader = "Email"
                bill_detail_1 += contactEmailHeader + "~~newline~~"
                bill_detail_2 += ":~~newline~~"
                bill_detail_3 += contactEmail_Veh + "~~newline~~"
            End If
        End If

        If WELSALIXAdmin3x.varReceiptContactAddress Then
            contactAddr = contact_dll.getAddress(selected_custaddr_uuid)
            ' CRLF line breaks in the address become newline markers, so the address fits in one
            ' cell. Three newline markers are added to the label and colon columns so they stay
            ' aligned with a multi-line address.
            contactAddr = contactAddr.Replace(vbCrLf, "~~newline~~")
            Dim mis_address As String = contactAddr
            If Trim(contactAddr) <> "" Then
                contactAddrHead = "Address"
                bill_detail_1 += contactAddrHead + "~~newline~~~~newline~~~~newline~~"
                bill_detail_2 += ":~~newline~~~~newline~~~~newline~~"
                bill_detail_3 += contactAddr + "~~newline~~~~newline~~~~newline~~"
            End If
        End If

        ' headerAddr is followed by three empty cells. Together with the "|"-prefixed detail
        ' columns appended at 402, this forms one row of seven cells.
        commonsb += headerAddr + "|||"

        Dim invDate As DateTime

        Try
            ' When parsing fails, invDate stays at DateTime.MinValue. The catch runs only if
            ' reading the column itself throws.
            DateTime.TryParse(dr.Item("invoicedate").ToString, invDate)
        Catch ex As Exception
            invDate = DateTime.Now
        End Try

        ' The detail columns are assigned afresh here, starting with the invoice date, rather than
        ' appended to.
        bill_detail_1 = "Date~~newline~~"
        bill_detail_2 = ":~~newline~~"
        bill_detail_3 = invDate.ToString("dd-MMM-yyyy") + "~~newline~~"

        Dim VehicleNo_Invno As String = "No. Invoice"
        Dim VehicleNo_veh As String = dr2.Item("invoiceno").ToString
        If VehicleNo_veh <> "" Then
            bill_detail_1 += VehicleNo_Invno & "~~newline~~"
            bill_detail_2 += ":~~newline~~"
            bill_detail_3 += VehicleNo_veh & "~~newline~~"
        End If

        Dim Model_veh As String = "No. Plates"
        Dim Model_Inv As String = dr2.Item("regno").ToString
        If Model_Inv <> "" Then
            bill_detail_1 += Model_veh & "~~newline~~"
            bill_detail_2 += ":~~newline~~"
            bill_detail_3 += Model_Inv & "~~newline~~"
        End If

        Dim Model_vehc As String = "Model"
        Dim Model_Inv2 As String = dr2.Item("model").ToString
        If Model_Inv2 <> "" Then
            bill_detail_1 += Model_vehc & "~~newline~~"
            bill_detail_2 += ":~~newline~~"
            bill_detail_3 += Model_Inv2 & "~~newline~~"
        End If

        Dim Mileage_veh As String = "Mileage"
        ' Val turns a missing or non-numeric mileage into 0, so the row is skipped. The same
        ' applies to the next service mileage at 363.
        Dim Mileage_Inv As Integer = Val(dr2.Item("doc_mileage").ToString)
        If Mileage_Inv > 0 Then
            bill_detail_1 += Mileage_veh & "~~newline~~"
            bill_detail_2 += ":~~newline~~"
            bill_detail_3 += Mileage_Inv.ToString & "~~newline~~"
        End If

        Dim nextMileage_Inv_txt As String = "Next Service Mileage"
        Dim nextMileage_Inv As Integer = Val(dr2.Item("next_serv_mileage").ToString)
        If nextMileage_Inv > 0 Then
            bill_detail_1 += nextMileage_Inv_txt & "~~newline~~"
            bill_detail_2 += ":~~newline~~"
            bill_detail_3 += nextMileage_Inv.ToString & "~~newline~~"
        End If

        Dim EngineNo_veh As String = "Engine No"
        Dim EngineNo_Inv As String = dr2.Item("engine_no").ToString
        If EngineNo_Inv <> "" Then
            bill_detail_1 += EngineNo_veh + "~~newline~~"
            bill_detail_2 += ":~~newline~~"
            bill_detail_3 += EngineNo_Inv + "~~newline~~"
        End If

        Dim ChasisNo_Veh As String = "Chassis No"
        Dim ChassisNo_Inv As String = dr2.Item("chassis_no").ToString
        If ChassisNo_Inv <> "" Then
            bill_detail_1 += ChasisNo_Veh + "~~newline~~"
            bill_detail_2 += ":~~newline~~"
            bill_detail_3 += ChassisNo_Inv + "~~newline~~"
        End If


        Dim nextservDate_Inv_text As String = "Next Service Date"
        ' The next service date row is always added, with no empty check. The query coalesces a
        ' null date to an empty string before this cast.
        Dim nextservDate_Inv As DateTime = dr2.Item("next_serv_date")
        bill_detail_1 += nextservDate_Inv_text + "~~newline~~"
        bill_detail_2 += ":~~newline~~"
        bill_detail_3 += nextservDate_Inv.ToString("dd-MMM-yyyy") + "~~newline~~"

        Dim nextservRemark_Inv_text As String = "Next Service Remark"
        Dim nextservRemark_Inv As String = dr2.Item("next_serv_remark").ToString
        If nextservRemark_Inv <> "" Then
            bill_detail_1 += nextservRemark_Inv_text + "~~newline~~"
            bill_detail_2 += ":~~newline~~"
            bill_detail_3 += nextservRemark_Inv + "~~newline~~"
        End If
        ' dr2 must be closed before cmd2 runs the line query at 440 on the same connection.
        dr2.Close()

        ' This closes the header row begun at 316. The value column ends the row with no trailing
        ' cell separator.
        commonsb += "|" + bill_detail_1 + "|" + bill_detail_2 + "|" + bill_detail_3 + "" + vbCrLf
        ' *** header end
        commonsb += " " + vbCrLf
        commonsb += "~~line~~" + vbCrLf
        commonsb += "~~column size~~" + vbCrLf
        commonsb += "~~font style~~bold" + vbCrLf
        commonsb += "Bill To" + vbCrLf
        commonsb += "~~line~~" + vbCrLf
        commonsb += " " + vbCrLf
        commonsb += "~~font style~~default" + vbCrLf
        ' The Bill To block reuses the customer name, address and phone captured above. Each is
        ' empty when its contact setting was off or the value was blank.
        commonsb += "~~column size~~140|30|350" + vbCrLf
        commonsb += "~~alignDef~~L|L|L" + vbCrLf
        commonsb += "Company Name|:|" + customerDetail + vbCrLf
        commonsb += "Company Address|:|" + contactAddr + vbCrLf
        commonsb += "Contact No|:|" + contactNo_Veh + vbCrLf
        commonsb += " " + vbCrLf

        commonsb += "~~line~~" + vbCrLf
        commonsb += "~~column size~~" + vbCrLf

        Dim totalprice As Decimal = 0D 'to save the total price 
        Dim totaldisc As Decimal = 0D 'to save the total disc 
        Dim rear_remark As String = ""
        Dim totalQty As Decimal = 0D
        Dim prepared As List(Of String) = New List(Of String)
        ' arr_item is declared with upper bound arr_item_count, so it has count + 1 slots. Only
        ' top-level lines fill slots, in order, starting at index 0.
        Dim arr_item_count As Integer = tax_cls.getItemCountInInvoiceDetail(invoiceuuid, itemCode)
        Dim arr_item(arr_item_count) As ixlavel.clsTax.itemdetail
        Dim arr_item_counter As Integer = 0
        ' Lines are taken in orderno order, and rows with offline = 3 are excluded. Item code,
        ' unit name and tax code come from left joins, so they may be empty.
        Dim strQuery As String = "Select invdtl.invoiceuuid, invdtl.orderno, invdtl.itemdesc, invdtl.itemuuid, invdtl.priceuuid, invdtl.unituuid, " +
            "invdtl.quantity, invdtl.discount, invdtl.itemcode As dtlitemcode, invdtl.price, invdtl.up_net, invdtl.qtyprice, invdtl.invdtluuid, " +
            "i.itemcode, Coalesce(invdtl.invoicedetail_parentuuid, '') As invoicedetail_parentuuid, invDtl.itemcost, invDtl.remark, unit.unitname, i.tax_code,taxcode.taxcode,invdtl.tax_type, invdtl.tax_amount, invdtl.discounttype, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " +
            "From invoicedetail invdtl " +
            "Left Join inventoryitem i On invdtl.itemuuid = i.itemuuid " +
            "Left Join unit On invdtl.unituuid = unit.unituuid " +
            "Left Join taxcode On i.tax_code = taxcode.taxcodeuuid " +
            "Where invDtl.invoiceuuid = @invoiceuuid and (invdtl.offline is null or invdtl.offline <> 3) order by invDtl.orderno"

        cmd2.CommandText = strQuery
        Dim dr4 As SqlDataReader = cmd2.ExecuteReader
        commonsb += "~~font style~~bold" + vbCrLf
        commonsb += "~~column size~~60|310|90|90|90|90|90" + vbCrLf
        commonsb += "~~alignDef~~L|L|R|R|R|R|R" + vbCrLf
        commonsb += "NO|ITEM|QTY|UNIT|UNIT PRICE|DISC|AMOUNT" + vbCrLf
        commonsb += "~~font style~~default" + vbCrLf
        commonsb += "~~line~~" + vbCrLf

        ' Rows after this marker are the repeated body: item rows, then the optional locker list.
        commonsb += "~~header end~~" + vbCrLf
        Dim itemcode_dtl As String = ""
        Dim unit_price_dtl As String = ""
        Dim unitp As String = ""
        Dim itemQty_dtl As String = ""
        Dim itemdesc_dtl As String = ""
        Dim itemserial_dtl As String = ""
        Dim ivt_itemcode As String = ""
        Dim itemdisc_dtl As String = ""
        Dim discount_amount_dtl As String = ""
        Dim unitName_dtl As String = ""
        Dim optionName_dtl As String = ""
        Dim modelId_dtl As String = ""
        Dim fixed_unitprice_dtl As String = ""
        Dim dtlitemcode_dtl As String = ""
        Dim qtypriceitemdtl As String = ""
        Dim custom_dtl1 As String = ""
        Dim remark_array() As String
        Dim dtluuid As String = ""
        Dim parentUuid As String = ""
        Dim type_sequence As String = ""
        Dim seq As Integer = 0

        Dim tax_amount As Double

        Dim tax_type As String = ""
        Dim tax_type_uuid As String = ""
        Dim is_generate_serial As Integer = 0

        Dim invoiceno_dtl As String = ""
        While dr4.Read

            itemcode_dtl = dr4.Item("itemuuid").ToString.Replace("'", "")
            ' The line amount before discount is price × quantity. For example, price 12.5 and
            ' quantity 4 give "50".
            Dim price_multiply = Val(dr4.Item("price").ToString.Replace("'", "")) * Val(dr4.Item("quantity").ToString.Replace("'", ""))
            unit_price_dtl = price_multiply.ToString

            unitp = dr4.Item("price").ToString.Replace("'", "")
            itemQty_dtl = dr4.Item("quantity").ToString.Replace("'", "")

            ivt_itemcode = dr4.Item("itemcode").ToString
            dtlitemcode_dtl = dr4.Item("dtlitemcode").ToString

            ' The item code stored on the invoice line, when present, replaces the inventory
            ' item's code.
            If dtlitemcode_dtl <> "" Then
                ivt_itemcode = dtlitemcode_dtl
            End If

            itemdesc_dtl = dr4.Item("itemdesc").ToString.Replace("'", "")

            ' Only the text before the first "**serial**" marker is kept as the description's
            ' serial text. For example, "red**serial**SN01" gives "red".
            remark_array = dr4.Item("remark").split(New String() {"**serial**"}, StringSplitOptions.None)

            itemserial_dtl = remark_array(0).ToString.Replace("'", "")

            modelId_dtl = ""
            itemdisc_dtl = "0"
            discount_amount_dtl = "0"


            ' For an Amount discount, the per-unit discount becomes a rate. With price 50,
            ' discount 5 and quantity 2, the rate is 10 and the discount amount is 5 × 2 = 10. For
            ' a percentage discount of 10 at the same price and quantity, the amount is 10 / 100 ×
            ' 50 × 2 = 10.
            If dr4.Item("discounttype").ToString.Replace("'", "") = "Amount" Then ' if discount type is amount
                itemdisc_dtl = Val(dr4.Item("discount").ToString.Replace("'", "")) / Val(dr4.Item("price").ToString.Replace("'", "")) * 100 'rate
                discount_amount_dtl = dr4.Item("discount").ToString.Replace("'", "") * Val(itemQty_dtl) 'quantity X amount
            Else

                itemdisc_dtl = dr4.Item("discount").ToString.Replace("'", "")
                discount_amount_dtl = (dr4.Item("discount").ToString.Replace("'", "")) / 100 * Val(dr4.Item("price").ToString.Replace("'", "")) * Val(itemQty_dtl)
            End If

            unitName_dtl = dr4.Item("unitname").ToString.Replace("'", "")
            optionName_dtl = inventory3x_cls.getItemOptionsInPOSDtl(dr4.Item("invdtluuid").ToString.Replace("'", ""))

            qtypriceitemdtl = ""
            dtluuid = dr4.Item("invdtluuid").ToString.Replace("'", "")

            type_sequence = ""

            parentUuid = dr4.Item("invoicedetail_parentuuid").ToString.Replace("'", "")

            tax_amount = Val(dr4.Item("tax_amount").ToString.Replace("'", ""))

            tax_type = dr4.Item("tax_type").ToString.Replace("'", "")
            tax_type_uuid = dr4.Item("taxcode").ToString.Replace("'", "")

            is_generate_serial = Val(dr4.Item("serial_ctrl_online").ToString.Replace("'", ""))


            invoiceno_dtl = ""

            ' Each entry has the form itemuuid~~lineamount~~qty~~discount. It is added before the
            ' set-child skip, so hidden child lines are included too.
            prepared.Add(itemcode_dtl & "~~" & unit_price_dtl & "~~" & itemQty_dtl & "~~" + discount_amount_dtl)

            fixed_unitprice_dtl = ""
            custom_dtl1 = ""

            ' A row with a parent uuid is a child line of a set. It gets no sequence number and no
            ' slot in arr_item, and it is skipped entirely when set details are hidden, so it is
            ' neither printed nor added to the totals.
            If parentUuid <> "" Then
                fixed_unitprice_dtl = ""
                If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                    Continue While
                End If

            Else
                ' Only top-level lines are numbered. For the order parent, child, parent, the NO
                ' column reads "1", "", "2".
                seq = seq + 1
                fixed_unitprice_dtl = seq.ToString

                Dim unitPriceValue As Double = CDbl(unitp)
                ' The stored unit price has the discount applied. Price 50 with a 10 percent rate
                ' gives 45. Quantity and rate are stored as the strings read above.
                arr_item(arr_item_counter).unitPrice = unitPriceValue - (unitPriceValue * CDbl(itemdisc_dtl) / 100)
                arr_item(arr_item_counter).qty = itemQty_dtl
                arr_item(arr_item_counter).discount_percentage = itemdisc_dtl

                ' A tax description string is built and stored only for lines with a positive tax
                ' amount. Lines without tax leave the tax fields of their slot unset.
                If tax_amount > 0 Then
                    custom_dtl1 = tax_cls.getTaxChargeString(tax_type, tax_amount)
                    arr_item(arr_item_counter).tax = custom_dtl1
                    arr_item(arr_item_counter).tax_type = tax_type
                End If

                arr_item_counter = arr_item_counter + 1
            End If


            ' fixed_unitprice_dtl carries the line number into the NO column. The builder gets the
            ' line's raw fields plus the barcode table, and its returned row markup is appended as
            ' is.
            commonsb += prepareReceiptString_itemDtl_custom2(fixed_unitprice_dtl, invoiceuuid, itemcode_dtl, unit_price_dtl, unitp, itemQty_dtl, ivt_itemcode, itemdesc_dtl, itemserial_dtl, modelId_dtl, discount_amount_dtl, unitName_dtl, optionName_dtl, rear_remark, qtypriceitemdtl, dtluuid, type_sequence, parentUuid, custom_dtl1, tax_type_uuid, br, is_generate_serial, invoiceno_dtl)
            commonsb += "~~dashline~~" + vbCrLf

            totaldisc += CDec(Val(discount_amount_dtl))
            totalprice += Val(unit_price_dtl)
            totalQty += Val(itemQty_dtl)

        End While
        dr4.Close()

        Dim adp_cst_i As SqlDataAdapter

        ' The locker list is printed only when the setting is on and the invoice has a customer.
        ' It shows locker items whose end date is null, empty, before 1999, or in a year before
        ' 2010.
        If WELSALIXAdmin3x.varCustomerLocker = True And selected_custaddr_uuid <> "" Then
            Dim dt_cst_i As New DataTable
            Dim sqlstr_cst_i As String
            sqlstr_cst_i = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = '" + selected_custaddr_uuid.Replace("'", "''") + "' and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year,CONVERT(nvarchar(50), COALESCE(cl.date_end,'" + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "'), 20)) <'2010');"
            adp_cst_i = getAdp(sqlstr_cst_i)

            Try
                adp_cst_i.Fill(dt_cst_i)
            Catch ex As Exception
                ' A query error is shown in a message box. The table then stays empty, so the
                ' locker section is left out and the layout still completes.
                MsgBox(ex.Message)
            End Try

            If dt_cst_i.Rows.Count > 0 Then
                commonsb += "|List Of Items In Locker|||||" + vbCrLf
                For Each row2 As DataRow In dt_cst_i.Rows
                    commonsb += "|" + row2("qty").ToString + "x " + row2("itemcode").ToString + "|||||" + vbCrLf
                Next
            End If

        End If

        commonsb += "~~dashline~~" + vbCrLf
        ' Everything between the page-footer markers forms the footer: totals, tax, rounding,
        ' amount in words, remark and signature rows.
        commonsb += "~~pagefooter_start~~" + vbCrLf
        commonsb += "~~line~~" + vbCrLf

        Dim amount As Double = 0D
        Dim extradisc As Double = 0D
        Dim tt As Double = 0D
        Dim totalItemQty As Double = 0

        amount = CDec(Val(dr.Item("paidamount").ToString.Replace("'", "")))

        extradisc = CDec(Val(dr.Item("extra_disc").ToString.Replace("'", "")))

        ' tt is the array-based total before the extra discount. totalItemQty comes from the same
        ' array, so it counts only top-level lines.
        tt = tax_cls.getGrandTotalBeforeExtraDiscount(arr_item)
        totalItemQty = tax_cls.getTotalItem(arr_item)

        ' This is the total after the invoice-level extra discount. For example, 200 - 20 = 180.
        ' It is the base passed to the service charge helper.
        Dim gt_extradisc As Double = tax_cls.getGrandTotalBeforeExtraDiscount(arr_item) - extradisc 'total after extra disc

        Dim service_charge_amount As Double
        Dim srvc_percent_result As String = ""
        Dim srvc_rate As Double = 0
        Dim srvc_db_string As String
        Dim total_value_inclusive_srvc_tax As Double
        Dim total_tax_after_discount As Double

        ' The surcharge type and value from the invoice header are turned into a service charge
        ' description. That same string is passed to the service charge helper and the
        ' inclusive-total helper.
        srvc_db_string = tax_cls.getServiceChargeString(dr.Item("surchargetype").ToString, dr.Item("surcharge").ToString)

        service_charge_amount = srvc_add(gt_extradisc, srvc_percent_result, srvc_db_string)
        total_tax_after_discount = 0
        total_value_inclusive_srvc_tax = 0
        total_value_inclusive_srvc_tax = tax_cls.getTotalValueInclusiveTaxAndSrvc(arr_item, totalItemQty, extradisc, srvc_rate, srvc_db_string, "Percentage")
        total_tax_after_discount = tax_cls.getTotalValueTaxed(arr_item, totalItemQty, extradisc, srvc_rate, WELSALIXAdmin3x.varTaxAmount)

        ' Formatting always yields a non-empty text, such as "0.00". The service charge row at 642
        ' therefore depends only on the footer setting.
        srvc_percent_result = srvc_rate.ToString("0.00") 'show two decimal srvc charge rate

        commonsb += "~~line~~" + vbCrLf
        commonsb += "~~column size~~|100" + vbCrLf
        commonsb += "~~alignDef~~R|R" + vbCrLf
        ' The grand total shown here is before the extra discount, service charge and tax. The
        ' two-column layout right-aligns the labels and amounts.
        commonsb += "Grand Total|" + tt.ToString("0.00") + vbCrLf

        ' A zero quantity is raised to 1 so the percentage below never divides by zero.
        If totalItemQty = 0 Then totalItemQty = 1
        If WELSALIXAdmin3x.varFooterExtraDisc Then
            commonsb += "Extra Disc (" + Math.Round(extradisc / totalItemQty * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") + "%)|" + extradisc.ToString("0.00") + vbCrLf
        End If

        If srvc_percent_result <> "" AndAlso WELSALIXAdmin3x.varFooterSrvc Then
            commonsb += WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" + srvc_db_string + ")", "") & "|" & srvc_percent_result & vbCrLf
        End If

        If WELSALIXAdmin3x.varFooterTax Then
            Dim desc As String = ""
            If WELSALIXAdmin3x.varFooterTaxDesc Then
                desc = tax_cls.getTaxDescString(arr_item)
                If desc <> "" Then
                    ' The tax description is followed by the tax as a percentage of the
                    ' service-inclusive total, rounded to one decimal. For example, 6 on 100 shows
                    ' as "6.00%".
                    desc = "(" & desc & " " & Math.Round(total_tax_after_discount / total_value_inclusive_srvc_tax * 100, 1).ToString("0.00") & "%" & ")"
                End If
            End If

            commonsb += WELSALIXAdmin3x.varTaxLabel + desc + "|" + total_tax_after_discount.ToString("0.00") + vbCrLf
        End If

        ' The payable amount is the service-inclusive total plus tax, rounded by roundup with a
        ' 0.05 step.
        Dim grandtotal_rounding As Decimal = roundup(total_value_inclusive_srvc_tax + total_tax_after_discount, 0.05)

        If WELSALIXAdmin3x.varFooterRoundUp Then
            ' The rounding row shows the difference between the rounded total and the unrounded
            ' sum. It is printed only when that difference is not zero.
            Dim round_up As Double = grandtotal_rounding - total_value_inclusive_srvc_tax - total_tax_after_discount
            If round_up <> 0 Then
                commonsb += "Rounding" + "|" + round_up.ToString("0.00") + vbCrLf
            End If
        End If

        If WELSALIXAdmin3x.varFooterNett Then
            Dim numberConverter As Converter
            Dim word As String

            ' The rounded total is cut to two decimals before conversion, so the words match the
            ' printed amount. " only" is added to any non-empty result.
            Dim grandtotal_rounding_totaldisc_result As Double = Val(grandtotal_rounding.ToString("0.00"))
            numberConverter = New Converter(grandtotal_rounding_totaldisc_result, Converter.ConvertStyle.English)
            word = numberConverter.Convert()
            If word <> "" Then
                word &= " only"
            End If

            commonsb += WELSALIXAdmin3x.varTextNett + "|" + grandtotal_rounding.ToString("0.00") + vbCrLf
            commonsb += "~~line~~" + vbCrLf
            commonsb += "~~alignDef~~L|R" + vbCrLf
            commonsb += word + "|" + vbCrLf
            commonsb += "~~line~~" + vbCrLf
        End If

        Dim signature As String = ""
        signature += "~~column size~~|1|1" + vbCrLf
        signature += "~~alignDef~~L|L|L" + vbCrLf


        ' The rear remark section is written only when rear_remark is non-empty. It uses the
        ' three-column signature layout.
        If rear_remark <> "" Then
            commonsb += " " + vbCrLf
            commonsb += signature
            commonsb += rear_remark + vbCrLf
        End If

        commonsb += " " + vbCrLf

        If WELSALIXAdmin3x.varFooterAtPrintInvoice Then
            commonsb += signature + vbCrLf
            ' Bare LF breaks in the configured footer text are turned into CRLF so each becomes
            ' its own markup line.
            commonsb += WELSALIXAdmin3x.varInvoicePrinterFooter.Replace(vbLf, vbCrLf) + vbCrLf
        End If


        commonsb += "~~column size~~1|400|400|1" + vbCrLf
        commonsb += "~~alignDef~~L|L|L|L" + vbCrLf
        If remark <> "" Then
            commonsb += "|Remark:||" + vbCrLf
            Dim temp As String = ""
            ' The remark's lines are joined with newline markers so they print in one cell. For
            ' example, "A" CRLF "B" becomes "A~~newline~~B".
            Dim strArray() As String = remark.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
            For counter1 = 0 To strArray.Count() - 1
                If temp = "" Then
                    temp = strArray(counter1)
                Else
                    temp = temp + "~~newline~~" + strArray(counter1)
                End If
            Next
            commonsb += "|" + temp + "||" + vbCrLf

        End If
        commonsb += "~~column size~~|" + vbCrLf
        commonsb += "~~alignDef~~C|C" + vbCrLf
        commonsb += " " + vbCrLf
        ' The two-column centred layout puts "RECEIVED BY" under the left signature line and the
        ' company header address under the right one.
        commonsb += "RECEIVED BY |" + WELSALIX3x.headeraddr + vbCrLf
        commonsb += " " + vbCrLf

        commonsb += " " + vbCrLf
        commonsb += " " + vbCrLf
        commonsb += "_______________________________|_______________________________" + vbCrLf
        commonsb += "~~font size~~8 ~~font style~~default " + vbCrLf
        commonsb += "COMPANY CHOP & SIGNATURE | (AUTHORISED SIGNATURE)" + vbCrLf

        commonsb += "~~pagefooter_end~~" + vbCrLf
        ' The header reader is closed only here, after its last use in the footer. Then both
        ' connections are closed.
        dr.Close()

        cmd4.Connection.Close()
        cmd2.Connection.Close()

        Return commonsb
    End Function

End Class
