' Turns one point-of-sale transaction, identified by posuuid, into a single text string of receipt
' lines. Columns are separated by pipes, and marker tokens are embedded for the renderer to
' interpret. prepareReceiptString reads the sale header, then its item lines, then its payment
' row, all through one SqlCommand on one open connection, closing each reader before the next
' ExecuteReader; job sheet, appointment, attachment and locker data come through separate
' adapters. WELSALIXAdmin3x.varReceiptA4 picks an eight-column A4 layout or a four-column narrow
' layout with alignment markers, and the receiptContent flags decide which header, transaction and
' payment sections appear. Totals are summed from the item rows, then combined with the payment
' row's extra discount, service charge and tax into the Nett, round-up and change figures.
Imports receiptContent = JalveRio.clsReportPrinter3x.receiptContent
Partial Public Class clsReceipt3x

    ''' <summary>
    ''' Returns the receipt text for posuuid. The Header, TransInfo and PaymentInfo flags of [type]
    ''' each gate one section, so the same sale can be rendered in full or in part. The item table
    ''' and the job sheet, appointment, attachment and locker sections depend only on settings, not
    ''' on these flags. Every setting is read from WELSALIXAdmin3x and WELSALIX3x at call time, so
    ''' changing a setting between two calls changes the next output. The method also updates the
    ''' class-level barcodeImg as a side effect when receipt barcodes are enabled.
    ''' </summary>
    Function prepareReceiptString(posuuid As String, [type] As receiptContent) As String
        ' An empty key returns an empty string before any database work is done. In VB a Nothing
        ' string also compares equal to "", so a Nothing posuuid takes this early return as well.
        If posuuid = "" Then
            Return ""
        End If

        Dim varCompany, varCompanyOfficeNo, varCompanyEmail As String
        Dim varEmailToStatus As String
        Dim dtc As DataTable
        Dim strc As String
        ' Per-sale option data is loaded once here and then passed to getItemOptionsInPOSDtlFromDT
        ' for every item line below. The same table serves whichever layout and category branch
        ' runs.
        dtc = pos_cls.cache_doc_option(posuuid, False)

        Dim cmdc As SqlClient.SqlCommand
        Dim drc As SqlClient.SqlDataReader
        ' This one command object serves the header, category, item and payment queries; only
        ' CommandText and the parameter list change. @posuuid is bound once here and stays bound
        ' for all of them.
        cmdc = getCmd()
        cmdc.Parameters.AddWithValue("@posuuid", posuuid)
        cmdc.Connection.Open()
        Dim varServicecharge As String
        Dim varcustomeruuid As String

        strc = ""
        ' Header query. The left joins keep the sale row even when it has no customer, payment or
        ' table layout; those columns then read as empty strings through ToString. Because
        ' pos_payment is joined, a sale with several payment rows returns several rows, and only
        ' the first one read is used here. The companyid filter limits the lookup to the company
        ' in WELSALIX3x.
        cmdc.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, " &
            "p.customeruuid,t.payment_type,c.comname, c.office_no, c.custom_member_no, p.tableno," _
            & "p.insertby,p.duedate,p.warrantydate,p.servicedate, c.email,p.customerid," _
            & " p.status, pl.pos_layout_name" _
            & " From pos p Left Join customer c On p.customeruuid = c.customeruuid" _
            & " Left Join pos_payment r on p.posuuid=r.posuuid" _
            & " Left Join pos_payment_type t on r.payment_type=t.payment_type_id" _
            & " left join pos_layout pl on pl.pos_layout_id = p.tableno" _
            & " Where p.posuuid =@posuuid" _
            & " and p.companyid=" & WELSALIX3x.companyid
        ' Update the table no to the option which pos layout had used. To prevent changes on the old data from receipt.
        drc = cmdc.ExecuteReader
        ' The result of Read is not checked, so every drc.Item call from here until this reader is
        ' closed expects the sale row to exist.
        drc.Read()
        varEmailToStatus = drc.Item("personid").ToString
        Dim varTransno, varTransdate As String
        varTransno = drc.Item("transno").ToString
        varTransdate = drc.Item("transdate").ToString
        Dim varPaymentType As String
        ' This is the payment type name from pos_payment_type. It is printed as Payment Type and
        ' later decides the Voucher lines and whether Change is computed.
        varPaymentType = drc.Item("payment_type").ToString
        varCompany = drc.Item("comname").ToString
        varCompanyOfficeNo = drc.Item("office_no").ToString
        varCompanyEmail = drc.Item("email").ToString
        Dim varCompanyStatus As String
        ' Despite the variable name, this holds the sale's own status column. Only the narrow
        ' layout prints it, and only when it is neither empty nor "None".
        varCompanyStatus = drc.Item("status").ToString
        ' Kept in a variable because the header reader is closed before the locker query runs, and
        ' that query still needs the customer key.
        varcustomeruuid = drc.Item("customeruuid").ToString

        ' Each optional date line starts empty. It is filled only when its column is non-empty and
        ' parses to a year after 2010. The TransInfo sections print a date line only when its text
        ' is non-empty.
        Dim varDueDate As String = ""
        Dim varWarrantyDate As String = ""
        Dim varServiceDate As String = ""

        Try
            varDueDate = ""
            Dim dt As Date
            ' A failed TryParse leaves dt at Date's default, year 1, so an unparseable value fails
            ' the year test just like an empty one. For example, a value in year 2009 parses but
            ' is not above 2010, so no Pickup Date line appears. A valid later value is printed
            ' with day, short month, year and a 12-hour time with AM/PM.
            Date.TryParse(drc.Item("duedate").ToString, dt)
            ' Val("2010") is simply the number 2010. The surrounding Try ensures that an
            ' unexpected conversion error only leaves this line empty instead of stopping the
            ' receipt.
            If Not drc.Item("duedate").ToString = "" And dt.Year > Val("2010") Then
                varDueDate = "Pickup Date: " & dt.ToString("d MMM yyyy hh:mm:ss tt")
            End If
        Catch ex As Exception

        End Try

        ' Uses the same empty-or-year test as the pickup date, applied to warrantydate; any
        ' exception just leaves the warranty line out.
        Try
            varWarrantyDate = ""
            Dim dt As Date
            Date.TryParse(drc.Item("warrantydate").ToString, dt)
            If Not drc.Item("warrantydate").ToString = "" And dt.Year > Val("2010") Then
                varWarrantyDate = "Warranty Date: " & dt.ToString("d MMM yyyy hh:mm:ss tt")
            End If
        Catch ex As Exception

        End Try

        ' Uses the same test again for servicedate; the three date lines are independent, so any
        ' combination of them can appear.
        Try
            varServiceDate = ""
            Dim dt As Date
            Date.TryParse(drc.Item("servicedate").ToString, dt)
            If Not drc.Item("servicedate").ToString = "" And dt.Year > Val("2010") Then
                varServiceDate = "Service Date: " & dt.ToString("d MMM yyyy hh:mm:ss tt")
            End If
        Catch ex As Exception

        End Try

        Try
            ' barcodeImg is class-level state. It is cleared before drawing and cleared again in
            ' the Catch, so a drawing failure does not leave the previous sale's image in place.
            ' When the barcode option is off, the field is left as it was.
            If WELSALIXAdmin3x.varEnableReceiptBarcode Then
                'get bc string
                barcodeImg = Nothing
                barcodeImg = bdf.Draw(varTransno, 30)
            End If
        Catch ex As Exception
            barcodeImg = Nothing
            ' A barcode failure is reported in a message box but does not stop the receipt; the
            ' text is still built without the image.
            MsgBox("Barcode Image Error")
        End Try

        varServicecharge = ""

        ' A4 branch. Rows are pipe-separated to fit the eight-column
        ' NO|ITEM|QTY|UNIT|PRICE|TOTAL|DISC|NETT table written further down. In header and contact
        ' rows, the text before the (L!R) marker comes from header or contact fields, and the text
        ' after it carries receipt details chosen by varReceiptLayoutA4.
        If WELSALIXAdmin3x.varReceiptA4 Then
            If [type].Header Then
                ' Each A4 layout puts receipt number, date, Opened By and payment type in one
                ' place. Layout 3 writes them as separate (!L3) lines here, Layout 2 writes them
                ' beside the custom header lines, and Layout 1 writes them beside the contact rows
                ' in TransInfo. Any other layout value prints none of these four details.
                If WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 3" Then
                    strc &= "(!L3)Receipt no: " & varTransno & vbCrLf
                    strc &= "(!L3)Date: " & varTransdate & vbCrLf
                    strc &= "(!L3)Opened By: " & WELSALIX3x.getAdminUserCodeFromAdminID(drc.Item("personid")).ToString & vbCrLf
                    strc &= "(!L3)Payment Type: " & varPaymentType & vbCrLf
                End If
                ' With custom headers on, up to five configured lines are printed, and empty ones
                ' are skipped. In Layout 2, skipping an empty line also drops the detail that
                ' would sit to its right. For example, an empty varReceiptHeader2 means the Date
                ' never appears on an A4 Layout 2 receipt.
                If WELSALIXAdmin3x.varReceiptHeaderCustom Then
                    If Not WELSALIXAdmin3x.varReceiptHeader1 = "" Then
                        strc &= WELSALIXAdmin3x.varReceiptHeader1 &
                                "(L!R)" & If(WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 2", "Receipt no: " & varTransno, "") &
                                vbCrLf
                    End If
                    If Not WELSALIXAdmin3x.varReceiptHeader2 = "" Then
                        strc &= WELSALIXAdmin3x.varReceiptHeader2 &
                                "(L!R)" & If(WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 2", "Date: " & varTransdate, "") &
                                vbCrLf
                    End If
                    If Not WELSALIXAdmin3x.varReceiptHeader3 = "" Then
                        strc &= WELSALIXAdmin3x.varReceiptHeader3 &
                                "(L!R)" & If(WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 2",
                                             "Opened By: " & WELSALIX3x.getAdminUserCodeFromAdminID(drc.Item("personid")).ToString, "") &
                                vbCrLf
                    End If
                    If Not WELSALIXAdmin3x.varReceiptHeader4 = "" Then
                        strc &= WELSALIXAdmin3x.varReceiptHeader4 &
                                "(L!R)" & If(WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 2", "Payment Type: " & varPaymentType, "") &
                                vbCrLf
                    End If
                    If Not WELSALIXAdmin3x.varReceiptHeader5 = "" Then
                        strc &= WELSALIXAdmin3x.varReceiptHeader5 & vbCrLf
                    End If
                Else
                    ' Without custom headers, the single headeraddr text is appended unchanged,
                    ' including any line breaks it contains, and no layout details are placed
                    ' beside it.
                    If Not WELSALIX3x.headeraddr = "" Then
                        strc &= WELSALIX3x.headeraddr & vbCrLf
                    End If
                End If
                ' The tax number line needs both the flag and a non-empty number. Its label comes
                ' from varTaxLabel, so one line serves whatever tax name is configured.
                If WELSALIXAdmin3x.varHeaderGSTNo = True And Not WELSALIXAdmin3x.varGSTNo = "" Then
                    strc &= WELSALIXAdmin3x.varTaxLabel & " No.:" & WELSALIXAdmin3x.varGSTNo & vbCrLf
                End If
            End If
            ' This spacer line is written even when the Header flag is off, so TransInfo output
            ' always starts after a blank line.
            strc &= " " & vbCrLf
            If [type].TransInfo Then
                Dim varContact As String
                varContact = ""
                ' Contact text uses the customer joined in the header query. Each piece (name,
                ' phone, email, member number) appears only when its setting is on and its value
                ' is non-empty. Otherwise its variable stays "", and the fixed rows below still
                ' print.
                If WELSALIXAdmin3x.varReceiptContactName = True Then
                    If Not varCompany = "" Then
                        varContact = "Contact: " & drc.Item("comname").ToString
                        Dim varContactID, varContactMemberRedeemBalance As String
                        ' The contact is looked up again by name to get an id for the two balance
                        ' lookups. A balance line is added only when Val of the returned text is
                        ' above 0, so zero, negative or non-numeric balances are hidden. Both
                        ' balance lines join the contact text with a line break, so they share the
                        ' row block that starts with the name.
                        varContactID = contact_dll.selectContactbyname_returnuuid(drc.Item("comname").ToString)
                        If WELSALIXAdmin3x.varHeaderRedeemPoint Then
                            varContactMemberRedeemBalance = contact_dll.getMemberRedeemBalance(varContactID)
                            If Val(varContactMemberRedeemBalance) > 0 Then
                                varContact &= vbCrLf & "Redeem Left: " & varContactMemberRedeemBalance
                            End If
                        End If
                        If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                            Dim varContactMemberCreditBalance As String
                            varContactMemberCreditBalance = contact_dll.getMemberCreditBalance(varContactID)
                            If Val(varContactMemberCreditBalance) > 0 Then
                                varContact &= vbCrLf & "Prepaid Left: " & varContactMemberCreditBalance
                            End If
                        End If
                    End If
                End If
                Dim varContactPhoneNo As String
                varContactPhoneNo = ""
                If WELSALIXAdmin3x.varReceiptContactPhoneNo = True Then
                    ' Phone and email follow the same rule: setting on and value present, or the
                    ' left side of the row stays blank.
                    If Not varCompanyOfficeNo = "" Then
                        varContactPhoneNo = "Phone: " & varCompanyOfficeNo
                    End If
                End If
                Dim varContactEmail As String
                varContactEmail = ""
                If WELSALIXAdmin3x.varReceiptContactEmail = True Then
                    If Not varCompanyEmail = "" Then
                        varContactEmail = "Email: " & varCompanyEmail
                    End If
                End If
                Dim varContactMemberNo, varContactMemberNo2 As String
                ' The member number is read even when no contact name is shown, so it can appear
                ' on its own.
                varContactMemberNo = drc.Item("custom_member_no").ToString
                varContactMemberNo2 = ""
                If Not varContactMemberNo = "" Then
                    varContactMemberNo2 = "Member No: " & drc.Item("custom_member_no").ToString
                End If

                ' The optional A4 title is written after the marker on a line of its own, ahead of
                ' the contact rows.
                If Not WELSALIXAdmin3x.varTitleForA4 = "" Then
                    strc &= "(L!R)" & WELSALIXAdmin3x.varTitleForA4 & vbCrLf
                End If

                ' These five rows are written in TransInfo even when their left part is empty, so
                ' the Layout 1 details land on fixed rows. Those rows carry receipt no, date and
                ' Opened By, then an empty right side beside Member No, then Payment Type beside
                ' Insert By.
                strc &= varContact & "(L!R)" &
                    If(WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 1", "Receipt no: " & varTransno, "") &
                    vbCrLf
                strc &= varContactPhoneNo & "(L!R)" &
                    If(WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 1", "Date: " & varTransdate, "") &
                    vbCrLf
                strc &= varContactEmail & "(L!R)" &
                    If(WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 1",
                       "Opened By: " & WELSALIX3x.getAdminUserCodeFromAdminID(drc.Item("personid")).ToString, "") &
                    vbCrLf
                strc &= varContactMemberNo2 & "(L!R)" & vbCrLf
                ' Insert By, when enabled, and the Layout 1 payment type share one row, and either
                ' side can be empty independently of the other.
                strc &= If(WELSALIXAdmin3x.varHeaderInsertBy,
                           "Insert By: " & WELSALIX3x.getAdminUserCodeFromAdminID(drc.Item("insertby")).ToString, "") & "(L!R)" &
                    If(WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 1",
                       "Payment Type: " & varPaymentType, "") &
                    vbCrLf
                ' Date lines are written only when the parsing steps above produced text; each is
                ' left-side only, with nothing after the marker.
                If Not varDueDate = "" Then
                    strc &= varDueDate & "(L!R)" & vbCrLf
                End If
                If Not varWarrantyDate = "" Then
                    strc &= varWarrantyDate & "(L!R)" & vbCrLf
                End If
                If Not varServiceDate = "" Then
                    strc &= varServiceDate & "(L!R)" & vbCrLf
                End If

                ' The table is shown by its layout name from the pos_layout join, and only when
                ' tableno is numerically above 0. Val makes an empty or non-numeric tableno count
                ' as 0, which hides the line.
                If WELSALIXAdmin3x.varHeaderTableNo AndAlso Val(drc.Item("tableno").ToString) > 0 Then
                    strc &= "Table no: " & drc.Item("pos_layout_name").ToString & vbCrLf
                End If

                'PAX A4
                If WELSALIXAdmin3x.varHeaderPax AndAlso Val(drc.Item("customerid").ToString) > 0 Then
                    ' The customerid column is printed as the pax count, and only when its Val is
                    ' above 0.
                    strc &= "Pax: " & drc.Item("customerid").ToString & vbCrLf
                End If

                strc &= " " & vbCrLf
            End If
            ' The header reader must be closed here. The category, item and payment queries below
            ' reuse cmdc on the same connection, and a connection normally allows only one open
            ' reader at a time. No header column can be read after this point.
            drc.Close()
            ' Job sheet section. Only the newest sheet for this sale by jobdate is used, and rows
            ' whose offline value is '3' are left out. The summary and detail parts are switched
            ' separately, and the spacer line follows only when a row exists.
            If WELSALIXAdmin3x.varPrintJobSumm Or WELSALIXAdmin3x.varPrintJobDtl Then
                Dim q_jobsheet As String = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark from jobsheet_opto " &
                    "where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc;"
                Dim dtjobsheet As New DataTable
                Dim adpjobsheet As SqlClient.SqlDataAdapter = getAdp(q_jobsheet)
                adpjobsheet.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                adpjobsheet.Fill(dtjobsheet)
                If dtjobsheet.Rows.Count > 0 Then
                    If WELSALIXAdmin3x.varPrintJobSumm Then
                        strc &= "Job No.: " + dtjobsheet.Rows(0).Item("jobno") + vbCrLf
                        strc &= "Job Date: " + dtjobsheet.Rows(0).Item("jobdate") + vbCrLf
                    End If
                    If WELSALIXAdmin3x.varPrintJobDtl Then
                        ' The optician id is turned into a display code through
                        ' WELSALIXAdmin3x_local, while the header rows use the WELSALIX3x admin
                        ' lookup.
                        strc &= "Optician: " & WELSALIXAdmin3x_local.getUserCode_Table(dtjobsheet.Rows(0).Item("optician_admin_uuid")) & vbCrLf
                        strc &= "Frame: " + dtjobsheet.Rows(0).Item("frame") + vbCrLf
                        strc &= "Lenses: " + dtjobsheet.Rows(0).Item("lenses") + vbCrLf
                        strc &= "Remark: " + dtjobsheet.Rows(0).Item("remark") + vbCrLf
                    End If
                    strc &= " " & vbCrLf
                End If
            End If

            ' Appointment section. It takes the newest event linked to this sale through
            ' doc_event, again leaving out offline '3'. The description line also needs
            ' varPrintAppDtl.
            If WELSALIXAdmin3x.varPrintAppSumm Then
                Dim q_app As String = "select top(1) subject, events_time, events_body from doc_event de " &
                    "left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid" &
                    " and (e.offline != '3' or e.offline is null) order by events_time desc;"
                Dim dtapp As New DataTable
                Dim adpapp As SqlClient.SqlDataAdapter = getAdp(q_app)
                adpapp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                adpapp.Fill(dtapp)
                If dtapp.Rows.Count > 0 Then
                    strc &= "Appointment: " + dtapp.Rows(0).Item("subject") + vbCrLf
                    strc &= "App Date: " + dtapp.Rows(0).Item("events_time") + vbCrLf
                    If WELSALIXAdmin3x.varPrintAppDtl Then
                        strc &= "Desc: " + dtapp.Rows(0).Item("events_body") + vbCrLf
                    End If
                    strc &= " " & vbCrLf
                End If
            End If

            ' Running values for the item table. totalamt sums price × quantity over the printed
            ' lines, and totaldisc sums each line's discount amount. iteminst ends up holding the
            ' instruction of the last line read, which the footer prints once.
            Dim totalamt As Decimal = 0
            Dim totaldisc As Decimal = 0
            Dim iteminst As String = ""
            Dim dictCategory As New Dictionary(Of String, String)

            ' In categorized mode, the distinct categories of this sale's lines are collected
            ' first. The item query then runs once per category, each time under its own heading
            ' and column header.
            If WELSALIXAdmin3x.varCategorizeItem = True Then
                cmdc.CommandText = "Select c.category, c.categoryuuid From posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid =@posuuid group by c.categoryuuid, c.category"
                drc = cmdc.ExecuteReader
                While drc.Read
                    ' GROUP BY returns one row per category, so Add does not meet a duplicate key.
                    ' Lines whose item has no category produce a row with a null categoryuuid,
                    ' which becomes the key "" here.
                    dictCategory.Add(drc.Item("categoryuuid").ToString, drc.Item("category").ToString)
                End While
                drc.Close()

                ' @catuuid is added once before the loop and reused; only its value changes for
                ' each category.
                cmdc.Parameters.AddWithValue("@catuuid", "")
                For Each cat As KeyValuePair(Of String, String) In dictCategory
                    strc &= "Category : " & cat.Value & vbCrLf
                    strc &= "NO|ITEM|QTY|UNIT|PRICE|TOTAL|DISC|NETT" & vbCrLf
                    strc &= "drawline" & vbCrLf
                    Dim catQuery As String = ""
                    ' The empty key stands for uncategorized lines. An SQL comparison with NULL
                    ' never matches, so that group is selected with "is null" instead of the
                    ' parameter.
                    If cat.Key <> "" Then
                        catQuery = " and c.categoryuuid=@catuuid "
                        cmdc.Parameters("@catuuid").Value = cat.Key
                    Else
                        catQuery = " and c.categoryuuid is null "
                    End If
                    cmdc.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, " _
                        & "posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, " _
                        & "u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid " _
                        & "From posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u " _
                        & "On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid " _
                        & "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " _
                        & " Where posdetail.posuuid =@posuuid " & catQuery & " order by posdetail.itemid_drink"

                    drc = cmdc.ExecuteReader

                    ' Row numbers restart at 1 under each category heading.
                    Dim itemcount As Integer = 0
                    While drc.Read
                        Dim artuuid As String
                        Dim pricetxt As String
                        Dim pricerate As String
                        Dim qtyrate As String
                        Dim artuuidcode As String
                        Dim itemdesc As String
                        Dim itemremark As String
                        Dim serial_no As String
                        Dim discrate As String
                        Dim uomname As String
                        Dim itemoption As String
                        Dim itemvoucher As String
                        Dim posdtluuid As String
                        Dim adminuuid As String
                        Dim setpackageid As String
                        ' Apostrophes are stripped from every text field before it is passed to
                        ' the line formatter.
                        artuuid = drc.Item("itemuuid").ToString.Replace("'", "")
                        ' The line total is price × quantity computed through Val as a Double and
                        ' turned back into text. For example, price 12.50 and qty 3 give "37.5".
                        ' The line discount is not taken off here; it is summed separately into
                        ' totaldisc.
                        pricetxt = (Val(drc.Item("price").ToString.Replace("'", "")) * Val(drc.Item("itemqty").ToString.Replace("'", ""))).ToString
                        pricerate = drc.Item("price").ToString.Replace("'", "")
                        qtyrate = drc.Item("itemqty").ToString.Replace("'", "")
                        artuuidcode = drc.Item("itemcode").ToString.Replace("'", "")
                        itemdesc = drc.Item("itemdesc").ToString.Replace("'", "")
                        itemremark = drc.Item("remark").ToString.Replace("'", "")
                        serial_no = drc.Item("serialno").ToString.Replace("'", "")
                        discrate = drc.Item("discount").ToString.Replace("'", "")
                        uomname = drc.Item("unitname").ToString.Replace("'", "")
                        itemoption = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dtc, drc.Item("posdetailuuid").ToString.Replace("'", ""))
                        iteminst = drc.Item("instruction").ToString.Replace("'", "")
                        itemvoucher = drc.Item("voucher").ToString.Replace("'", "")
                        posdtluuid = drc.Item("posdetailuuid").ToString.Replace("'", "")
                        adminuuid = drc.Item("adminuuid").ToString.Replace("'", "")
                        setpackageid = drc.Item("setid").ToString.Replace("'", "")

                        Dim itemcounttxt As String = ""
                        ' Lines with setid "1" get no row number and do not advance the counter.
                        ' So a normal item, a set component and another normal item are numbered
                        ' 1, blank, 2. Set components still count toward totalamt and totaldisc.
                        If setpackageid = "1" Then
                            itemcounttxt = ""
                        Else
                            itemcount = itemcount + 1
                            itemcounttxt = itemcount.ToString
                        End If
                        ' The returned text for one item line is appended as-is; the row number
                        ' text and the content flags are passed along with the line's fields.
                        strc &= prepareReceiptString_itemDtl(itemcounttxt, posuuid, artuuid, pricetxt, pricerate, qtyrate, artuuidcode, itemdesc, itemremark, serial_no, discrate, uomname, itemoption, iteminst, itemvoucher, posdtluuid, [type], adminuuid, setpackageid)

                        ' CDec(Val(...)) turns an empty or non-numeric discount into 0, so such a
                        ' line adds nothing to totaldisc.
                        totaldisc = totaldisc + CDec(Val(discrate))
                        totalamt = totalamt + Val(pricetxt)
                    End While
                    drc.Close()
                Next
            Else
                ' Uncategorized mode runs a single query for all lines, ordered by itemid_drink,
                ' under a single column header.
                cmdc.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, " _
                    & "posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, " _
                    & " c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid " _
                    & "From posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u " _
                    & "On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid " _
                    & "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " _
                    & " Where posdetail.posuuid =@posuuid order by posdetail.itemid_drink"
                drc = cmdc.ExecuteReader
                strc &= "NO|ITEM|QTY|UNIT|PRICE|TOTAL|DISC|NETT" & vbCrLf
                strc &= "drawline" & vbCrLf

                Dim itemcount As Integer = 0
                While drc.Read
                    Dim artuuid As String
                    Dim pricetxt As String
                    Dim pricerate As String
                    Dim qtyrate As String
                    Dim artuuidcode As String
                    Dim itemdesc As String
                    Dim itemremark As String
                    Dim serial_no As String
                    Dim discrate As String
                    Dim uomname As String
                    Dim itemoption As String
                    Dim itemvoucher As String
                    Dim posdtluuid As String
                    Dim adminuuid As String
                    Dim setpackageid As String
                    artuuid = drc.Item("itemuuid").ToString.Replace("'", "")
                    pricetxt = (Val(drc.Item("price").ToString.Replace("'", "")) * Val(drc.Item("itemqty").ToString.Replace("'", ""))).ToString
                    pricerate = drc.Item("price").ToString.Replace("'", "")
                    qtyrate = drc.Item("itemqty").ToString.Replace("'", "")
                    artuuidcode = drc.Item("itemcode").ToString.Replace("'", "")
                    itemdesc = drc.Item("itemdesc").ToString.Replace("'", "")
                    itemremark = drc.Item("remark").ToString.Replace("'", "")
                    serial_no = drc.Item("serialno").ToString.Replace("'", "")
                    discrate = drc.Item("discount").ToString.Replace("'", "")
                    uomname = drc.Item("unitname").ToString.Replace("'", "")
                    itemoption = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dtc, drc.Item("posdetailuuid").ToString.Replace("'", ""))
                    iteminst = drc.Item("instruction").ToString.Replace("'", "")
                    itemvoucher = drc.Item("voucher").ToString.Replace("'", "")
                    posdtluuid = drc.Item("posdetailuuid").ToString.Replace("'", "")
                    adminuuid = drc.Item("adminuuid").ToString.Replace("'", "")
                    setpackageid = drc.Item("setid").ToString.Replace("'", "")

                    Dim itemcounttxt As String = ""
                    If setpackageid = "1" Then
                        itemcounttxt = ""
                    Else
                        itemcount = itemcount + 1
                        itemcounttxt = itemcount.ToString
                    End If
                    strc &= prepareReceiptString_itemDtl(itemcounttxt, posuuid, artuuid, pricetxt, pricerate, qtyrate, artuuidcode, itemdesc, itemremark, serial_no, discrate, uomname, itemoption, iteminst, itemvoucher, posdtluuid, [type], adminuuid, setpackageid)
                    ' Unlike the categorized path, each item here is followed by its own dashed
                    ' separator.
                    strc &= "drawdashedline" & vbCrLf ' add an extra line here to seperate last item and subtotal FOR CUSTOMER
                    totaldisc = totaldisc + CDec(Val(discrate))
                    totalamt = totalamt + Val(pricetxt)
                End While
                drc.Close()
            End If

            ' Attachments are listed in the ITEM column: "|text||||||" splits into eight fields
            ' with the text second. If loading fails, the message is shown and the table stays
            ' empty, so the section is left out.
            If WELSALIXAdmin3x.varPosAttach Then
                Dim dtAttach As New DataTable
                Dim strAttach As String = ""
                strAttach = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
                Dim adpAttach As SqlClient.SqlDataAdapter = getAdp(strAttach)
                adpAttach.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                Try
                    adpAttach.Fill(dtAttach)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                If dtAttach.Rows.Count > 0 Then
                    strc &= "|Attached Items List||||||" & vbCrLf
                    For Each rowAttach As DataRow In dtAttach.Rows
                        strc &= "drawdashedline" & vbCrLf
                        strc &= "|" & rowAttach("attach_dtl").ToString & "||||||" & vbCrLf
                    Next
                End If
            End If

            ' Locker items are listed only for a sale with a customer. The query keeps locker rows
            ' whose date_end is null, empty, earlier than the first cut-off in the text, or in a
            ' year before the second cut-off. The current time stands in for a null date_end
            ' inside the year test. Each row prints the quantity with "x" in the first column and
            ' the item code in the second, such as "2x|CODE||||||".
            If WELSALIXAdmin3x.varCustomerLocker And Not varcustomeruuid = "" Then
                Dim dtLocker As New DataTable
                Dim strLocker As String = ""
                strLocker = "select i.itemcode, cl.qty from customer_locker cl " &
                                "left join inventoryitem i on i.itemuuid = cl.itemuuid " &
                                "where cl.customeruuid = @customeruuid" &
                                " and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  " &
                                "datepart(year,CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
                Dim adpLocker As SqlClient.SqlDataAdapter = getAdp(strLocker)
                adpLocker.SelectCommand.Parameters.AddWithValue("@customeruuid", varcustomeruuid)
                Try
                    adpLocker.Fill(dtLocker)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                If dtLocker.Rows.Count > 0 Then
                    strc &= "|List Of Items In Locker||||||" & vbCrLf
                    For Each rowLocker As DataRow In dtLocker.Rows
                        strc &= "drawdashedline" & vbCrLf
                        strc &= rowLocker("qty").ToString & "x|" & rowLocker("itemcode").ToString & "||||||" & vbCrLf
                    Next
                End If
            End If

            ' Payment query. A single Read means only one pos_payment row supplies the paid
            ' amount, extra discount, voucher, service charge and tax, even if several exist.
            cmdc.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, " _
                & "p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount," _
                & "p.s_charge_type, p.s_charge_amount" _
                & " From pos_payment p Left Join pos_payment_type pt" _
                & " On p.payment_type = pt.payment_type_id " _
                & " Where p.posuuid =@posuuid"
            drc = cmdc.ExecuteReader
            drc.Read()

            Dim paidamt As Decimal
            paidamt = CDec(Val(drc.Item("paidamount").ToString.Replace("'", "")))
            Dim extradisc As Decimal
            extradisc = CDec(Val(drc.Item("discount").ToString.Replace("'", "")))
            Dim vouchervalue As Double
            vouchervalue = Val(drc.Item("voucher").ToString.Replace("'", ""))

            'GRAND SUBTOTAL
            Dim grand_subtotal As Decimal
            grand_subtotal = totalamt - totaldisc
            Dim grand_total_tax As Decimal = 0

            'GRAND NETT
            Dim grand_nett As Decimal
            grand_nett = grand_subtotal - extradisc
            Dim grand_total As Decimal = 0

            'SERVICE CHARGE
            Dim servicechargetype As String = ""
            Dim servicechargeamt As Decimal = 0
            Dim servicechargeamtrcd As Decimal
            servicechargeamtrcd = CDec(Val(drc.Item("s_charge_amount").ToString))

            ' The service charge comes from the payment row. "Percentage" applies the stored
            ' number as a percent of grand_nett; any other type uses it as a fixed amount. With
            ' grand_nett 22.00, Percentage 10 gives 2.20 and the label "10%", while a fixed 3
            ' gives 3.00 and the label "3". Only when a charge exists is nett plus charge passed
            ' through roundup with step 0.05 before tax.
            If servicechargeamtrcd > 0 Then
                If drc.Item("s_charge_type").ToString = "Percentage" Then
                    servicechargeamt = Val(grand_nett) * servicechargeamtrcd / 100
                    servicechargetype = drc.Item("s_charge_amount").ToString & "%"
                Else
                    servicechargeamt = servicechargeamtrcd
                    servicechargetype = drc.Item("s_charge_amount").ToString
                End If
                'GRAND TOTAL
                grand_total = roundup((grand_nett + servicechargeamt), 0.05)
                grand_total_tax = roundup((grand_nett + servicechargeamt), 0.05)
            Else
                ' Without a service charge, the nett goes into the tax step unrounded; rounding
                ' then happens after tax.
                grand_total_tax = grand_nett
            End If
            Dim grand_total_beforetax As Decimal
            ' grand_total_beforetax keeps the pre-tax base, so the tax helpers start from it while
            ' grand_total_tax is overwritten with their result.
            grand_total_beforetax = grand_total_tax

            'TAX
            Dim othertaxamt As Decimal = 0
            Dim otaxtype As String = ""
            Dim tax_amount As Decimal = 0
            Dim otaxamt As Decimal
            otaxamt = CDec(Val(drc.Item("otax_amount").ToString))
            ' Tax applies only when otax_amount is above 0. Percentage and Inclusive Percent show
            ' the amount with "%", and other types show it bare. The two inclusive types go
            ' through tax_calc_inclu, and everything else through tax_add. The same otaxtype label
            ' text is what the helper receives as the rate.
            If otaxamt > 0 Then
                If drc.Item("otax_type").ToString = "Percentage" Or drc.Item("otax_type").ToString = "Inclusive Percent" Then
                    otaxtype = drc.Item("otax_amount").ToString & "%"
                Else
                    otaxtype = drc.Item("otax_amount").ToString
                End If
                Dim comp_taxamt As String = ""
                If drc.Item("otax_type").ToString = "Inclusive Percent" Or drc.Item("otax_type").ToString = "Inclusive Amount" Then
                    grand_total_tax = tax_calc_inclu(Val(grand_total_beforetax), comp_taxamt, otaxtype)
                Else
                    grand_total_tax = tax_add(Val(grand_total_beforetax), comp_taxamt, otaxtype)
                End If
                ' tax_amount is read from comp_taxamt after comp_taxamt has been passed to the
                ' helper above, so the printed tax figure is whatever that call leaves in it.
                tax_amount = comp_taxamt
            Else
                grand_total_tax = grand_total_beforetax
            End If

            ' The final Nett is rounded with step 0.05 whether or not a service charge or tax
            ' applied.
            grand_total_tax = roundup(grand_total_tax, 0.05)

            If WELSALIXAdmin3x.varReceiptA4 Then
                If [type].PaymentInfo Then
                    Dim amountwhole As Long
                    ' The amount in words is based on grand_subtotal, which is before the extra
                    ' discount, service charge and tax. CLng rounds halves to the even number, so
                    ' 23.50 becomes 24 and 22.50 becomes 22, and the words never carry cents.
                    amountwhole = CLng(grand_subtotal)
                    Dim wordconverter As Converter
                    wordconverter = New Converter(amountwhole, Converter.ConvertStyle.English)
                    Dim amountinwords As String
                    amountinwords = wordconverter.Convert()
                    If amountinwords <> "" Then
                        amountinwords &= " only"
                    End If
                    strc &= "drawline" & vbCrLf
                    ' The totals row fills the TOTAL, DISC and NETT columns after five empty
                    ' fields, such as "|||||25.00|2.00|23.00".
                    strc &= "|||||" & totalamt.ToString("0.00") & "|" & totaldisc.ToString("0.00") & "|" & grand_subtotal.ToString("0.00") & vbCrLf
                    strc &= "drawline" & vbCrLf
                    strc &= amountinwords & vbCrLf
                    strc &= "drawline" & vbCrLf
                    ' The remaining A4 footer rows put the label in the TOTAL column and the
                    ' amount in NETT, such as "|||||Extra Disc||1.00". Each row has its own
                    ' setting.
                    If WELSALIXAdmin3x.varFooterExtraDisc Then
                        strc &= "|||||Extra Disc||" & extradisc.ToString("0.00") & vbCrLf
                    End If
                    If WELSALIXAdmin3x.varFooterSrvc Then
                        ' The optional description shows the label built above, such as "(10%)",
                        ' or "()" when no service charge was recorded.
                        strc &= "|||||" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & servicechargetype & ")", "") & "||" & servicechargeamt.ToString("0.00") & vbCrLf
                    End If
                    If WELSALIXAdmin3x.varFooterTax Then
                        ' Inclusive tax is worded as already contained in the total. The amount
                        ' shown is tax_amount in both wordings.
                        If drc.Item("otax_type").ToString = "Inclusive Percent" Or drc.Item("otax_type").ToString = "Inclusive Amount" Then
                            strc &= "|||||Inclusive Of " & WELSALIXAdmin3x.varTaxLabel & " (" & otaxtype & ")||" & tax_amount.ToString("0.00") & vbCrLf
                        Else
                            strc &= "|||||" & WELSALIXAdmin3x.varTaxLabel & " (" & otaxtype & ")||" & tax_amount.ToString("0.00") & vbCrLf
                        End If
                    End If
                    ' Round Up is the final Nett minus its parts. Exclusive example: Nett 23.35,
                    ' subtotal 23.00, extra disc 1.00, tax 1.32 and no service charge give 23.35 −
                    ' 22.00 − 1.32 − 0 = 0.03. The inclusive formula leaves tax_amount out. A zero
                    ' or negative Nett shows 0.00.
                    If WELSALIXAdmin3x.varFooterRoundUp Then
                        If grand_total_tax <= 0 Then
                            strc &= "|||||Round Up||0.00" & vbCrLf
                        ElseIf drc.Item("otax_type").ToString = "Inclusive Percent" Or drc.Item("otax_type").ToString = "Inclusive Amount" Then
                            strc &= "|||||Round Up||" & (grand_total_tax - (Math.Round(grand_subtotal, 2, MidpointRounding.AwayFromZero) - extradisc) - servicechargeamt).ToString("0.00") & vbCrLf
                        Else
                            strc &= "|||||Round Up||" & (grand_total_tax - (Math.Round(grand_subtotal, 2, MidpointRounding.AwayFromZero) - extradisc) - tax_amount - servicechargeamt).ToString("0.00") & vbCrLf
                        End If
                    End If
                    If WELSALIXAdmin3x.varFooterNett Then
                        strc &= "drawline" & vbCrLf
                        strc &= "|||||Nett||" & grand_total_tax.ToString("0.00") & vbCrLf
                    End If
                    ' A voucher payment shows the voucher value and the rest of paidamt as cash.
                    ' For example, paid 50.00 with voucher 20.00 gives Cash 30.00.
                    If varPaymentType = "Voucher" Then
                        strc &= "|||||Voucher||" & vouchervalue.ToString("0.00") & vbCrLf
                        strc &= "|||||Cash||" & (paidamt - vouchervalue).ToString("0.00") & vbCrLf
                    End If
                    If WELSALIXAdmin3x.varFooterTendered Then
                        strc &= "|||||Tendered||" & paidamt.ToString("0.00") & vbCrLf
                    End If
                    If WELSALIXAdmin3x.varFooterChange Then
                        ' Change is computed only for Cash with a positive Nett. Paid 30.00
                        ' against Nett 23.35 shows 6.65, and a cash amount below Nett gives a
                        ' negative figure. Any other payment type, or a zero Nett, shows 0.00.
                        If Not varPaymentType = "Cash" Or grand_total_tax <= 0 Then
                            strc &= "|||||Change||0.00" & vbCrLf
                        Else
                            strc &= "|||||Change||" & (paidamt - grand_total_tax).ToString("0.00") & vbCrLf
                        End If
                        strc &= "endlinenow" & vbCrLf
                    End If
                    ' This check uses the payment row's own type name, not the one from the header
                    ' row. Card payments print cc_no and cheques print check_no; other non-cash
                    ' types only get the spacer line.
                    If drc.Item("payment_type").ToString <> "Cash" Then
                        strc &= " " & vbCrLf
                        If drc.Item("payment_type").ToString = "Credit Card" Then
                            strc &= "last 4 digits : " & drc.Item("cc_no").ToString & vbCrLf
                        ElseIf drc.Item("payment_type").ToString = "Debit Card" Then
                            strc &= "last 4 digits : " & drc.Item("cc_no").ToString & vbCrLf
                        ElseIf drc.Item("payment_type").ToString = "Cheque" Then
                            strc &= "Cheque No : " & drc.Item("check_no").ToString & vbCrLf
                        End If
                    End If
                    If iteminst <> "" Then
                        strc &= iteminst & vbCrLf
                    End If
                    strc &= " " & vbCrLf
                    ' A cash payment below Nett uses varFooterAtOrderReceipt to decide on the
                    ' footer, and every other case uses varFooterAtReceipt. Each line of the
                    ' footer text gets the (R!F) marker, including the last. For example, footer
                    ' text "Thanks" LF "Come again" becomes "Thanks(R!F)" and "Come again(R!F)" on
                    ' separate lines.
                    If paidamt < grand_total_tax And drc.Item("payment_type").ToString = "Cash" Then
                        If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                            strc &= WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "(R!F)" & vbCrLf) & "(R!F)" & vbCrLf
                        End If
                    ElseIf WELSALIXAdmin3x.varFooterAtReceipt Then
                        strc &= WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "(R!F)" & vbCrLf) & "(R!F)" & vbCrLf
                    End If
                End If
            ElseIf [type].PaymentInfo Then
                strc &= "drawline" & vbCrLf
                If WELSALIXAdmin3x.varFooterTotal Then
                    strc &= "|Total||" & totalamt.ToString("0.00") & vbCrLf
                End If
                If WELSALIXAdmin3x.varFooterDisc Then
                    strc &= "|" & WELSALIXAdmin3x.varFooterDiscText & "||" & totaldisc.ToString("0.00") & vbCrLf
                End If
                If WELSALIXAdmin3x.varFooterGrand Then
                    strc &= "|Grand||" & grand_subtotal.ToString("0.00") & vbCrLf
                End If
                If WELSALIXAdmin3x.varFooterExtraDisc Then
                    strc &= "|Extra Disc||" & extradisc.ToString("0.00") & vbCrLf
                End If
                If WELSALIXAdmin3x.varFooterSrvc Then
                    strc &= "|" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & servicechargetype & ")", "") & "||" & servicechargeamt.ToString("0.00") & vbCrLf
                End If
                If WELSALIXAdmin3x.varFooterTax Then
                    If drc.Item("otax_type").ToString = "Inclusive Percent" Or drc.Item("otax_type").ToString = "Inclusive Amount" Then
                        strc &= "|Inclusive Of " & WELSALIXAdmin3x.varTaxLabel & " (" & otaxtype & ")||" & tax_amount.ToString("0.00") & vbCrLf
                    Else
                        strc &= "|" & WELSALIXAdmin3x.varTaxLabel & " (" & otaxtype & ")||" & tax_amount.ToString("0.00") & vbCrLf
                    End If
                End If
                If WELSALIXAdmin3x.varFooterRoundUp Then
                    If grand_total_tax <= 0 Then
                        strc &= "|Round Up||0.00" & vbCrLf
                    ElseIf drc.Item("otax_type").ToString = "Inclusive Percent" Or drc.Item("otax_type").ToString = "Inclusive Amount" Then
                        strc &= "|Round Up||" & (grand_total_tax - (Math.Round(grand_subtotal, 2, MidpointRounding.AwayFromZero) - extradisc) - servicechargeamt).ToString("0.00") & vbCrLf
                    Else
                        strc &= "|Round Up||" & (grand_total_tax - (Math.Round(grand_subtotal, 2, MidpointRounding.AwayFromZero) - extradisc) - tax_amount - servicechargeamt).ToString("0.00") & vbCrLf
                    End If
                End If
                If WELSALIXAdmin3x.varFooterNett Then
                    strc &= "drawline" & vbCrLf
                    strc &= "|Nett||" & grand_total_tax.ToString("0.00") & vbCrLf
                End If
                If varPaymentType = "Voucher" Then
                    strc &= "|Voucher||" & vouchervalue.ToString("0.00") & vbCrLf
                    strc &= "|Cash||" & (paidamt - vouchervalue).ToString("0.00") & vbCrLf
                End If
                If WELSALIXAdmin3x.varFooterTendered Then
                    strc &= "|Tendered||" & paidamt.ToString("0.00") & vbCrLf
                End If
                If WELSALIXAdmin3x.varFooterChange Then
                    If Not varPaymentType = "Cash" Or grand_total_tax <= 0 Then
                        strc &= "|Change||0.00" & vbCrLf
                    Else
                        strc &= "|Change||" & (paidamt - grand_total_tax).ToString("0.00") & vbCrLf
                    End If
                    strc &= "endlinenow" & vbCrLf
                End If
                If drc.Item("payment_type").ToString <> "Cash" Then
                    strc &= " " & vbCrLf
                    If drc.Item("payment_type").ToString = "Credit Card" Then
                        strc &= "last 4 digits : " & drc.Item("cc_no").ToString & vbCrLf
                    ElseIf drc.Item("payment_type").ToString = "Debit Card" Then
                        strc &= "last 4 digits : " & drc.Item("cc_no").ToString & vbCrLf
                    ElseIf drc.Item("payment_type").ToString = "Cheque" Then
                        strc &= "Cheque No : " & drc.Item("check_no").ToString & vbCrLf
                    End If
                End If
                If iteminst <> "" Then
                    strc &= iteminst & vbCrLf
                End If
                strc &= " " & vbCrLf
                If paidamt < grand_total_tax And drc.Item("payment_type").ToString = "Cash" Then
                    If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                        strc &= WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "(R!F)" & vbCrLf) & "(R!F)" & vbCrLf
                    End If
                ElseIf WELSALIXAdmin3x.varFooterAtReceipt Then
                    strc &= WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "(R!F)" & vbCrLf) & "(R!F)" & vbCrLf
                End If
            End If
        Else
            ' Narrow layout. Each header and transaction line ends with headeralign, which is
            ' (P!C) by default, nothing for "Left" and (P!R) for "Right". Any other alignment
            ' value keeps the default.
            Dim headeralign As String = "(P!C)"
            If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                headeralign = ""
            ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                headeralign = "(P!R)"
            End If
            If [type].Header Then
                ' Custom header lines are printed one per line with the alignment marker, and
                ' empty ones are skipped.
                If WELSALIXAdmin3x.varReceiptHeaderCustom Then
                    If Not WELSALIXAdmin3x.varReceiptHeader1 = "" Then
                        strc &= WELSALIXAdmin3x.varReceiptHeader1 & headeralign & vbCrLf
                    End If
                    If Not WELSALIXAdmin3x.varReceiptHeader2 = "" Then
                        strc &= WELSALIXAdmin3x.varReceiptHeader2 & headeralign & vbCrLf
                    End If
                    If Not WELSALIXAdmin3x.varReceiptHeader3 = "" Then
                        strc &= WELSALIXAdmin3x.varReceiptHeader3 & headeralign & vbCrLf
                    End If
                    If Not WELSALIXAdmin3x.varReceiptHeader4 = "" Then
                        strc &= WELSALIXAdmin3x.varReceiptHeader4 & headeralign & vbCrLf
                    End If
                    If Not WELSALIXAdmin3x.varReceiptHeader5 = "" Then
                        strc &= WELSALIXAdmin3x.varReceiptHeader5 & headeralign & vbCrLf
                    End If
                ElseIf Not WELSALIX3x.headeraddr = "" Then
                    ' headeraddr may use CRLF, LF or CR breaks. The first kind found is replaced
                    ' so that each line ends with the marker and CRLF; with the default alignment,
                    ' "A" LF "B" becomes "A(P!C)" and "B(P!C)" lines. strc is still "" here, so
                    ' assigning to it has the same effect as appending.
                    If WELSALIX3x.headeraddr.Contains(vbCrLf) Then
                        strc = WELSALIX3x.headeraddr.Replace(vbCrLf, headeralign & vbCrLf) & headeralign & vbCrLf
                    ElseIf WELSALIX3x.headeraddr.Contains(vbLf) Then
                        strc = WELSALIX3x.headeraddr.Replace(vbLf, headeralign & vbCrLf) & headeralign & vbCrLf
                    ElseIf WELSALIX3x.headeraddr.Contains(vbCr) Then
                        strc = WELSALIX3x.headeraddr.Replace(vbCr, headeralign & vbCrLf) & headeralign & vbCrLf
                    Else
                        strc = WELSALIX3x.headeraddr & headeralign & vbCrLf
                    End If
                End If
                ' The tax number line follows the same rule as in A4 but carries the alignment
                ' marker.
                If WELSALIXAdmin3x.varHeaderGSTNo And Not WELSALIXAdmin3x.varGSTNo = "" Then
                    strc &= WELSALIXAdmin3x.varTaxLabel & " No.:" & WELSALIXAdmin3x.varGSTNo & headeralign & vbCrLf
                End If
            End If
            strc &= " " & vbCrLf
            If [type].TransInfo Then
                ' In this layout the date lines come first in TransInfo, ahead of the contact and
                ' receipt details.
                If Not varDueDate = "" Then
                    strc &= varDueDate & headeralign & vbCrLf
                End If
                If Not varWarrantyDate = "" Then
                    strc &= varWarrantyDate & headeralign & vbCrLf
                End If
                If Not varServiceDate = "" Then
                    strc &= varServiceDate & headeralign & vbCrLf
                End If
                ' Uses the same contact and balance rules as the A4 branch, except that each piece
                ' is its own aligned line instead of part of a two-sided row.
                If WELSALIXAdmin3x.varReceiptContactName AndAlso Not varCompany = "" Then
                    strc &= "Contact: " & drc.Item("comname").ToString & headeralign & vbCrLf
                    Dim varContactID As String
                    varContactID = contact_dll.selectContactbyname_returnuuid(drc.Item("comname").ToString)
                    If WELSALIXAdmin3x.varHeaderRedeemPoint Then
                        Dim varContactMemberRedeemBalance As String
                        varContactMemberRedeemBalance = contact_dll.getMemberRedeemBalance(varContactID)
                        If Val(varContactMemberRedeemBalance) > 0 Then
                            strc &= "Redeem Left: " & varContactMemberRedeemBalance & headeralign & vbCrLf
                        End If
                    End If
                    If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                        Dim varContactMemberCreditBalance As String
                        varContactMemberCreditBalance = contact_dll.getMemberCreditBalance(varContactID)
                        If Val(varContactMemberCreditBalance) > 0 Then
                            strc &= "Prepaid Left: " & varContactMemberCreditBalance & headeralign & vbCrLf
                        End If
                    End If
                End If
                If WELSALIXAdmin3x.varReceiptContactPhoneNo AndAlso Not varCompanyOfficeNo = "" Then
                    strc &= "Phone: " & varCompanyOfficeNo & headeralign & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptContactEmail AndAlso Not varCompanyEmail = "" Then
                    strc &= "Email: " & varCompanyEmail & headeralign & vbCrLf
                End If
                Dim varContactMemberNo As String
                varContactMemberNo = drc.Item("custom_member_no").ToString
                If Not varContactMemberNo = "" Then
                    strc &= "Member No: " & drc.Item("custom_member_no").ToString & headeralign & vbCrLf
                End If
                strc &= " " & vbCrLf
                ' Receipt number, date, Opened By and Payment Type print whenever TransInfo is on.
                ' Table, pax, Insert By and status depend on their settings and values.
                strc &= "Receipt no: " & varTransno & headeralign & vbCrLf
                strc &= "Date: " & varTransdate & headeralign & vbCrLf
                If WELSALIXAdmin3x.varHeaderTableNo AndAlso Val(drc.Item("tableno").ToString) > 0 Then
                    strc &= "Table no: " & drc.Item("pos_layout_name").ToString & headeralign & vbCrLf
                End If
                If WELSALIXAdmin3x.varHeaderPax AndAlso Val(drc.Item("customerid").ToString) > 0 Then
                    strc &= "Pax: " & drc.Item("customerid").ToString & headeralign & vbCrLf
                End If
                strc &= "Opened By: " & WELSALIX3x.getAdminUserCodeFromAdminID(drc.Item("personid")).ToString & headeralign & vbCrLf
                If WELSALIXAdmin3x.varHeaderInsertBy Then
                    strc &= "Insert By: " & WELSALIX3x.getAdminUserCodeFromAdminID(drc.Item("insertby")).ToString & headeralign & vbCrLf
                End If
                strc &= "Payment Type: " & varPaymentType & headeralign & vbCrLf
                If Not varCompanyStatus = "" And Not varCompanyStatus = "None" Then
                    strc &= "Status: " & varCompanyStatus & headeralign & vbCrLf
                End If
                strc &= " " & vbCrLf
            End If
            ' The header reader is closed here for the same reason as in the A4 branch: the
            ' queries below reuse cmdc.
            drc.Close()
            If WELSALIXAdmin3x.varPrintJobSumm Or WELSALIXAdmin3x.varPrintJobDtl Then
                Dim q_jobsheet As String = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark from jobsheet_opto " &
                    "where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc;"
                Dim dtjobsheet As New DataTable
                Dim adpjobsheet As SqlClient.SqlDataAdapter = getAdp(q_jobsheet)
                adpjobsheet.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                adpjobsheet.Fill(dtjobsheet)
                If dtjobsheet.Rows.Count > 0 Then
                    If WELSALIXAdmin3x.varPrintJobSumm Then
                        strc &= "Job No.: " + dtjobsheet.Rows(0).Item("jobno") + headeralign + vbCrLf
                        strc &= "Job Date: " + dtjobsheet.Rows(0).Item("jobdate") + headeralign + vbCrLf
                    End If
                    If WELSALIXAdmin3x.varPrintJobDtl Then
                        strc &= "Optician: " & WELSALIXAdmin3x_local.getUserCode_Table(dtjobsheet.Rows(0).Item("optician_admin_uuid")) & headeralign & vbCrLf
                        strc &= "Frame: " + dtjobsheet.Rows(0).Item("frame") + headeralign + vbCrLf
                        strc &= "Lenses: " + dtjobsheet.Rows(0).Item("lenses") + headeralign + vbCrLf
                        strc &= "Remark: " + dtjobsheet.Rows(0).Item("remark") + headeralign + vbCrLf
                    End If
                    strc &= " " & vbCrLf
                End If
            End If

            If WELSALIXAdmin3x.varPrintAppSumm Then
                Dim q_app As String = "select top(1) subject, events_time, events_body from doc_event de " &
                    "left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid" &
                    " and (e.offline != '3' or e.offline is null) order by events_time desc;"
                Dim dtapp As New DataTable
                Dim adpapp As SqlClient.SqlDataAdapter = getAdp(q_app)
                adpapp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                adpapp.Fill(dtapp)
                If dtapp.Rows.Count > 0 Then
                    strc &= "Appointment: " + dtapp.Rows(0).Item("subject") + headeralign + vbCrLf
                    strc &= "App Date: " + dtapp.Rows(0).Item("events_time") + headeralign + vbCrLf
                    If WELSALIXAdmin3x.varPrintAppDtl Then
                        strc &= "Desc: " + dtapp.Rows(0).Item("events_body") + headeralign + vbCrLf
                    End If
                    strc &= " " & vbCrLf
                End If
            End If

            ' itemlist records every line read as "itemuuid~~linetotal~~qty" for the Per Item tax
            ' pass below, such as "uuid~~37.5~~3".
            Dim totalamt As Decimal = 0
            Dim totaldisc As Decimal = 0
            Dim iteminst As String = ""
            Dim itemlist As New List(Of String)
            Dim dictCategory As New Dictionary(Of String, String)

            If WELSALIXAdmin3x.varCategorizeItem Then
                cmdc.CommandText = "Select c.category, c.categoryuuid From posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid =@posuuid group by c.categoryuuid, c.category"
                drc = cmdc.ExecuteReader
                While drc.Read
                    dictCategory.Add(drc.Item("categoryuuid").ToString, drc.Item("category").ToString)
                End While
                drc.Close()

                cmdc.Parameters.AddWithValue("@catuuid", "")
                For Each cat As KeyValuePair(Of String, String) In dictCategory
                    strc &= "Category : " & cat.Value & vbCrLf
                    ' The narrow table has four columns, so footer and list rows below use four
                    ' pipe fields.
                    strc &= "QTY|ITEM|PRICE|TOTAL" & vbCrLf
                    strc &= "drawline" & vbCrLf
                    Dim catQuery As String = ""
                    If cat.Key <> "" Then
                        catQuery = " and c.categoryuuid=@catuuid "
                        cmdc.Parameters("@catuuid").Value = cat.Key
                    Else
                        catQuery = " and c.categoryuuid is null "
                    End If
                    cmdc.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, " _
                        & "posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, " _
                        & "u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid " _
                        & "From posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u " _
                        & "On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid " _
                        & "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " _
                        & "Where posdetail.posuuid =@posuuid " & catQuery & " order by posdetail.itemid_drink"
                    drc = cmdc.ExecuteReader

                    Dim itemcount As Integer = 0
                    While drc.Read
                        Dim artuuid As String
                        Dim pricetxt As String
                        Dim pricerate As String
                        Dim qtyrate As String
                        Dim artuuidcode As String
                        Dim itemdesc As String
                        Dim itemremark As String
                        Dim serial_no As String
                        Dim discrate As String
                        Dim uomname As String
                        Dim itemoption As String
                        Dim itemvoucher As String
                        Dim posdtluuid As String
                        Dim adminuuid As String
                        Dim setpackageid As String
                        artuuid = drc.Item("itemuuid").ToString.Replace("'", "")
                        pricetxt = (Val(drc.Item("price").ToString.Replace("'", "")) * Val(drc.Item("itemqty").ToString.Replace("'", ""))).ToString
                        pricerate = drc.Item("price").ToString.Replace("'", "")
                        qtyrate = drc.Item("itemqty").ToString.Replace("'", "")
                        artuuidcode = drc.Item("itemcode").ToString.Replace("'", "")
                        itemdesc = drc.Item("itemdesc").ToString.Replace("'", "")
                        itemremark = drc.Item("remark").ToString.Replace("'", "")
                        serial_no = drc.Item("serialno").ToString.Replace("'", "")
                        discrate = drc.Item("discount").ToString.Replace("'", "")
                        uomname = drc.Item("unitname").ToString.Replace("'", "")
                        itemoption = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dtc, drc.Item("posdetailuuid").ToString.Replace("'", ""))
                        iteminst = drc.Item("instruction").ToString.Replace("'", "")
                        itemvoucher = drc.Item("voucher").ToString.Replace("'", "")
                        posdtluuid = drc.Item("posdetailuuid").ToString.Replace("'", "")
                        adminuuid = drc.Item("adminuuid").ToString.Replace("'", "")
                        setpackageid = drc.Item("setid").ToString.Replace("'", "")
                        ' The line is recorded in itemlist before the hide check. A set component
                        ' hidden by varDtlHideSetDetails therefore still takes part in Per Item
                        ' tax, while it is left out of the printed table, totalamt and totaldisc.
                        itemlist.Add(artuuid & "~~" & pricetxt & "~~" & qtyrate)

                        Dim itemcounttxt As String = ""
                        ' Set components are marked "--", and normal lines pass an empty marker.
                        ' itemcount still counts normal lines, but it is not shown in this layout.
                        If setpackageid = "1" Then
                            itemcounttxt = "--"
                            If WELSALIXAdmin3x.varDtlHideSetDetails Then
                                Continue While
                            End If
                        Else
                            itemcount = itemcount + 1
                            itemcounttxt = ""
                        End If
                        strc &= prepareReceiptString_itemDtl(itemcounttxt, posuuid, artuuid, pricetxt, pricerate, qtyrate, artuuidcode, itemdesc, itemremark, serial_no, discrate, uomname, itemoption, iteminst, itemvoucher, posdtluuid, [type], adminuuid, setpackageid)
                        totaldisc = totaldisc + CDec(Val(discrate))
                        totalamt = totalamt + Val(pricetxt)
                    End While
                    drc.Close()
                Next
            Else
                cmdc.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, " _
                    & "posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname," _
                    & "c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid " _
                    & "From posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u " _
                    & "On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid " _
                    & "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " _
                    & "Where posdetail.posuuid =@posuuid order by posdetail.itemid_drink"
                drc = cmdc.ExecuteReader
                strc &= "QTY|ITEM|PRICE|TOTAL" & vbCrLf
                strc &= "drawline" & vbCrLf

                Dim itemcount As Integer = 0
                While drc.Read
                    Dim artuuid As String
                    Dim pricetxt As String
                    Dim pricerate As String
                    Dim qtyrate As String
                    Dim artuuidcode As String
                    Dim itemdesc As String
                    Dim itemremark As String
                    Dim serial_no As String
                    Dim discrate As String
                    Dim uomname As String
                    Dim itemoption As String
                    Dim itemvoucher As String
                    Dim posdtluuid As String
                    Dim adminuuid As String
                    Dim setpackageid As String
                    artuuid = drc.Item("itemuuid").ToString.Replace("'", "")
                    pricetxt = (Val(drc.Item("price").ToString.Replace("'", "")) * Val(drc.Item("itemqty").ToString.Replace("'", ""))).ToString
                    pricerate = drc.Item("price").ToString.Replace("'", "")
                    qtyrate = drc.Item("itemqty").ToString.Replace("'", "")
                    artuuidcode = drc.Item("itemcode").ToString.Replace("'", "")
                    itemdesc = drc.Item("itemdesc").ToString.Replace("'", "")
                    itemremark = drc.Item("remark").ToString.Replace("'", "")
                    serial_no = drc.Item("serialno").ToString.Replace("'", "")
                    discrate = drc.Item("discount").ToString.Replace("'", "")
                    uomname = drc.Item("unitname").ToString.Replace("'", "")
                    itemoption = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dtc, drc.Item("posdetailuuid").ToString.Replace("'", ""))
                    iteminst = drc.Item("instruction").ToString.Replace("'", "")
                    itemvoucher = drc.Item("voucher").ToString.Replace("'", "")
                    posdtluuid = drc.Item("posdetailuuid").ToString.Replace("'", "")
                    adminuuid = drc.Item("adminuuid").ToString.Replace("'", "")
                    setpackageid = drc.Item("setid").ToString.Replace("'", "")
                    ' Same itemlist recording as the categorized path, with the same effect on
                    ' hidden set components.
                    itemlist.Add(artuuid & "~~" & pricetxt & "~~" & qtyrate)

                    Dim itemcounttxt As String = ""
                    If setpackageid = "1" Then
                        itemcounttxt = "--"
                        If WELSALIXAdmin3x.varDtlHideSetDetails Then
                            Continue While
                        End If
                    Else
                        itemcount = itemcount + 1
                        itemcounttxt = ""
                    End If
                    strc &= prepareReceiptString_itemDtl(itemcounttxt, posuuid, artuuid, pricetxt, pricerate, qtyrate, artuuidcode, itemdesc, itemremark, serial_no, discrate, uomname, itemoption, iteminst, itemvoucher, posdtluuid, [type], adminuuid, setpackageid)
                    totaldisc = totaldisc + CDec(Val(discrate))
                    totalamt = totalamt + Val(pricetxt)
                End While
                drc.Close()
            End If

            cmdc.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, " _
                & "p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount," _
                & "p.s_charge_type, p.s_charge_amount" _
                & " From pos_payment p Left Join pos_payment_type pt" _
                & " On p.payment_type = pt.payment_type_id " _
                & " Where p.posuuid =@posuuid"
            ' Each payment value below is read inside its own Try, so a failing read leaves that
            ' value at 0 instead of stopping the receipt.
            drc = cmdc.ExecuteReader
            drc.Read()

            Dim paidamt As Decimal
            Try
                paidamt = CDec(Val(drc.Item("paidamount").ToString.Replace("'", "")))
            Catch ex As Exception
                paidamt = 0
            End Try
            Dim extradisc As Decimal
            Try
                extradisc = CDec(Val(drc.Item("discount").ToString.Replace("'", "")))
            Catch ex As Exception
                extradisc = 0
            End Try
            Dim vouchervalue As Double
            Try
                vouchervalue = Val(drc.Item("voucher").ToString.Replace("'", ""))
            Catch ex As Exception
                vouchervalue = 0
            End Try

            'GRAND SUBTOTAL
            Dim grand_subtotal As Decimal
            grand_subtotal = totalamt - totaldisc
            Dim grand_total_tax As Decimal = 0

            'GRAND NETT
            Dim grand_nett As Decimal
            grand_nett = grand_subtotal - extradisc
            Dim grand_total As Decimal = 0

            'SERVICE CHARGE
            Dim servicechargetype As String = ""
            Dim servicechargeamt As Decimal = 0
            Dim servicechargeamtrcd As Decimal = 0
            Try
                servicechargeamtrcd = CDec(Val(drc.Item("s_charge_amount").ToString))
            Catch ex As Exception
                servicechargeamtrcd = 0
            End Try

            If servicechargeamtrcd > 0 Then
                Try
                    If drc.Item("s_charge_type").ToString = "Percentage" Then
                        ' Uses the same percentage-or-fixed rule as the A4 branch. If reading the
                        ' type fails, the charge and its label fall back to 0 and "".
                        servicechargeamt = Val(grand_nett) * servicechargeamtrcd / 100
                        servicechargetype = drc.Item("s_charge_amount").ToString & "%"
                    Else
                        servicechargeamt = servicechargeamtrcd
                        servicechargetype = drc.Item("s_charge_amount").ToString
                    End If
                Catch ex As Exception
                    servicechargeamt = 0
                    servicechargetype = ""
                End Try
                'GRAND TOTAL
                grand_total = roundup((grand_nett + servicechargeamt), 0.05)
                grand_total_tax = roundup((grand_nett + servicechargeamt), 0.05)
            Else
                grand_total_tax = grand_nett
            End If
            Dim grand_total_beforetax As Decimal
            grand_total_beforetax = grand_total_tax

            'TAX
            Dim othertaxamt As Decimal = 0
            Dim otaxtype As String = ""
            Dim tax_amount As Decimal = 0
            Dim otaxamt As Decimal = 0
            Try
                otaxamt = CDec(Val(drc.Item("otax_amount").ToString))
            Catch ex As Exception
                otaxamt = 0
            End Try
            ' Besides a positive otax_amount, the "Per Item" type turns tax on even with a zero
            ' amount, because the rates then come from each item's own settings.
            If otaxamt > 0 Or drc.Item("otax_type").ToString = "Per Item" Then
                Try
                    If drc.Item("otax_type").ToString = "Per Item" Then
                        otaxtype = "Per Item"
                    ElseIf drc.Item("otax_type").ToString = "Percentage" Or drc.Item("otax_type").ToString = "Inclusive Percent" Then
                        otaxtype = drc.Item("otax_amount").ToString & "%"
                    Else
                        otaxtype = drc.Item("otax_amount").ToString
                    End If
                Catch ex As Exception
                    tax_amount = 0
                    otaxtype = "0"
                End Try
                Dim comp_taxamt As String = ""
                ' Per Item tax rebuilds the total line by line from itemlist. Each item's settings
                ' array says whether it is taxed ("1" in the first slot), which of the two
                ' inclusive names applies (second slot), and the rate (third slot). Taxed lines
                ' add the helper's result to pertaxtotal and its tax to pertaxamt; untaxed lines
                ' add their line total unchanged.
                If drc.Item("otax_type").ToString = "Per Item" Then
                    grand_total_tax = 0
                    Dim pertaxtotal As Double = 0
                    Dim pertaxamt As Double = 0
                    For i As Integer = 0 To itemlist.Count - 1
                        Dim itemparts As String()
                        Dim itemuuid As String
                        Dim linetotal As Double
                        ' Splitting on "~~" gives uuid, line total and quantity; only the first
                        ' two are used here.
                        itemparts = Split(itemlist(i), "~~")
                        itemuuid = Trim(itemparts(0))
                        linetotal = Val(itemparts(1))
                        Dim taxsettings As String() = Nothing
                        taxsettings = runningReceipt3x.getPerItemTaxSettings(itemuuid)
                        If taxsettings(0) = "1" Then
                            If taxsettings(1) = "Inclusive Percentage" Or taxsettings(1) = "Inclusive Amount" Then
                                pertaxtotal += Val(tax_calc_inclu(linetotal, comp_taxamt, taxsettings(2)))
                            Else
                                pertaxtotal += Val(tax_add(linetotal, comp_taxamt, taxsettings(2)))
                            End If
                            pertaxamt += Val(comp_taxamt)
                        Else
                            pertaxtotal += linetotal
                        End If
                    Next
                    ' The total is the service charge plus the per-item sum, fixed to two
                    ' decimals. Line discounts and the extra discount are not part of it, because
                    ' itemlist holds price × quantity only. For example, if tax_add returns 10.60
                    ' for a taxed 10.00 line and an untaxed line is 5.00, pertaxtotal is 15.60,
                    ' and with no service charge the total is 15.60.
                    grand_total_tax = CDec((Val(servicechargeamt) + pertaxtotal).ToString("0.00"))
                    ' The summed per-item tax is written into comp_taxamt, so the shared
                    ' assignment to tax_amount picks it up as for the other tax types.
                    comp_taxamt = pertaxamt.ToString("0.00")
                ElseIf drc.Item("otax_type").ToString = "Inclusive Percent" Or drc.Item("otax_type").ToString = "Inclusive Amount" Then
                    grand_total_tax = tax_calc_inclu(Val(grand_total_beforetax), comp_taxamt, otaxtype)
                Else
                    grand_total_tax = tax_add(Val(grand_total_beforetax), comp_taxamt, otaxtype)
                End If
                tax_amount = comp_taxamt
            Else
                grand_total_tax = grand_total_beforetax
            End If

            ' Rounded with step 0.05 for every tax type, including Per Item.
            grand_total_tax = roundup(grand_total_tax, 0.05)

            ' In this layout, attachments and locker items are printed after the totals are
            ' computed but before the footer, using four pipe fields.
            If WELSALIXAdmin3x.varPosAttach Then
                Dim dtAttach As New DataTable
                Dim strAttach As String = ""
                strAttach = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
                Dim adpAttach As SqlClient.SqlDataAdapter = getAdp(strAttach)
                adpAttach.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                Try
                    adpAttach.Fill(dtAttach)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                If dtAttach.Rows.Count > 0 Then
                    strc &= "drawdashedline" & vbCrLf
                    strc &= "|List Of Attached Items||" & vbCrLf
                    For Each rowAttach As DataRow In dtAttach.Rows
                        strc &= "drawdashedline" & vbCrLf
                        strc &= "|" & rowAttach("attach_dtl").ToString & "||" & vbCrLf
                    Next
                End If
            End If

            ' Uses the same locker query and filters as the A4 branch, with four-field rows and a
            ' dashed line before the heading.
            If WELSALIXAdmin3x.varCustomerLocker And Not varcustomeruuid = "" Then
                Dim dtLocker As New DataTable
                Dim strLocker As String = ""
                strLocker = "select i.itemcode, cl.qty from customer_locker cl " &
                                "left join inventoryitem i on i.itemuuid = cl.itemuuid " &
                                "where cl.customeruuid = @customeruuid" &
                                " and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  " &
                                "datepart(year,CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
                Dim adpLocker As SqlClient.SqlDataAdapter = getAdp(strLocker)
                adpLocker.SelectCommand.Parameters.AddWithValue("@customeruuid", varcustomeruuid)
                Try
                    adpLocker.Fill(dtLocker)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                If dtLocker.Rows.Count > 0 Then
                    strc &= "drawdashedline" & vbCrLf
                    strc &= "|List Of Items In Locker||" & vbCrLf
                    For Each rowLocker As DataRow In dtLocker.Rows
                        strc &= "drawdashedline" & vbCrLf
                        strc &= rowLocker("qty").ToString & "x|" & rowLocker("itemcode").ToString & "||" & vbCrLf
                    Next
                End If
            End If

            ' Footer rows here put the label in the ITEM column and the amount in TOTAL, such as
            ' "|Total||25.00". Each row is gated by its own setting. Round Up, Voucher, Change and
            ' footer text use the same formulas as the A4 footer.
            If [type].PaymentInfo Then
                strc &= "drawline" & vbCrLf
                If WELSALIXAdmin3x.varFooterTotal Then
                    strc &= "|Total||" & totalamt.ToString("0.00") & vbCrLf
                End If
                If WELSALIXAdmin3x.varFooterDisc Then
                    strc &= "|" & WELSALIXAdmin3x.varFooterDiscText & "||" & totaldisc.ToString("0.00") & vbCrLf
                End If
                If WELSALIXAdmin3x.varFooterGrand Then
                    strc &= "|Grand||" & grand_subtotal.ToString("0.00") & vbCrLf
                End If
                If WELSALIXAdmin3x.varFooterExtraDisc Then
                    strc &= "|Extra Disc||" & extradisc.ToString("0.00") & vbCrLf
                End If
                If WELSALIXAdmin3x.varFooterSrvc Then
                    strc &= "|" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & servicechargetype & ")", "") & "||" & servicechargeamt.ToString("0.00") & vbCrLf
                End If
                If WELSALIXAdmin3x.varFooterTax Then
                    If drc.Item("otax_type").ToString = "Inclusive Percent" Or drc.Item("otax_type").ToString = "Inclusive Amount" Then
                        strc &= "|Inclusive Of " & WELSALIXAdmin3x.varTaxLabel & " (" & otaxtype & ")||" & tax_amount.ToString("0.00") & vbCrLf
                    Else
                        strc &= "|" & WELSALIXAdmin3x.varTaxLabel & " (" & otaxtype & ")||" & tax_amount.ToString("0.00") & vbCrLf
                    End If
                End If
                If WELSALIXAdmin3x.varFooterRoundUp Then
                    If grand_total_tax <= 0 Then
                        strc &= "|Round Up||0.00" & vbCrLf
                    ElseIf drc.Item("otax_type").ToString = "Inclusive Percent" Or drc.Item("otax_type").ToString = "Inclusive Amount" Then
                        strc &= "|Round Up||" & (grand_total_tax - (Math.Round(grand_subtotal, 2, MidpointRounding.AwayFromZero) - extradisc) - servicechargeamt).ToString("0.00") & vbCrLf
                    Else
                        strc &= "|Round Up||" & (grand_total_tax - (Math.Round(grand_subtotal, 2, MidpointRounding.AwayFromZero) - extradisc) - tax_amount - servicechargeamt).ToString("0.00") & vbCrLf
                    End If
                End If
                If WELSALIXAdmin3x.varFooterNett Then
                    strc &= "drawline" & vbCrLf
                    strc &= "|Nett||" & grand_total_tax.ToString("0.00") & vbCrLf
                End If
                If varPaymentType = "Voucher" Then
                    strc &= "|Voucher||" & vouchervalue.ToString("0.00") & vbCrLf
                    strc &= "|Cash||" & (paidamt - vouchervalue).ToString("0.00") & vbCrLf
                End If
                If WELSALIXAdmin3x.varFooterTendered Then
                    strc &= "|Tendered||" & paidamt.ToString("0.00") & vbCrLf
                End If
                If WELSALIXAdmin3x.varFooterChange Then
                    If Not varPaymentType = "Cash" Or grand_total_tax <= 0 Then
                        strc &= "|Change||0.00" & vbCrLf
                    Else
                        strc &= "|Change||" & (paidamt - grand_total_tax).ToString("0.00") & vbCrLf
                    End If
                    strc &= "endlinenow" & vbCrLf
                End If
                ' The payment type name falls back to "Cash" if it cannot be read. That fallback
                ' then applies the cash rules to the card details and to the order-footer check
                ' below.
                Dim paymenttypename As String = ""
                Try
                    paymenttypename = drc.Item("payment_type").ToString
                Catch ex As Exception
                    paymenttypename = "Cash"
                End Try
                Try
                    If paymenttypename <> "Cash" Then
                        strc &= " " & vbCrLf
                        If drc.Item("payment_type").ToString = "Credit Card" Then
                            strc &= "last 4 digits : " & drc.Item("cc_no").ToString & vbCrLf
                        ElseIf drc.Item("payment_type").ToString = "Debit Card" Then
                            strc &= "last 4 digits : " & drc.Item("cc_no").ToString & vbCrLf
                        ElseIf drc.Item("payment_type").ToString = "Cheque" Then
                            strc &= "Cheque No : " & drc.Item("check_no").ToString & vbCrLf
                        End If
                    End If
                Catch ex As Exception
                    strc &= " " & vbCrLf
                End Try
                If iteminst <> "" Then
                    strc &= iteminst & vbCrLf
                End If
                strc &= " " & vbCrLf
                If paidamt < grand_total_tax And paymenttypename = "Cash" Then
                    If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                        strc &= WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "(R!F)" & vbCrLf) & "(R!F)" & vbCrLf
                    End If
                ElseIf WELSALIXAdmin3x.varFooterAtReceipt Then
                    strc &= WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "(R!F)" & vbCrLf) & "(R!F)" & vbCrLf
                End If
            End If
        End If

        ' The payment reader stays open until here because the footer rows read its columns.
        ' Closing an already closed reader does nothing. The shared connection is closed once at
        ' this point before the text is returned.
        drc.Close()
        cmdc.Connection.Close()
        Return strc

    End Function

End Class
