' Builds the printable text for an A4 receipt that lists a customer's locker items for one sales
' transaction. The output is plain text lines mixed with "~~...~~" layout markers for column
' widths, alignment, fonts, images, ruled lines and header and footer sections, with "|"
' separating cells. The short wrapper passes the locker layout type to the main builder. The
' builder reads one joined transaction row and combines it with the WELSALIXAdmin3x settings to
' write the header, then queries the customer's open locker rows and appends them as a numbered
' table. The leave form function only returns an empty string.
Partial Public Class clsReportPrinter3x
    ''' <summary>
    ''' Entry point for the locker layout; the dummy flag is passed through unchanged and chooses
    ''' which set of transaction tables is read.
    ''' </summary>
    Public Function prepareReceiptA4layoutLocker(ByVal posuuid As String, ByVal dummy As Boolean) As String
        Dim msg As String = ""

        msg = prepareReceiptA4Locker(rptType_selection.receiptA4LayoutLocker, posuuid, dummy)

        prepareReceiptA4layoutLocker = msg
    End Function
    ''' <summary>
    ''' Returns the full print script, or an empty string when posuuid is empty or when no locker
    ''' row was written, even though a header was already built.
    ''' </summary>
    Public Function prepareReceiptA4Locker(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal dummy As Boolean) As String

        Dim dummy_str As String = ""
        ' The suffix is joined onto the pos and pos_payment table names, so a dummy call reads
        ' pos_dummy and pos_payment_dummy.
        If dummy Then dummy_str = "_dummy"

        Dim pax_top, pax_bottom As String
        Dim header_email As String
        Dim header_email_heading As String
        Dim header_membership_no As String
        Dim header_membership_no_heading As String
        Dim header_tableno_heading As String
        Dim header_tableno As String

        Dim cmd3x As SqlClient.SqlCommand = getCmd()
        cmd3x.Connection.Open()
        Dim dsx As SqlClient.SqlDataReader

        Dim prnstr As String = ""

        ' An empty transaction id returns before any query runs.
        If posuuid = "" Then
            prepareReceiptA4Locker = ""
            Exit Function
        End If
        With cmd3x
            ' Every join is a left join, so a missing customer, payment, layout or header row
            ' gives null fields that ToString turns into "". If a transaction has several payment
            ' rows the query returns several rows, and only the first one is used.
            .CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname, c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.fax_no, c.member_refno, c.email,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, c.contact_person From pos" & dummy_str & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & dummy_str & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid Where p.posuuid = @posuuid and p.companyid=" & WELSALIX3x.companyid
            .Parameters.AddWithValue("@posuuid", posuuid)

            dsx = .ExecuteReader
        End With
        ' Only one Read is done, and every field below, including those read much later, comes
        ' from this row while the reader is still open.
        dsx.Read()

        Dim empid As String = dsx("personid").ToString
        Dim transno As String = dsx("transno").ToString
        Dim transdate As String = dsx("transdate").ToString
        Dim payment_type_id As String = dsx("payment_type").ToString

        Dim heading_contact_name As String = dsx("comname").ToString
        Dim membercontactname As String = dsx("contact_person").ToString
        Dim memberphone As String = dsx("office_no").ToString
        Dim memberemail As String = dsx("email").ToString
        Dim posstatus As String = dsx("status").ToString
        Dim customeruuid As String = dsx("customeruuid").ToString

        Dim pickupdate_heading As String = ""
        Dim pickupdate As String = ""
        Try
            Dim d As Date
            ' When TryParse fails, d stays at Date.MinValue with year 1, so the year test drops
            ' unparsable values along with old placeholder dates. For example, 1900-01-01 is
            ' skipped, while 2015-03-05 14:30 prints as "5 Mar 2015 02:30:00 PM".
            Date.TryParse(dsx("duedate").ToString, d)
            If dsx("duedate").ToString <> "" And d.Year > Val("2010") Then
                pickupdate = d.ToString("d MMM yyyy hh:mm:ss tt")
                pickupdate_heading = "Pickup Date: "
            End If
        Catch ex As Exception

        End Try

        Dim warrantydate_heading As String = ""
        Dim warrantydate As String = ""
        Try
            Dim d As Date
            ' Same parsing and year-2010 cut-off as the pickup date.
            Date.TryParse(dsx("warrantydate").ToString, d)
            If dsx("warrantydate").ToString <> "" And d.Year > Val("2010") Then
                warrantydate = d.ToString("d MMM yyyy hh:mm:ss tt")
                warrantydate_heading = "Warranty Date: "
            End If
        Catch ex As Exception

        End Try

        Dim servicedate_heading As String = ""
        Dim servicedate As String = ""
        Try
            Dim d As Date
            ' Same parsing and year-2010 cut-off as the pickup date.
            Date.TryParse(dsx("servicedate").ToString, d)
            If dsx("servicedate").ToString <> "" And d.Year > Val("2010") Then
                servicedate = d.ToString("d MMM yyyy hh:mm:ss tt")
                servicedate_heading = "Service Date: "
            End If
        Catch ex As Exception

        End Try

        prnstr = prnstr & " " & vbCrLf

        ' Opens the header section, which is repeated per page. Its closing "~~header end~~"
        ' marker is written only inside the locker-table branch further down.
        prnstr = prnstr & "~~header start~~" & vbCrLf
        ' Margins come from the A4 printer settings and are written first so they apply to the
        ' whole header.
        prnstr &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        prnstr &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        If WELSALIXAdmin3x.varReceiptImageCustom = True Then
            prnstr = prnstr & "~~corporate logo~~" & vbCrLf
        End If
        ' The transaction number is wrapped in barcode markers when barcodes are enabled.
        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            prnstr = prnstr & "~~barcode_start~~" & transno & "~~barcode_end~~" & vbCrLf
        End If

        Dim empname As String = ""
        Dim header_openedby As String = ""
        ' Val returns 0 for an empty or non-numeric personid, so "Opened By" appears only for a
        ' positive employee id when the setting is on.
        If WELSALIXAdmin3x.varHeaderOpenedBy AndAlso Val(empid) > 0 Then
            header_openedby = "Opened By: "
            empname = WELSALIX3x.getAdminUserCodeFromAdminID(dsx("personid")).ToString
        End If

        Dim transtypetitle As String = ""

        ' The title is set in the middle cell of a three-column row in its own bold font size. The
        ' block then resets the font and switches back to a five-column layout for the lines that
        ' follow.
        If WELSALIXAdmin3x.varTitleForA4 <> "" Then
            transtypetitle = transtypetitle & "~~column size~~|||" & vbCrLf
            transtypetitle = transtypetitle & "~~alignDef~~L|C|R" & vbCrLf
            transtypetitle = transtypetitle & "~~font size~~" & WELSALIXAdmin3x.varTitleForA4Font.ToString & "~~font style~~bold" & vbCrLf
            transtypetitle = transtypetitle & "|" & WELSALIXAdmin3x.varTitleForA4 & "|" & vbCrLf
            transtypetitle = transtypetitle & "~~font size~~default" & vbCrLf
            transtypetitle = transtypetitle & "~~column size~~100|200|300|180|30" & vbCrLf
            transtypetitle = transtypetitle & "~~alignDef~~L|R|R|L|" & vbCrLf
        End If

        ' Two cells separated by "|": the labels are stacked with newline markers in the left cell
        ' and the values in the same order in the right cell. This text is printed only in the
        ' logo layout below.
        Dim transdetails As String = "" & If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel, "Receipt No.") & ": ~~newline~~" &
            "Date: ~~newline~~" & header_openedby &
            "~~newline~~" &
            "Payment Type: |" & transno & "~~newline~~" & transdate & "~~newline~~" & empname & "~~newline~~" & payment_type_id

        If WELSALIXAdmin3x.varUseLogo = True Then
            Dim auto_shrink_logo As String = ""

            ' A per-transaction header image is used only if custom headers are on, the row has an
            ' imagepath and that file exists under custom_header. With custom headers on but no
            ' imagepath, the Else branch still requires custom headers off, so no logo is printed.
            If WELSALIXAdmin3x.varUseHeaderCustom And dsx("imagepath").ToString <> "" Then
                If IO.File.Exists(generalImgPath & "\custom_header\" & dsx("imagepath").ToString) Then
                    auto_shrink_logo = generalImgPath & "\custom_header\" & dsx("imagepath").ToString
                End If
            Else
                If WELSALIXAdmin3x.varUseHeaderCustom = False And System.IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") = True Then
                    auto_shrink_logo = My.Settings.fileLoc & "\receiptLogoNew.jpg"
                End If
            End If

            If auto_shrink_logo <> "" Then
                ' The space left after the logo column and the fixed 201 column is split into two
                ' equal columns. For example, with a logo size of 200, (826 - 200 - 201) / 2 =
                ' 212.5, which floors to 212 for each.
                Dim pos2column As Integer = Math.Floor(((826 - WELSALIXAdmin3x.varA4LogoSize - 201) / 2))
                ' The title block is printed only when a logo file was actually found, not just
                ' when logos are enabled.
                prnstr = prnstr & transtypetitle & vbCrLf
                prnstr = prnstr & "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|201|" & pos2column & "|" & pos2column & "|1" & vbCrLf
                ' The logo fills the first cell, the second stays empty, and transdetails fills
                ' the next two cells.
                prnstr = prnstr & "~~imgpathstart~~" & auto_shrink_logo & "~~imgpathend~~||" & transdetails & "|" & vbCrLf
                ' Clears the column widths so the header address lines are not forced into the
                ' logo grid.
                prnstr = prnstr & "~~column size~~||||" & vbCrLf
            End If
        End If

        Dim headeraddr_a4 As String = ""
        Dim receiptnotetitle As String = ""

        ' The header address has three sources in order: the transaction's own header lines, then
        ' the six global custom header lines, then WELSALIX3x.headeraddr. Blank lines are skipped
        ' so no empty rows appear.
        If WELSALIXAdmin3x.varUseHeaderCustom And dsx("pos_headeruuid").ToString <> "" Then
            Dim custom_header As String = ""

            If dsx("pos_line1").ToString <> "" Then
                custom_header = custom_header & dsx("pos_line1").ToString & "~~newline~~"
            End If
            If dsx("pos_line2").ToString <> "" Then
                custom_header = custom_header & dsx("pos_line2").ToString & "~~newline~~"
            End If
            If dsx("pos_line3").ToString <> "" Then
                custom_header = custom_header & dsx("pos_line3").ToString & "~~newline~~"
            End If
            If dsx("pos_line4").ToString <> "" Then
                custom_header = custom_header & dsx("pos_line4").ToString & "~~newline~~"
            End If
            If dsx("pos_line5").ToString <> "" Then
                custom_header = custom_header & dsx("pos_line5").ToString & "~~newline~~"
            End If
            If dsx("pos_line6").ToString <> "" Then
                custom_header = custom_header & dsx("pos_line6").ToString & "~~newline~~"
            End If

            If dsx("pos_receipt_label").ToString <> "" Then
                receiptnotetitle = dsx("pos_receipt_label").ToString
            End If

            prnstr = prnstr & custom_header & vbCrLf
        Else
            If WELSALIXAdmin3x.varReceiptHeaderCustom Then
                Dim headeraddr As String = ""
                If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                    headeraddr = headeraddr & WELSALIXAdmin3x.varReceiptHeader1 & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                    headeraddr = headeraddr & WELSALIXAdmin3x.varReceiptHeader2 & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                    headeraddr = headeraddr & WELSALIXAdmin3x.varReceiptHeader3 & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                    headeraddr = headeraddr & WELSALIXAdmin3x.varReceiptHeader4 & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                    headeraddr = headeraddr & WELSALIXAdmin3x.varReceiptHeader5 & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                    headeraddr = headeraddr & WELSALIXAdmin3x.varReceiptHeader6 & "~~newline~~"
                End If

                prnstr = prnstr & headeraddr & vbCrLf
            Else
                prnstr = prnstr & WELSALIX3x.headeraddr & vbCrLf
            End If
        End If

        ' The tax number line is printed only when the setting is on and a number is set, and it
        ' uses the configured tax label.
        If WELSALIXAdmin3x.varHeaderGSTNo = True And WELSALIXAdmin3x.varGSTNo <> "" Then
            prnstr = prnstr & WELSALIXAdmin3x.varTaxLabel & " No.: " & WELSALIXAdmin3x.varGSTNo & vbCrLf
        End If

        prnstr = prnstr & " " & vbCrLf

        Dim contact_name_heading As String = ""
        Dim contact_name As String = ""

        Dim memberredeem_heading As String = ""
        Dim memberredeem_balance As String = ""
        Dim membercredit_heading As String = ""
        Dim membercredit_balance As String = ""

        Dim heading_contact_address As String = ""
        Dim contact_address As String = ""

        ' The contact block is driven by the customer's comname. The redeem balance looks up the
        ' customer by that name, while the prepaid credit balance is looked up by the transaction
        ' id. Each balance is shown only when Val gives a value above zero.
        If WELSALIXAdmin3x.varReceiptContactName And heading_contact_name <> "" Then
            contact_name_heading = "Contact: "
            contact_name = dsx("comname").ToString

            Dim custuuid As String = contact_dll.selectContactbyname_returnuuid(dsx("comname").ToString)

            If WELSALIXAdmin3x.varHeaderRedeemPoint Then
                Dim redeempoint As String = contact_dll.getMemberRedeemBalance(custuuid)
                If Val(redeempoint) > 0 Then
                    memberredeem_heading = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                    memberredeem_balance = redeempoint
                End If
            End If

            If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                Dim redeemcredit As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
                If Val(redeemcredit) > 0 Then
                    membercredit_heading = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                    membercredit_balance = redeemcredit
                End If
            End If

        End If

        If WELSALIXAdmin3x.varReceiptContactPIC And membercontactname <> "" Then
            ' When a contact line already exists, a newline marker is added to both the heading
            ' cell and the value cell so that "Name:" lines up with its value.
            If contact_name <> "" Then
                contact_name_heading = contact_name_heading & "~~newline~~"
                contact_name = contact_name & "~~newline~~"
            End If
            contact_name_heading = contact_name_heading & "Name: "
            contact_name = contact_name & dsx("contact_person").ToString
        End If

        If WELSALIXAdmin3x.varReceiptContactAddress = True Then
            contact_address = contact_dll.getAddress(customeruuid)
            ' Line breaks in the address become newline markers, so the whole address stays in one
            ' cell of one row.
            contact_address = contact_address.Replace(vbCrLf, "~~newline~~")

            Dim address2 As String
            address2 = contact_address
            If Trim(contact_address) <> "" Then
                heading_contact_address = "Address: "
            End If
        End If

        Dim header_phoneno_heading As String = ""
        Dim header_phoneno As String = ""

        If WELSALIXAdmin3x.varReceiptContactPhoneNo And memberphone <> "" Then
            header_phoneno = memberphone
            header_phoneno_heading = "Phone: "
        End If

        header_email = ""
        header_email_heading = ""

        If WELSALIXAdmin3x.varReceiptContactEmail And memberemail <> "" Then
            header_email = memberemail
            header_email_heading = "Email: "
        End If

        ' The member number does not depend on any setting; it is printed whenever the customer
        ' has one.
        header_membership_no = dsx("custom_member_no").ToString

        If header_membership_no <> "" Then
            header_membership_no_heading = "Member No: "
        Else
            header_membership_no_heading = ""
        End If

        header_tableno = ""
        header_tableno_heading = ""
        ' The number test uses the tableno column, but the text printed is the joined layout name.
        If WELSALIXAdmin3x.varHeaderTableNo And Val(dsx("tableno").ToString) > 0 Then
            header_tableno_heading = WELSALIXAdmin3x.varHeaderTableNoText & ": "
            header_tableno = dsx("pos_layout_name").ToString
        End If

        pax_bottom = ""
        pax_top = ""
        ' The pax count is taken from the transaction's customerid column and shown only when it
        ' is above zero.
        If WELSALIXAdmin3x.varHeaderPax And Val(dsx("customerid").ToString) > 0 Then
            pax_top = "Pax: "
            pax_bottom = dsx("customerid").ToString
        End If

        ' Five columns for the contact block: heading, value, then two receipt-detail cells and a
        ' narrow end cell.
        prnstr = prnstr & "~~column size~~150|260|130|200|30" & vbCrLf
        prnstr = prnstr & "~~alignDef~~L|L|R|L|L" & vbCrLf

        ' Without a logo, the receipt number, date, opened-by and payment type sit in columns
        ' three and four beside the contact rows. With a logo they were already printed through
        ' transdetails, so the contact rows leave those cells empty.
        If WELSALIXAdmin3x.varUseLogo = False Then
            prnstr = prnstr & contact_name_heading & "|" & contact_name & "|" & If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel, "Receipt No.") & " |" & transno & "|" & vbCrLf

            prnstr = prnstr & heading_contact_address & "|" & contact_address & "|Date: ~~newline~~" & header_openedby & "|" & transdate & "~~newline~~" & empname & "|" & vbCrLf
            prnstr = prnstr & header_phoneno_heading & "|" & header_phoneno & "|Payment Type: |" & payment_type_id & "|" & vbCrLf
        Else
            prnstr = prnstr & "~~font size~~" & WELSALIXAdmin3x.varContactFontSize & vbCrLf
            prnstr = prnstr & contact_name_heading & "|" & contact_name & "|||" & vbCrLf

            prnstr = prnstr & "~~font size~~default" & vbCrLf
            prnstr = prnstr & heading_contact_address & "|" & contact_address & "|||" & vbCrLf
            prnstr = prnstr & header_phoneno_heading & "|" & header_phoneno & "|||" & vbCrLf
        End If

        ' These two rows are always written, so a zero balance gives an empty row.
        prnstr = prnstr & memberredeem_heading & "|" & memberredeem_balance & "|||" & vbCrLf
        prnstr = prnstr & membercredit_heading & "|" & membercredit_balance & "|||" & vbCrLf

        ' Email and member number rows are added only when there is text for them.
        If header_email_heading & header_email <> "" Then prnstr = prnstr & header_email_heading & "|" & header_email & "|||" & vbCrLf
        If header_membership_no_heading & header_membership_no <> "" Then prnstr = prnstr & header_membership_no_heading & "|" & header_membership_no & "|||" & vbCrLf

        If header_tableno_heading & header_tableno <> "" Then
            ' Table and pax rows use their own font size and then switch back to the default so
            ' later rows are not affected.
            prnstr = prnstr & "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
            prnstr = prnstr & header_tableno_heading & "|" & header_tableno & "|||" & vbCrLf
            prnstr = prnstr & "~~font size~~default" & vbCrLf
        End If
        If pax_top & pax_bottom <> "" Then
            prnstr = prnstr & "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
            prnstr = prnstr & pax_top & "|" & pax_bottom & "|||" & vbCrLf
            prnstr = prnstr & "~~font size~~default" & vbCrLf
        End If

        If WELSALIXAdmin3x.varHeaderInsertBy Then
            prnstr = prnstr & "Insert By:|" & WELSALIX3x.getAdminUserCodeFromAdminID(dsx("insertby")).ToString & "|||" & vbCrLf
        End If

        If pickupdate_heading & pickupdate <> "" Then prnstr = prnstr & pickupdate_heading & "|" & pickupdate & "|||" & vbCrLf

        If warrantydate_heading & warrantydate <> "" Then prnstr = prnstr & warrantydate_heading & "|" & warrantydate & "|||" & vbCrLf

        If servicedate_heading & servicedate <> "" Then prnstr = prnstr & servicedate_heading & "|" & servicedate & "|||" & vbCrLf

        ' The reader is closed only after insertby, its last field, has been read; any new field
        ' reads must stay above this line.
        dsx.Close()


        prnstr = prnstr & " " & vbCrLf
        prnstr = prnstr & "~~line~~" & vbCrLf

        ' Becomes the row counter of the locker table. It stays at 0 when no locker row is
        ' printed, which makes the function return "".
        Dim v As Integer = 0

        If WELSALIXAdmin3x.varCustomerLocker And customeruuid <> "" Then

            ' Keeps the customer's locker rows that have no real end date: null, empty, earlier
            ' than 1999-01-01 00:00:01, or with a year below 2010.
            Dim lockerDt As New DataTable, lockerStr As String = "select i.itemcode, cl.date_expiry,cl.date_start,cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year,CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            Dim lockerAdp As SqlClient.SqlDataAdapter = getAdp(lockerStr)
            lockerAdp.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
            Try
                ' A query error is shown in a message box and leaves the table empty, so the
                ' result becomes "".
                lockerAdp.Fill(lockerDt)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' The table title, column widths, ruled heading and "~~header end~~" are written here,
            ' so the column headings belong to the repeated header section.
            If lockerDt.Rows.Count > 0 Then
                prnstr = prnstr & "~~column size~~||" & vbCrLf & vbCrLf
                prnstr = prnstr & "~~font style~~bold~~font size~~12" & vbCrLf
                prnstr = prnstr & "List Of Items In Locker" & vbCrLf
                prnstr = prnstr & "~~column size~~||" & vbCrLf & vbCrLf

                prnstr = prnstr & "~~column size~~40|200|100|200|200" & vbCrLf
                prnstr = prnstr & "~~alignDef~~L|L|R|R|R" & vbCrLf
                prnstr = prnstr & "~~line~~" & vbCrLf
                ' The vertical rules are started under the first four columns; the footer ends
                ' them across all five.
                prnstr = prnstr & "~~straightline_start~~1|1|1|1|0" & vbCrLf
                prnstr = prnstr & "NO|ITEM|QTY|START DATE|EXPIRED DATE" & vbCrLf
                prnstr = prnstr & "~~line~~" & vbCrLf

                prnstr = prnstr & "~~font style~~default~~font size~~10" & vbCrLf
                prnstr = prnstr & "~~header end~~" & vbCrLf
                ' Numbering starts at 1 and v ends at the row count plus one. For example, three
                ' rows are numbered 1, 2 and 3, and v ends at 4.
                v = v + 1
                For Each dr As DataRow In lockerDt.Rows
                    prnstr &= v & "|" & dr("itemcode").ToString & "|" & dr("qty").ToString & "|" & dr("date_start") & "|" & dr("date_expiry") & vbCrLf
                    v = v + 1
                Next
            End If
        End If

        dsx.Close()

        ' The connection from getCmd is closed here after all reads and locker lookups are done.
        cmd3x.Connection.Close()

        ' The page footer closes the vertical rules opened above the locker table.
        prnstr = prnstr & "~~pagefooter_start~~" & vbCrLf
        prnstr = prnstr & "~~straightline_end~~1|1|1|1|1" & vbCrLf

        prnstr = prnstr & "~~pagefooter_end~~" & vbCrLf

        ' Because v is above zero only after locker rows were written, a customer with no open
        ' lockers gets no printout.
        If v = 0 Then prepareReceiptA4Locker = "" : Exit Function

        prepareReceiptA4Locker = prnstr
    End Function

    ''' <summary>
    ''' Returns an empty string and builds nothing; its return type is not declared.
    ''' </summary>
    Public Function prepareleaveApplicationForm()
        Return ""
    End Function
End Class
