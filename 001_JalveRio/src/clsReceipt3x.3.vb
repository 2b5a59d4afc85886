' Builds the full text of a point-of-sale receipt for one transaction as a single string of
' marked-up lines, in either an A4 table layout or a narrower portrait layout chosen by
' WELSALIXAdmin3x.varReceiptA4. prepareReceiptStringFooter runs a fixed sequence of queries on one
' command and connection: the pos header row, optional job sheet and appointment rows, the detail
' lines (optionally grouped by category), attachment and locker lists, then the pos_payment row.
' Each detail line is rendered by prepareReceiptString_itemDtl while its price times quantity and
' its discount are summed. Those sums feed the service charge, tax, rounding and change figures in
' the footer. The receiptContent flags Header, TransInfo and PaymentInfo decide which sections are
' emitted, and the WELSALIXAdmin3x settings decide the individual lines inside them.
Imports System.Data.SqlClient
Imports Zen.Barcode
Imports PdfSharp
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing
Imports System.Drawing.Imaging

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Xml.Serialization
Imports receiptContent = JalveRio.clsReportPrinter3x.receiptContent

Partial Public Class clsReceipt3x

    ''' <summary>
    ''' Returns the receipt text for posuuid. The result is plain text lines ending in vbNewLine,
    ''' with pipe-separated columns and inline markers such as (L!R), (P!C), drawline,
    ''' drawdashedline and endlinenow embedded in the string. type selects which of the header,
    ''' transaction-info and payment sections are produced; the detail lines are produced whatever
    ''' type says.
    ''' </summary>
    Function prepareReceiptStringFooter(posuuid As String, type As receiptContent) As String

        ' Returns before any database work. VB compares a Nothing string as equal to "", so a
        ' Nothing posuuid also returns an empty string here.
        If posuuid = "" Then Return ""

        Dim email, companyname, transdate, transtime, customeruuid As String

        ' Option data for the whole document is fetched once here and then looked up per detail
        ' line by posdetailuuid inside the loops, so the loops do not query options row by row.
        Dim dt_pos_option As DataTable = pos_cls.cache_doc_option(posuuid, False)

        Dim paymenttype, phoneno, custom_member_no, insertuserePC, duedate, warrantydate, servicedate As String
        Dim personid As String

        ' One command object and one connection serve every reader in this method. Parameters
        ' added here stay on the command, so @posuuid remains available to each later CommandText
        ' without being added again. The connection stays open until the end of the method.
        Dim cmd As SqlCommand = getCmd()
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Connection.Open()

        Dim result As String = ""

        ' Joins the pos header to customer, payment type and table layout, and the companyid
        ' filter limits the lookup to the current company. pos_payment is a left join, so a
        ' transaction with several payment rows yields several rows, and only the first of them is
        ' read below.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname, c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.email,p.customerid, p.status, pl.pos_layout_name From pos p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno Where p.posuuid = @posuuid and p.companyid = @companyid"

        Dim rdr As SqlDataReader = cmd.ExecuteReader()
        ' The result of Read is not checked, so the method expects a pos row to exist for this
        ' posuuid and company; the column reads that follow rely on the reader being positioned on
        ' that row. This reader stays open through the transaction-info section, which still reads
        ' comname, tableno, customerid and insertby directly from it.
        rdr.Read()

        personid = rdr("personid").ToString
        Dim transno As String = rdr("transno").ToString
        transdate = rdr("transdate").ToString
        paymenttype = rdr("payment_type").ToString
        companyname = rdr("comname").ToString
        phoneno = rdr("office_no").ToString
        email = rdr("email").ToString

        Dim receipt_status As String = rdr("status").ToString
        ' customeruuid both gates and parameterises the customer locker query further down; an
        ' empty value skips that section entirely.
        customeruuid = rdr("customeruuid").ToString

        duedate = ""
        Dim _warranty As String = ""
        Dim _servicedate As String = ""

        ' Each optional date is kept only if it parses and its year is above 2010. A value that
        ' fails to parse leaves tmpduedate at DateTime.MinValue, whose year is 1, so it is dropped
        ' by the year test just like an empty column. The kept line uses day, short month,
        ' four-digit year and a 12-hour time with AM/PM.
        Try
            duedate = ""
            Dim tmpduedate As DateTime
            DateTime.TryParse(rdr("duedate").ToString, tmpduedate)
            If rdr("duedate").ToString <> "" And tmpduedate.Year > Val("2010") Then
                duedate = "Pickup Date: " & tmpduedate.ToString("d MMM yyyy hh:mm:ss tt")
            End If

        Catch ex As Exception

        End Try

        ' Same parse-and-threshold rule as the pickup date, applied to warrantydate.
        Try
            _warranty = ""
            Dim tmpwarrantydate As DateTime

            DateTime.TryParse(rdr("warrantydate").ToString, tmpwarrantydate)
            If rdr("warrantydate").ToString <> "" And tmpwarrantydate.Year > Val("2010") Then
                _warranty = "Warranty Date: " & tmpwarrantydate.ToString("d MMM yyyy hh:mm:ss tt")
            End If
        Catch ex As Exception

        End Try

        ' Same rule again for servicedate. Each of the three dates has its own Try, so a failure
        ' on one leaves the other two intact.
        Try
            _servicedate = ""
            Dim tmpservicedate As DateTime
            DateTime.TryParse(rdr("servicedate").ToString, tmpservicedate)
            If rdr("servicedate").ToString <> "" And tmpservicedate.Year > Val("2010") Then
                _servicedate = "Service Date: " & tmpservicedate.ToString("d MMM yyyy hh:mm:ss tt")
            End If
        Catch ex As Exception

        End Try

        ' barcodeImg is not part of the returned text; it is set here as a side effect, drawn by
        ' bdf.Draw from the transaction number with 30 as the second argument. It is cleared first
        ' so that a failed draw never leaves the image from an earlier receipt, and the catch
        ' clears it again and shows a message box.
        Try
            If WELSALIXAdmin3x.varEnableReceiptBarcode Then
                barcodeImg = Nothing

                barcodeImg = bdf.Draw(transno, 30)
            End If
        Catch ex As Exception
            barcodeImg = Nothing
            MsgBox("Barcode Image Error")
        End Try

        Dim refund_ref As String = ""

        ' servicecharge and otaxtype end up holding display labels such as "10%" or "5.00", built
        ' from the raw column text that is read into servicechargeamt and otaxamount.
        Dim servicecharge, servicechargeamt, rawrndupamt, rndup, otaxamount, otaxtype As String

        ' A4 branch. Its item table has eight columns, NO|ITEM|QTY|UNIT|PRICE|TOTAL|DISC|NETT, and
        ' the footer rows pad with empty cells so their values line up under the last columns.
        If WELSALIXAdmin3x.varReceiptA4 Then
            If type.Header Then
                ' The A4 layout setting decides where receipt number, date, opener and payment
                ' type appear. Layout 3 puts them here as (!L3) lines at the very top, Layout 2
                ' puts them to the right of the custom header lines, and Layout 1 puts them to the
                ' right of the contact lines in the transaction-info block.
                If WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 3" Then
                    result &= "(!L3)Receipt no: " & transno & vbNewLine
                    result &= "(!L3)Date: " & transdate & vbNewLine
                    ' getAdminUserCodeFromAdminID turns the stored personid into a user code for
                    ' display. The same lookup is repeated wherever "Opened By" is printed.
                    result &= "(!L3)Opened By: " & WELSALIX3x.getAdminUserCodeFromAdminID(rdr("personid")).ToString & vbNewLine
                    result &= "(!L3)Payment Type: " & paymenttype & vbNewLine

                End If

                ' Each custom header line carries (L!R) followed by a right-hand part. With Layout
                ' 2 and varReceiptHeader1 set to "Shop Name", the first line becomes "Shop
                ' Name(L!R)Receipt no: " plus transno; with any other layout the right-hand part
                ' is empty. An empty header setting produces no line at all, so under Layout 2 the
                ' receipt field paired with it is also left out.
                If WELSALIXAdmin3x.varReceiptHeaderCustom Then
                    If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                        result &= WELSALIXAdmin3x.varReceiptHeader1 & "(L!R)" & If(WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 2", "Receipt no: " & transno, "") & vbNewLine
                    End If

                    If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                        result &= WELSALIXAdmin3x.varReceiptHeader2 & "(L!R)" & If(WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 2", "Date: " & transdate, "") & vbNewLine
                    End If

                    If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                        result &= WELSALIXAdmin3x.varReceiptHeader3 & "(L!R)" & If(WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 2", "Opened By: " & WELSALIX3x.getAdminUserCodeFromAdminID(rdr("personid")).ToString, "") & vbNewLine
                    End If

                    If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                        result &= WELSALIXAdmin3x.varReceiptHeader4 & "(L!R)" & If(WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 2", "Payment Type: " & paymenttype, "") & vbNewLine
                    End If

                    If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                        result &= WELSALIXAdmin3x.varReceiptHeader5 & vbNewLine
                    End If
                Else
                    ' Without custom headers, the stored header address becomes the header text
                    ' unchanged, with no (L!R) marker added.
                    If WELSALIX3x.headeraddr <> "" Then
                        result = WELSALIX3x.headeraddr & vbNewLine
                    End If
                End If

                ' The tax registration line appears only when the flag is on and a number is
                ' configured. varTaxLabel supplies the tax name, so a label of "Tax" gives "Tax
                ' No.:" followed by the number.
                If (WELSALIXAdmin3x.varHeaderGSTNo = True And WELSALIXAdmin3x.varGSTNo <> "") Then
                    result &= WELSALIXAdmin3x.varTaxLabel & " No.:" & WELSALIXAdmin3x.varGSTNo & vbNewLine
                End If

            End If

            ' A line holding a single space separates sections. It is emitted even when the header
            ' section is turned off.
            result &= " " & vbNewLine

            ' Each of the five rows written below is "left part(L!R)right part". The left parts
            ' are contact, phone, email, member number and insert-by. Under Layout 1 the right
            ' parts carry receipt number, date, opener and payment type; under other layouts they
            ' are empty. The row is still written, so the block always has these five rows even
            ' when both parts are blank.
            If type.TransInfo Then
                Dim tmp_contact As String = ""
                If WELSALIXAdmin3x.varReceiptContactName Then
                    If companyname <> "" Then
                        tmp_contact = "Contact: " & rdr("comname").ToString

                        ' The contact is looked up by the customer's company name, not by
                        ' customeruuid, and that contact's balances are then shown. The redeem and
                        ' prepaid lines are added only when Val of the returned balance is above
                        ' zero, so a zero, empty or non-numeric balance prints nothing.
                        Dim _contactuuid = contact_dll.selectContactbyname_returnuuid(rdr("comname").ToString())

                        If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
                            Dim _rep As String = contact_dll.getMemberRedeemBalance(_contactuuid)
                            If Val(_rep) > 0 Then
                                tmp_contact &= vbNewLine & "Redeem Left: " & _rep
                            End If
                        End If

                        If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then
                            Dim _pc As String = contact_dll.getMemberCreditBalance(_contactuuid)
                            If Val(_pc) > 0 Then
                                tmp_contact &= vbNewLine & "Prepaid Left: " & _pc
                            End If
                        End If
                    End If
                End If

                Dim tmp_phone As String = ""
                If WELSALIXAdmin3x.varReceiptContactPhoneNo Then
                    If phoneno <> "" Then
                        tmp_phone = "Phone: " & phoneno
                    End If
                End If

                Dim tmp_email As String = ""
                If WELSALIXAdmin3x.varReceiptContactEmail Then
                    If email <> "" Then
                        tmp_email = "Email: " & email
                    End If
                End If


                ' custom_member_no comes from the joined customer row. An empty value gives an
                ' empty left part on the member row.
                Dim tmp_memberno = rdr("custom_member_no").ToString
                Dim tmp_memberno_line As String = ""


                If tmp_memberno <> "" Then
                    tmp_memberno_line = "Member No: " & rdr("custom_member_no").ToString
                End If


                ' The optional A4 title sits after (L!R) with nothing before it, on a line of its
                ' own above the contact rows.
                If WELSALIXAdmin3x.varTitleForA4 <> "" Then
                    result &= "(L!R)" & WELSALIXAdmin3x.varTitleForA4 & vbNewLine
                End If
                result &= tmp_contact & "(L!R)" & If(WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 1", "Receipt no: " & transno, "") & vbNewLine
                result &= tmp_phone & "(L!R)" & If(WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 1", "Date: " & transdate, "") & vbNewLine
                result &= tmp_email & "(L!R)" & If(WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 1", "Opened By: " & WELSALIX3x.getAdminUserCodeFromAdminID(rdr("personid")).ToString, "") & vbNewLine
                result &= tmp_memberno_line & "(L!R)" & vbNewLine
                ' Insert By appears only when varHeaderInsertBy is set. It passes the insertby
                ' column through the same user-code lookup that Opened By uses.
                result &= If(WELSALIXAdmin3x.varHeaderInsertBy, "Insert By: " & WELSALIX3x.getAdminUserCodeFromAdminID(rdr("insertby")).ToString, "") & "(L!R)" & If(WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 1", "Payment Type: " & paymenttype, "") & vbNewLine


                ' Pickup, warranty and service dates appear only when the earlier parsing kept
                ' them. Each is written as a left part with an empty right part.
                If duedate <> "" Then
                    result &= duedate & "(L!R)" & vbNewLine
                End If

                If _warranty <> "" Then
                    result &= _warranty & "(L!R)" & vbNewLine
                End If

                If _servicedate <> "" Then
                    result &= _servicedate & "(L!R)" & vbNewLine
                End If

                ' tableno is tested with Val, so a null or non-numeric value counts as zero and
                ' hides the line. The printed value is the joined pos_layout_name, not the number.
                If WELSALIXAdmin3x.varHeaderTableNo = True Then
                    If Val(rdr("tableno").ToString) > 0 Then
                        result &= "Table no: " & rdr("pos_layout_name").ToString & vbNewLine
                    End If
                End If

                ' The pax count is read from the customerid column of pos and printed only when it
                ' is a positive number.
                If WELSALIXAdmin3x.varHeaderPax = True Then
                    If Val(rdr("customerid").ToString) > 0 Then
                        result &= "Pax: " & rdr("customerid").ToString & vbNewLine
                    End If
                End If
                result &= " " & vbNewLine
            End If

            ' The header reader must be closed here, before another reader opens on the same
            ' connection, because a SqlConnection without multiple active result sets allows only
            ' one open reader at a time. Everything after this point uses the local copies taken
            ' from it.
            rdr.Close()


            ' Picks the most recent job sheet linked to this transaction by refuuid, skipping rows
            ' whose offline column is '3'. A separate adapter is used, so the shared command keeps
            ' its own text and parameters. The summary prints job number and date; the detail adds
            ' optician, frame, lenses and remark.
            If WELSALIXAdmin3x.varPrintJobSumm Or WELSALIXAdmin3x.varPrintJobDtl Then
                Dim jbstr As String = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc;"
                Dim dtjob As New DataTable
                Dim aradp As SqlClient.SqlDataAdapter = getAdp(jbstr)
                aradp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                aradp.Fill(dtjob)
                If dtjob.Rows.Count > 0 Then
                    If WELSALIXAdmin3x.varPrintJobSumm Then
                        result = result + "Job No.: " + dtjob.Rows(0)("jobno") + vbNewLine
                        result = result + "Job Date: " + dtjob.Rows(0)("jobdate") + vbNewLine
                    End If
                    If WELSALIXAdmin3x.varPrintJobDtl Then
                        ' The optician is stored as an admin uuid and is converted to a user code
                        ' for display.
                        result &= "Optician: " & WELSALIXAdmin3x_local.getUserCode_Table(dtjob.Rows(0)("optician_admin_uuid")) & vbNewLine
                        result = result + "Frame: " + dtjob.Rows(0)("frame") + vbNewLine
                        result = result + "Lenses: " + dtjob.Rows(0)("lenses") + vbNewLine
                        result = result + "Remark: " + dtjob.Rows(0)("remark") + vbNewLine
                    End If
                    result &= " " & vbNewLine
                End If
            End If


            ' Picks the most recent event linked to the transaction through doc_event, with the
            ' same offline filter. Subject and time are printed, and the event body is added only
            ' when varPrintAppDtl is also set.
            If WELSALIXAdmin3x.varPrintAppSumm Then
                Dim appstr As String = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) order by events_time desc;"
                Dim dtapp As New DataTable
                Dim aradp As SqlClient.SqlDataAdapter = getAdp(appstr)
                aradp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                aradp.Fill(dtapp)
                If dtapp.Rows.Count > 0 Then
                    result = result + "Appointment: " + dtapp.Rows(0)("subject") + vbNewLine
                    result = result + "App Date: " + dtapp.Rows(0)("events_time") + vbNewLine
                    If WELSALIXAdmin3x.varPrintAppDtl Then
                        result = result + "Desc: " + dtapp.Rows(0)("events_body") + vbNewLine
                    End If
                    result &= " " & vbNewLine
                End If
            End If

            ' grandtotal accumulates price times quantity for every line read, and totaldiscount
            ' accumulates the line discounts. Both feed the footer calculations further down.
            Dim grandtotal As Decimal = 0
            Dim totaldiscount As Decimal = 0

            ' Overwritten on every detail row, so after the loops it holds the instruction of the
            ' category of the last row read. It is printed once near the end of the payment
            ' section.
            Dim itemsetinstruction As String = ""

            Dim categorydictionary As New Dictionary(Of String, String)

            ' Category mode first collects the distinct categories on this transaction. It then
            ' runs one detail query per category, and each category gets its own title, column row
            ' and rule.
            If WELSALIXAdmin3x.varCategorizeItem Then
                cmd.CommandText = "Select c.category, c.categoryuuid From posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid = @posuuid group by c.categoryuuid, c.category"
                rdr = cmd.ExecuteReader
                While rdr.Read
                    ' The grouped query returns each category once, keyed by categoryuuid. Lines
                    ' whose item has no category produce a null uuid, which ToString turns into an
                    ' empty key, and that key selects the "is null" filter below.
                    categorydictionary.Add(rdr("categoryuuid").ToString, rdr("category").ToString)
                End While
                rdr.Close()

                ' Added once and reused: only its Value changes from one category to the next.
                Dim categoryparam As SqlParameter = cmd.Parameters.AddWithValue("@categoryuuid", "")

                For Each _dic In categorydictionary
                    result &= "Category : " & _dic.Value & vbNewLine
                    result &= "NO|ITEM|QTY|UNIT|PRICE|TOTAL|DISC|NETT" & vbNewLine
                    result &= "drawline" & vbNewLine

                    Dim where_categoryuuid As String = ""
                    ' For the empty key the SQL uses "is null" rather than comparing against a
                    ' parameter, because an equality test never matches NULL in SQL. In that case
                    ' the parameter keeps its previous value, and the query text simply does not
                    ' refer to it.
                    If Not _dic.Key = "" Then
                        categoryparam.Value = _dic.Key
                        where_categoryuuid = " and c.categoryuuid=@categoryuuid "
                    Else
                        where_categoryuuid = " and c.categoryuuid is null "
                    End If


                    ' Lines are ordered by itemid_drink, so the printed order follows that column.
                    cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid From posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " &
                        " Where posdetail.posuuid = @posuuid " & where_categoryuuid & " order by posdetail.itemid_drink"
                    rdr = cmd.ExecuteReader

                    Dim rindx As Integer = 0

                    While rdr.Read
                        ' Every field has single quotes stripped before it is passed on. The
                        ' numeric fields are then read with Val, which stops at the first
                        ' character it cannot parse and gives 0 for empty text.
                        Dim itemuuid As String = rdr("itemuuid").ToString.Replace("'", "")


                        ' The line total is computed here, not read from the database. For price
                        ' 12.50 and quantity 3 it is Val("12.50") * Val("3") = 37.5, kept as the
                        ' string "37.5" and passed both to the line renderer and to the running
                        ' sum.
                        Dim itemtotal As String = (Val(rdr("price").ToString.Replace("'", "")) * Val(rdr("itemqty").ToString.Replace("'", ""))).ToString
                        Dim itemprice As String = rdr("price").ToString.Replace("'", "")
                        Dim itemqty As String = rdr("itemqty").ToString.Replace("'", "")
                        Dim itemcode As String = rdr("itemcode").ToString.Replace("'", "")
                        Dim itemdesc As String = rdr("itemdesc").ToString.Replace("'", "")
                        Dim tmp_posudetail_remark As String = rdr("remark").ToString.Replace("'", "")
                        Dim serialno As String = rdr("serialno").ToString.Replace("'", "")
                        Dim itemdisc As String = rdr("discount").ToString.Replace("'", "")
                        Dim unitname As String = rdr("unitname").ToString.Replace("'", "")
                        Dim itemoption As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_pos_option, rdr("posdetailuuid").ToString.Replace("'", ""))
                        itemsetinstruction = rdr("instruction").ToString.Replace("'", "")
                        Dim itemvoucher As String = rdr("voucher").ToString.Replace("'", "")
                        Dim posdetail_uuid As String = rdr("posdetailuuid").ToString.Replace("'", "")
                        Dim posdetail_customer As String = rdr("adminuuid").ToString.Replace("'", "")
                        Dim setidstr As String = rdr("setid").ToString.Replace("'", "")

                        Dim tmp_rindx As String = ""

                        ' Lines with setid "1" get no running number, so they print under the
                        ' numbered line before them. For setid values 0, 1, 1, 0 the numbers
                        ' passed on are "1", "", "", "2".
                        If setidstr = "1" Then
                            tmp_rindx = ""
                        Else
                            rindx = rindx + 1
                            tmp_rindx = rindx.ToString
                        End If

                        ' prepareReceiptString_itemDtl receives every field of the line together
                        ' with type, and returns the text appended for that line. The numbering
                        ' decided above is passed as its first argument.
                        result &= prepareReceiptString_itemDtl(tmp_rindx, posuuid, itemuuid, itemtotal, itemprice, itemqty, itemcode, itemdesc, tmp_posudetail_remark, serialno, itemdisc, unitname, itemoption, itemsetinstruction, itemvoucher, posdetail_uuid, type, posdetail_customer, setidstr)

                        ' Set lines are summed like any other line, so their amounts count toward
                        ' the totals whether or not they carry a number.
                        totaldiscount = totaldiscount + CDec(Val(itemdisc))
                        grandtotal = grandtotal + Val(itemtotal)
                    End While
                    rdr.Close()
                Next
            Else


                ' Non-category mode runs the same detail query without the category filter, with a
                ' single column header for the whole list.
                cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, " &
                    " c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid From posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " &
                    " Where posdetail.posuuid = @posuuid order by posdetail.itemid_drink"
                rdr = cmd.ExecuteReader

                result &= "NO|ITEM|QTY|UNIT|PRICE|TOTAL|DISC|NETT" & vbNewLine
                result &= "drawline" & vbNewLine

                Dim rindx As Integer = 0
                While rdr.Read
                    Dim itemuuid As String = rdr("itemuuid").ToString.Replace("'", "")
                    Dim itemtotal As String = (Val(rdr("price").ToString.Replace("'", "")) * Val(rdr("itemqty").ToString.Replace("'", ""))).ToString
                    Dim itemprice As String = rdr("price").ToString.Replace("'", "")
                    Dim itemqty As String = rdr("itemqty").ToString.Replace("'", "")
                    Dim itemcode As String = rdr("itemcode").ToString.Replace("'", "")
                    Dim itemdesc As String = rdr("itemdesc").ToString.Replace("'", "")
                    Dim tmp_posudetail_remark As String = rdr("remark").ToString.Replace("'", "")
                    Dim serialno As String = rdr("serialno").ToString.Replace("'", "")
                    Dim itemdisc As String = rdr("discount").ToString.Replace("'", "")
                    Dim unitname As String = rdr("unitname").ToString.Replace("'", "")
                    Dim itemoption As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_pos_option, rdr("posdetailuuid").ToString.Replace("'", ""))
                    itemsetinstruction = rdr("instruction").ToString.Replace("'", "")
                    Dim itemvoucher As String = rdr("voucher").ToString.Replace("'", "")
                    Dim posdetail_uuid As String = rdr("posdetailuuid").ToString.Replace("'", "")
                    Dim posdetail_customer As String = rdr("adminuuid").ToString.Replace("'", "")
                    Dim setidstr As String = rdr("setid").ToString.Replace("'", "")

                    Dim tmp_rindx As String = ""

                    If setidstr = "1" Then
                        tmp_rindx = ""
                    Else
                        rindx = rindx + 1
                        tmp_rindx = rindx.ToString
                    End If
                    result &= prepareReceiptString_itemDtl(tmp_rindx, posuuid, itemuuid, itemtotal, itemprice, itemqty, itemcode, itemdesc, tmp_posudetail_remark, serialno, itemdisc, unitname, itemoption, itemsetinstruction, itemvoucher, posdetail_uuid, type, posdetail_customer, setidstr)
                    ' In this mode every line is followed by a dashed separator, which category
                    ' mode does not add.
                    result &= "drawdashedline" & vbNewLine

                    totaldiscount = totaldiscount + CDec(Val(itemdisc))
                    grandtotal = grandtotal + Val(itemtotal)

                End While
                rdr.Close()
            End If

            ' Attached items are listed after the lines as eight-field rows with the text in the
            ' ITEM column. A failed fill shows the error in a message box and leaves the table
            ' empty, so the section is skipped and the receipt is still built.
            If WELSALIXAdmin3x.varPosAttach = True Then
                Dim dtatt As New DataTable
                Dim strcusatt As String = ""
                strcusatt = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
                Dim atradp As SqlDataAdapter = getAdp(strcusatt)
                atradp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                Try
                    atradp.Fill(dtatt)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                If dtatt.Rows.Count > 0 Then
                    result &= "|Attached Items List||||||" & vbNewLine
                    For Each row As DataRow In dtatt.Rows
                        result &= "drawdashedline" & vbNewLine
                        result &= "|" & row("attach_dtl").ToString & "||||||" & vbNewLine
                    Next
                End If
            End If

            '------------------------------------ CUSTOMER LOCKER ------------------------------------

            If WELSALIXAdmin3x.varCustomerLocker = True And customeruuid <> "" Then
                Dim dtlocker As New DataTable
                Dim strguest As String = ""
                Dim aradp As SqlDataAdapter

                ' Lists items held in the customer's locker whose date_end is null, empty, earlier
                ' than the fixed cutoff in the query, or in a year before 2010. The current time
                ' is written into the SQL text as the COALESCE fallback. Each row prints the
                ' quantity followed by "x" in the NO column and the item code in the ITEM column.
                strguest = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year,CONVERT(nvarchar(50), COALESCE(cl.date_end,'" + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "'), 20)) <'2010');"
                aradp = getAdp(strguest)
                aradp.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
                Try
                    aradp.Fill(dtlocker)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                If dtlocker.Rows.Count > 0 Then
                    result &= "|List Of Items In Locker||||||" & vbNewLine
                    For Each row As DataRow In dtlocker.Rows
                        result &= "drawdashedline" & vbNewLine
                        result &= row("qty").ToString() + "x|" + row("itemcode").ToString() + "||||||" & vbNewLine
                    Next
                End If

            End If

            ' The payment row is read without checking Read, so the A4 footer expects a
            ' pos_payment row to exist, and only the first payment row is used. The discount
            ' column here is the transaction-level extra discount, separate from the line
            ' discounts.
            cmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount From pos_payment p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid = @posuuid"
            rdr = cmd.ExecuteReader
            rdr.Read()

            Dim paidamount As Decimal = Val(rdr("paidamount").ToString.Replace("'", ""))
            Dim discount As Decimal = Val(rdr("discount").ToString.Replace("'", ""))
            Dim voucher As Double = Val(rdr("voucher").ToString.Replace("'", ""))



            ' Worked chain: line totals of 120.00 with line discounts of 20.00 give
            ' grandgrandtotal 100.00. An extra discount of 5.00 then gives subtotal 95.00, which
            ' is the base for the service charge and then for the tax.
            Dim grandgrandtotal As Decimal = grandtotal - totaldiscount
            Dim nettotal As Decimal = 0
            Dim subtotal As Decimal = grandgrandtotal - discount

            Dim gototal As Decimal = 0
            Dim servicechargeamount_decimal As Decimal = 0
            servicecharge = ""

            servicechargeamt = rdr("s_charge_amount").ToString
            Dim servicechargeamt_decimal As Decimal = Val(servicechargeamt)

            ' A service charge is applied only when its amount is positive. "Percentage" means a
            ' share of subtotal, so 10 on a subtotal of 95.00 adds 9.50 and is labelled "10%". Any
            ' other type adds the amount itself and is labelled with that number. The sum is then
            ' passed through roundup with a 0.05 step.
            If servicechargeamt_decimal > 0 Then
                If rdr("s_charge_type").ToString = "Percentage" Then
                    servicechargeamount_decimal = Val(subtotal) * servicechargeamt_decimal / 100
                    servicecharge = rdr("s_charge_amount").ToString & "%"
                Else
                    servicechargeamount_decimal = servicechargeamt_decimal
                    servicecharge = rdr("s_charge_amount").ToString
                End If

                gototal = roundup(subtotal + servicechargeamount_decimal, 0.05)

                nettotal = roundup(subtotal + servicechargeamount_decimal, 0.05)
            Else
                ' Without a service charge, subtotal passes through unchanged and is not rounded
                ' until after the tax step.
                nettotal = subtotal
            End If

            ' beforetax fixes the amount the tax is computed on, so the tax step starts from the
            ' figure after the service charge.
            Dim beforetax As Decimal = nettotal


            Dim otaxamount_decimal As Decimal = 0
            otaxtype = ""

            Dim ogototal As Decimal = 0
            otaxamount = rdr("otax_amount").ToString

            otaxamount_decimal = Val(otaxamount)

            ' The tax step runs only when otax_amount is positive. Percentage types get a "%"
            ' label and other types show the amount. Inclusive types go through tax_calc_inclu and
            ' the rest through tax_add. Both receive otaxtype_id, and the value left in it after
            ' the call becomes ogototal, the tax amount shown in the footer.
            If otaxamount_decimal > 0 Then

                If rdr("otax_type").ToString = "Percentage" Or rdr("otax_type").ToString = "Inclusive Percent" Then
                    otaxtype = rdr("otax_amount").ToString & "%"
                Else
                    otaxtype = rdr("otax_amount").ToString
                End If

                Dim otaxtype_id As String = ""

                If rdr("otax_type").ToString = "Inclusive Percent" Or rdr("otax_type").ToString = "Inclusive Percent" Then
                    nettotal = tax_calc_inclu(Val(beforetax), otaxtype_id, otaxtype)
                Else
                    nettotal = tax_add(Val(beforetax), otaxtype_id, otaxtype)
                End If

                ogototal = otaxtype_id

            Else
                nettotal = beforetax
            End If

            ' The final payable amount is passed through roundup with a 0.05 step whether or not
            ' tax or a service charge applied.
            nettotal = roundup(nettotal, 0.05)

            If WELSALIXAdmin3x.varReceiptA4 Then
                If type.PaymentInfo Then
                    ' Convert.ToInt64 on a Decimal rounds to the nearest whole number, with ties
                    ' going to the even number, so 100.50 is spelled as 100 and 101.50 as 102. The
                    ' spelled amount is based on grandgrandtotal, the total after line discounts,
                    ' not on the final nett amount.
                    Dim tmp_ct As Int64 = Convert.ToInt64(grandgrandtotal)
                    Dim tmp_spell As New Converter(tmp_ct, Converter.ConvertStyle.English)
                    Dim spell As String = tmp_spell.Convert() 'this is how you get numbers converted to spellings
                    If spell <> "" Then
                        spell = spell & " only"
                    End If

                    result &= "drawline" & vbNewLine
                    ' The totals row is "|||||" followed by three values. The five empty cells put
                    ' grandtotal, totaldiscount and grandgrandtotal under the TOTAL, DISC and NETT
                    ' columns of the eight-column header. The later footer rows use the same
                    ' padding, with the label under TOTAL and the value under NETT.
                    result &= "|||||" & grandtotal.ToString("0.00") & "|" & totaldiscount.ToString("0.00") & "|" & grandgrandtotal.ToString("0.00") & vbNewLine
                    result &= "drawline" & vbNewLine
                    result &= spell & vbNewLine
                    result &= "drawline" & vbNewLine


                    ' Each footer row is controlled by its own setting, so any of them can be left
                    ' out without changing the figures shown by the others.
                    If WELSALIXAdmin3x.varFooterExtraDisc Then
                        result &= "|||||Extra Disc||" & discount.ToString("0.00") & vbNewLine
                    End If


                    If WELSALIXAdmin3x.varFooterSrvc Then
                        ' The service charge label is configurable, and varFooterSrvcDesc appends
                        ' the rate in brackets, for example "(10%)".
                        result &= "|||||" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & servicecharge & ")", "") & "||" & servicechargeamount_decimal.ToString("0.00") & vbNewLine
                    End If


                    ' Inclusive tax is labelled "Inclusive Of" because it is already contained in
                    ' the amounts; exclusive tax is shown as a line of its own. Both rows show
                    ' ogototal.
                    If WELSALIXAdmin3x.varFooterTax Then
                        If rdr("otax_type").ToString = "Inclusive Percent" Or rdr("otax_type").ToString = "Inclusive Amount" Then
                            result &= "|||||Inclusive Of " & WELSALIXAdmin3x.varTaxLabel & " (" & otaxtype & ")||" & ogototal.ToString("0.00") & vbNewLine
                        Else
                            result &= "|||||" & WELSALIXAdmin3x.varTaxLabel & " (" & otaxtype & ")||" & ogototal.ToString("0.00") & vbNewLine
                        End If
                    End If


                    ' Round Up shows what is left of nettotal after subtracting the rounded
                    ' grandgrandtotal less the extra discount, the service charge and, for
                    ' exclusive tax, the tax. With grandgrandtotal 100.00, discount 0, service
                    ' charge 10.00, exclusive tax 6.60 and nettotal 116.60, the line shows 0.00;
                    ' if nettotal came back as 116.65 it would show 0.05. Inclusive tax is not
                    ' subtracted because it already sits inside the other figures. A zero or
                    ' negative nettotal shows 0.00.
                    If WELSALIXAdmin3x.varFooterRoundUp Then

                        If nettotal <= 0 Then
                            result &= "|||||Round Up||0.00" & vbNewLine
                        Else
                            If rdr("otax_type").ToString = "Inclusive Percent" Or rdr("otax_type").ToString = "Inclusive Amount" Then
                                result &= "|||||Round Up||" & ((nettotal - (Math.Round(grandgrandtotal, 2, MidpointRounding.AwayFromZero) - discount)) - servicechargeamount_decimal).ToString("0.00") & vbNewLine
                            Else
                                result &= "|||||Round Up||" & ((nettotal - (Math.Round(grandgrandtotal, 2, MidpointRounding.AwayFromZero) - discount) - ogototal) - servicechargeamount_decimal).ToString("0.00") & vbNewLine
                            End If
                        End If
                    End If


                    '------------------------------------------------
                    If WELSALIXAdmin3x.varFooterNett Then
                        result &= "drawline" & vbNewLine
                        result &= "|||||Nett||" & nettotal.ToString("0.00") & vbNewLine
                    End If

                    ' For voucher payments the voucher value is listed, and the rest of the paid
                    ' amount is shown as cash. Paid 50.00 with a 20.00 voucher shows Cash 30.00.
                    If paymenttype = "Voucher" Then
                        result &= "|||||Voucher||" & voucher.ToString("0.00") & vbNewLine
                        result &= "|||||Cash||" & (paidamount - voucher).ToString("0.00") & vbNewLine
                    End If

                    If WELSALIXAdmin3x.varFooterTendered Then
                        result &= "|||||Tendered||" & paidamount.ToString("0.00") & vbNewLine
                    End If

                    ' Change is calculated only for cash with a positive nett amount; paid 120.00
                    ' against nett 116.60 gives 3.40. Other payment types show 0.00. endlinenow is
                    ' written after the change row whenever that row is enabled.
                    If WELSALIXAdmin3x.varFooterChange Then
                        If paymenttype = "Cash" And nettotal > 0 Then
                            result &= "|||||Change||" & (paidamount - nettotal).ToString("0.00") & vbNewLine
                        Else
                            result &= "|||||Change||0.00" & vbNewLine
                        End If
                        result &= "endlinenow" & vbNewLine
                    End If


                    ' Non-cash payments get a reference line. Card payments print cc_no after
                    ' "last 4 digits", cheques print check_no, and other non-cash types add only a
                    ' blank line.
                    If rdr("payment_type").ToString <> "Cash" Then
                        result &= " " & vbNewLine
                        If rdr("payment_type").ToString = "Credit Card" Then
                            result &= "last 4 digits : " & rdr("cc_no").ToString & vbNewLine

                        ElseIf rdr("payment_type").ToString = "Debit Card" Then
                            result &= "last 4 digits : " & rdr("cc_no").ToString & vbNewLine

                        ElseIf rdr("payment_type").ToString = "Cheque" Then
                            result &= "Cheque No : " & rdr("check_no").ToString & vbNewLine
                        End If
                    End If

                    ' Printed once, taken from the last detail row read, so the instruction shown
                    ' belongs to the category of the final line.
                    If itemsetinstruction <> "" Then
                        result &= itemsetinstruction & vbNewLine
                    End If

                    result &= " " & vbNewLine

                    ' When the cash paid is below the nett amount, the footer follows the
                    ' order-receipt setting; otherwise it follows the normal receipt setting. Both
                    ' print the same configured footer text. Each line feed in that text becomes
                    ' (R!F) plus a new line, and the last line gets (R!F) too, so every footer
                    ' line carries the marker.
                    If paidamount < nettotal And rdr("payment_type").ToString = "Cash" Then
                        If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                            result &= WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "(R!F)" & vbNewLine) & "(R!F)" & vbNewLine
                        End If
                    Else
                        If WELSALIXAdmin3x.varFooterAtReceipt Then
                            result &= WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "(R!F)" & vbNewLine) & "(R!F)" & vbNewLine
                        End If
                    End If
                End If
            Else
                ' This footer uses the four-field row form "|label||value" instead of the
                ' five-cell padding used above.
                If type.PaymentInfo Then
                    result &= "drawline" & vbNewLine

                    If WELSALIXAdmin3x.varFooterTotal Then
                        result &= "|Total||" & grandtotal.ToString("0.00") & vbNewLine
                    End If

                    If WELSALIXAdmin3x.varFooterDisc Then
                        result &= "|" & WELSALIXAdmin3x.varFooterDiscText & "||" & totaldiscount.ToString("0.00") & vbNewLine
                    End If

                    If WELSALIXAdmin3x.varFooterGrand Then
                        result &= "|Grand||" & grandgrandtotal.ToString("0.00") & vbNewLine
                    End If

                    If WELSALIXAdmin3x.varFooterExtraDisc Then
                        result &= "|Extra Disc||" & discount.ToString("0.00") & vbNewLine
                    End If


                    If WELSALIXAdmin3x.varFooterSrvc Then
                        result &= "|" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & servicecharge & ")", "") & "||" & servicechargeamount_decimal.ToString("0.00") & vbNewLine
                    End If


                    'Inclusive Percent
                    'Inclusive Amount
                    'Percentage
                    If WELSALIXAdmin3x.varFooterTax Then
                        If rdr("otax_type").ToString = "Inclusive Percent" Or rdr("otax_type").ToString = "Inclusive Amount" Then
                            result &= "|Inclusive Of " & WELSALIXAdmin3x.varTaxLabel & " (" & otaxtype & ")||" & ogototal.ToString("0.00") & vbNewLine
                        Else
                            result &= "|" & WELSALIXAdmin3x.varTaxLabel & " (" & otaxtype & ")||" & ogototal.ToString("0.00") & vbNewLine
                        End If
                    End If

                    If WELSALIXAdmin3x.varFooterRoundUp Then

                        If nettotal <= 0 Then
                            result &= "|Round Up||0.00" & vbNewLine
                        Else
                            If rdr("otax_type").ToString = "Inclusive Percent" Or rdr("otax_type").ToString = "Inclusive Amount" Then
                                result &= "|Round Up||" & ((nettotal - (Math.Round(grandgrandtotal, 2, MidpointRounding.AwayFromZero) - discount)) - servicechargeamount_decimal).ToString("0.00") & vbNewLine
                            Else
                                result &= "|Round Up||" & ((nettotal - (Math.Round(grandgrandtotal, 2, MidpointRounding.AwayFromZero) - discount) - ogototal) - servicechargeamount_decimal).ToString("0.00") & vbNewLine
                            End If
                        End If
                    End If

                    If WELSALIXAdmin3x.varFooterNett Then
                        result &= "drawline" & vbNewLine
                        result &= "|Nett||" & nettotal.ToString("0.00") & vbNewLine
                    End If

                    If paymenttype = "Voucher" Then
                        result &= "|Voucher||" & voucher.ToString("0.00") & vbNewLine
                        result &= "|Cash||" & (paidamount - voucher).ToString("0.00") & vbNewLine
                    End If

                    If WELSALIXAdmin3x.varFooterTendered Then
                        result &= "|Tendered||" & paidamount.ToString("0.00") & vbNewLine
                    End If

                    If WELSALIXAdmin3x.varFooterChange Then
                        If paymenttype = "Cash" And nettotal > 0 Then
                            result &= "|Change||" & (paidamount - nettotal).ToString("0.00") & vbNewLine
                        Else
                            result &= "|Change||0.00" & vbNewLine
                        End If
                        result &= "endlinenow" & vbNewLine
                    End If

                    If rdr("payment_type").ToString <> "Cash" Then
                        result &= " " & vbNewLine
                        If rdr("payment_type").ToString = "Credit Card" Then
                            result &= "last 4 digits : " & rdr("cc_no").ToString & vbNewLine

                        ElseIf rdr("payment_type").ToString = "Debit Card" Then
                            result &= "last 4 digits : " & rdr("cc_no").ToString & vbNewLine

                        ElseIf rdr("payment_type").ToString = "Cheque" Then
                            result &= "Cheque No : " & rdr("check_no").ToString & vbNewLine
                        End If
                    End If

                    If itemsetinstruction <> "" Then
                        result &= itemsetinstruction & vbNewLine
                    End If

                    result &= " " & vbNewLine

                    If paidamount < nettotal And rdr("payment_type").ToString = "Cash" Then
                        If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                            result &= WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "(R!F)" & vbNewLine) & "(R!F)" & vbNewLine
                        End If
                    Else
                        If WELSALIXAdmin3x.varFooterAtReceipt Then
                            result &= WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "(R!F)" & vbNewLine) & "(R!F)" & vbNewLine
                        End If
                    End If
                End If
            End If

            ' Closes the payment reader. The footer lines above read payment_type, cc_no, check_no
            ' and otax_type from it, so it has to stay open until here.
            rdr.Close()

        Else
            '-------------------------------------------------------------------------------------------
            '--------------------------------- PORTRAIT RECEIPT --------------------------------------
            '-------------------------------------------------------------------------------------------

            Dim tmp_align_pfooter As String = "(P!C)"

            ' Alignment marker appended to each portrait header and transaction line: "(P!C)" by
            ' default, nothing for "Left" and "(P!R)" for "Right". Any other setting value keeps
            ' the centred default.
            If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                tmp_align_pfooter = ""
            ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                tmp_align_pfooter = "(P!R)"
            End If
            ' Portrait headers put each configured line on its own row with the alignment marker,
            ' instead of the A4 left/right split.
            If type.Header Then
                If WELSALIXAdmin3x.varReceiptHeaderCustom Then
                    If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                        result &= WELSALIXAdmin3x.varReceiptHeader1 & tmp_align_pfooter & vbNewLine
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                        result &= WELSALIXAdmin3x.varReceiptHeader2 & tmp_align_pfooter & vbNewLine
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                        result &= WELSALIXAdmin3x.varReceiptHeader3 & tmp_align_pfooter & vbNewLine
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                        result &= WELSALIXAdmin3x.varReceiptHeader4 & tmp_align_pfooter & vbNewLine
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                        result &= WELSALIXAdmin3x.varReceiptHeader5 & tmp_align_pfooter & vbNewLine
                    End If
                Else
                    ' The stored address is split on whichever line break it contains. CR LF is
                    ' tested first, so a CR LF pair is replaced as a whole rather than leaving a
                    ' stray CR. Every resulting line, including the last, ends with the alignment
                    ' marker.
                    If WELSALIX3x.headeraddr <> "" Then
                        If WELSALIX3x.headeraddr.Contains(vbNewLine) Then
                            result = WELSALIX3x.headeraddr.Replace(vbNewLine, tmp_align_pfooter & vbNewLine) & tmp_align_pfooter & vbNewLine
                        ElseIf WELSALIX3x.headeraddr.Contains(vbLf) Then
                            result = WELSALIX3x.headeraddr.Replace(vbLf, tmp_align_pfooter & vbNewLine) & tmp_align_pfooter & vbNewLine
                        ElseIf WELSALIX3x.headeraddr.Contains(vbCr) Then
                            result = WELSALIX3x.headeraddr.Replace(vbCr, tmp_align_pfooter & vbNewLine) & tmp_align_pfooter & vbNewLine
                        End If
                    End If
                End If

                If (WELSALIXAdmin3x.varHeaderGSTNo = True And WELSALIXAdmin3x.varGSTNo <> "") Then
                    result &= WELSALIXAdmin3x.varTaxLabel & " No.:" & WELSALIXAdmin3x.varGSTNo & tmp_align_pfooter & vbNewLine
                End If
            End If

            result &= " " & vbNewLine

            ' Portrait transaction info prints each item on its own aligned line. Receipt number,
            ' date, opener and payment type always appear here, whatever the layout setting.
            If type.TransInfo Then
                If duedate <> "" Then
                    result &= duedate & tmp_align_pfooter & vbNewLine
                End If

                If _warranty <> "" Then
                    result &= _warranty & tmp_align_pfooter & vbNewLine
                End If

                If _servicedate <> "" Then
                    result &= _servicedate & tmp_align_pfooter & vbNewLine
                End If

                If WELSALIXAdmin3x.varReceiptContactName Then
                    If companyname <> "" Then
                        ' Same lookup by company name as in the A4 branch, but each balance goes
                        ' on a separate aligned line.
                        result &= "Contact: " & rdr("comname").ToString & tmp_align_pfooter & vbNewLine

                        Dim _contactuuid = contact_dll.selectContactbyname_returnuuid(rdr("comname").ToString())

                        If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
                            Dim _rep As String = contact_dll.getMemberRedeemBalance(_contactuuid)
                            If Val(_rep) > 0 Then
                                result &= "Redeem Left: " & _rep & tmp_align_pfooter & vbNewLine
                            End If
                        End If

                        If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then
                            Dim _pc As String = contact_dll.getMemberCreditBalance(_contactuuid)
                            If Val(_pc) > 0 Then
                                result &= "Prepaid Left: " & _pc & tmp_align_pfooter & vbNewLine
                            End If
                        End If
                    End If
                End If

                If WELSALIXAdmin3x.varReceiptContactPhoneNo Then
                    If phoneno <> "" Then
                        result &= "Phone: " & phoneno & tmp_align_pfooter & vbNewLine
                    End If
                End If

                If WELSALIXAdmin3x.varReceiptContactEmail Then
                    If email <> "" Then
                        result &= "Email: " & email & tmp_align_pfooter & vbNewLine
                    End If
                End If

                ' Member number is taken from the joined customer row and printed only when it is
                ' not empty.
                Dim tmp_custom_member_no As String = rdr("custom_member_no").ToString
                If tmp_custom_member_no <> "" Then
                    result &= "Member No: " & rdr("custom_member_no").ToString & tmp_align_pfooter & vbNewLine
                End If

                result &= " " & vbNewLine

                result &= "Receipt no: " & transno & tmp_align_pfooter & vbNewLine
                result &= "Date: " & transdate & tmp_align_pfooter & vbNewLine


                If WELSALIXAdmin3x.varHeaderTableNo = True Then
                    If Val(rdr("tableno").ToString) > 0 Then
                        result &= "Table no: " & rdr("pos_layout_name").ToString & tmp_align_pfooter & vbNewLine
                    End If
                End If

                If WELSALIXAdmin3x.varHeaderPax = True Then
                    If Val(rdr("customerid").ToString) > 0 Then
                        result &= "Pax: " & rdr("customerid").ToString & tmp_align_pfooter & vbNewLine
                    End If
                End If

                result &= "Opened By: " & WELSALIX3x.getAdminUserCodeFromAdminID(rdr("personid")).ToString & tmp_align_pfooter & vbNewLine

                If WELSALIXAdmin3x.varHeaderInsertBy Then
                    result &= "Insert By: " & WELSALIX3x.getAdminUserCodeFromAdminID(rdr("insertby")).ToString & tmp_align_pfooter & vbNewLine
                End If

                result &= "Payment Type: " & paymenttype & tmp_align_pfooter & vbNewLine

                ' The status line is left out when the column is empty or holds "None".
                If receipt_status <> "" And receipt_status <> "None" Then
                    result &= "Status: " & receipt_status & tmp_align_pfooter & vbNewLine
                End If

                result &= " " & vbNewLine
            End If

            ' Closed for the same one-reader-per-connection reason as in the A4 branch. This
            ' happens even when TransInfo is off, because the header row was read in any case.
            rdr.Close()

            If WELSALIXAdmin3x.varPrintJobSumm Or WELSALIXAdmin3x.varPrintJobDtl Then
                ' Same job sheet lookup as the A4 branch, with the alignment marker added to each
                ' line.
                Dim jbstr As String = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc;"
                Dim dtjob As New DataTable
                Dim aradp As SqlClient.SqlDataAdapter = getAdp(jbstr)
                aradp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                aradp.Fill(dtjob)
                If dtjob.Rows.Count > 0 Then
                    If WELSALIXAdmin3x.varPrintJobSumm Then
                        result = result + "Job No.: " + dtjob.Rows(0)("jobno") + tmp_align_pfooter + vbNewLine
                        result = result + "Job Date: " + dtjob.Rows(0)("jobdate") + tmp_align_pfooter + vbNewLine
                    End If
                    If WELSALIXAdmin3x.varPrintJobDtl Then
                        result &= "Optician: " & WELSALIXAdmin3x_local.getUserCode_Table(dtjob.Rows(0)("optician_admin_uuid")) & tmp_align_pfooter & vbNewLine
                        result = result + "Frame: " + dtjob.Rows(0)("frame") + tmp_align_pfooter + vbNewLine
                        result = result + "Lenses: " + dtjob.Rows(0)("lenses") + tmp_align_pfooter + vbNewLine
                        result = result + "Remark: " + dtjob.Rows(0)("remark") + tmp_align_pfooter + vbNewLine
                    End If
                    result &= " " & vbNewLine
                End If
            End If
            If WELSALIXAdmin3x.varPrintAppSumm Then
                ' Same appointment lookup as the A4 branch, with the alignment marker added to
                ' each line.
                Dim appstr As String = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) order by events_time desc;"
                Dim dtapp As New DataTable
                Dim aradp As SqlClient.SqlDataAdapter = getAdp(appstr)
                aradp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                aradp.Fill(dtapp)
                If dtapp.Rows.Count > 0 Then
                    result = result + "Appointment: " + dtapp.Rows(0)("subject") + tmp_align_pfooter + vbNewLine
                    result = result + "App Date: " + dtapp.Rows(0)("events_time") + tmp_align_pfooter + vbNewLine
                    If WELSALIXAdmin3x.varPrintAppDtl Then
                        result = result + "Desc: " + dtapp.Rows(0)("events_body") + tmp_align_pfooter + vbNewLine
                    End If
                    result &= " " & vbNewLine
                End If
            End If

            Dim totaltotal As Decimal = 0
            Dim totaldisc As Decimal = 0

            Dim itemsetinstruction As String = ""

            ' Each line read adds "itemuuid~~itemtotal~~itemqty" to this list, for example
            ' "ab12~~37.5~~3". The per-item tax calculation splits these entries later.
            Dim itemqtylist As New List(Of String)

            Dim categorydictionary As New Dictionary(Of String, String)

            If WELSALIXAdmin3x.varCategorizeItem Then
                cmd.CommandText = "Select c.category, c.categoryuuid From posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid = @posuuid group by c.categoryuuid, c.category"
                rdr = cmd.ExecuteReader
                While rdr.Read
                    categorydictionary.Add(rdr("categoryuuid").ToString, rdr("category").ToString)
                End While
                rdr.Close()

                Dim categoryparam As SqlParameter = cmd.Parameters.AddWithValue("@categoryuuid", "")

                For Each _dic In categorydictionary

                    ' Portrait category blocks use the four-column header QTY|ITEM|PRICE|TOTAL in
                    ' place of the eight A4 columns.
                    result &= "Category : " & _dic.Value & vbNewLine
                    result &= "QTY|ITEM|PRICE|TOTAL" & vbNewLine
                    result &= "drawline" & vbNewLine

                    Dim where_categoryuuid As String = ""
                    If Not _dic.Key = "" Then
                        categoryparam.Value = _dic.Key
                        where_categoryuuid = " and c.categoryuuid=@categoryuuid "
                    Else
                        where_categoryuuid = " and c.categoryuuid is null "
                    End If

                    ' Same detail query and category filter as in A4 category mode.
                    cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, " &
                        "c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid From posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " &
                        "Where posdetail.posuuid = @posuuid " & where_categoryuuid & " order by posdetail.itemid_drink"
                    rdr = cmd.ExecuteReader
                    Dim rindx As Integer = 0

                    Dim tmp_rindx As String = ""

                    While rdr.Read

                        Dim itemuuid As String = rdr("itemuuid").ToString.Replace("'", "")
                        Dim itemtotal As String = (Val(rdr("price").ToString.Replace("'", "")) * Val(rdr("itemqty").ToString.Replace("'", ""))).ToString
                        Dim itemprice As String = rdr("price").ToString.Replace("'", "")
                        Dim itemqty As String = rdr("itemqty").ToString.Replace("'", "")
                        Dim itemcode As String = rdr("itemcode").ToString.Replace("'", "")
                        Dim itemdesc As String = rdr("itemdesc").ToString.Replace("'", "")
                        Dim tmp_posudetail_remark As String = rdr("remark").ToString.Replace("'", "")
                        Dim serialno As String = rdr("serialno").ToString.Replace("'", "")
                        Dim itemdisc As String = rdr("discount").ToString.Replace("'", "")
                        Dim unitname As String = rdr("unitname").ToString.Replace("'", "")
                        Dim itemoption As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_pos_option, rdr("posdetailuuid").ToString.Replace("'", ""))
                        itemsetinstruction = rdr("instruction").ToString.Replace("'", "")
                        Dim itemvoucher As String = rdr("voucher").ToString.Replace("'", "")
                        Dim posdetail_uuid As String = rdr("posdetailuuid").ToString.Replace("'", "")
                        Dim posdetail_customer As String = rdr("adminuuid").ToString.Replace("'", "")
                        Dim setidstr As String = rdr("setid").ToString.Replace("'", "")

                        ' The entry is added before the hide check below. Hidden set lines
                        ' therefore still take part in per-item tax, even though they are left out
                        ' of the printed list and out of totaltotal and totaldisc.
                        itemqtylist.Add(itemuuid & "~~" & itemtotal & "~~" & itemqty)

                        tmp_rindx = ""
                        ' Portrait marks set lines with "--" instead of a number and passes "" for
                        ' ordinary lines, so portrait lines carry no running number. With
                        ' varDtlHideSetDetails on, Continue While drops a set line entirely: it is
                        ' neither printed nor added to the totals.
                        If setidstr = "1" Then
                            tmp_rindx = "--"
                            If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                                Continue While
                            End If
                        Else
                            rindx = rindx + 1
                            tmp_rindx = ""
                        End If

                        result &= prepareReceiptString_itemDtl(tmp_rindx, posuuid, itemuuid, itemtotal, itemprice, itemqty, itemcode, itemdesc, tmp_posudetail_remark, serialno, itemdisc, unitname, itemoption, itemsetinstruction, itemvoucher, posdetail_uuid, type, posdetail_customer, setidstr)
                        totaldisc = totaldisc + CDec(Val(itemdisc))
                        totaltotal = totaltotal + Val(itemtotal)
                    End While
                    rdr.Close()
                Next
            Else
                ' Same detail query without the category filter, producing one header for the
                ' whole list.
                cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname," &
                      "c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid From posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " &
                      "Where posdetail.posuuid = @posuuid order by posdetail.itemid_drink"
                rdr = cmd.ExecuteReader

                result &= "QTY|ITEM|PRICE|TOTAL" & vbNewLine
                result &= "drawline" & vbNewLine

                Dim rindx As Integer = 0
                While rdr.Read

                    Dim itemuuid As String = rdr("itemuuid").ToString.Replace("'", "")
                    Dim itemtotal As String = (Val(rdr("price").ToString.Replace("'", "")) * Val(rdr("itemqty").ToString.Replace("'", ""))).ToString
                    Dim itemprice As String = rdr("price").ToString.Replace("'", "")
                    Dim itemqty As String = rdr("itemqty").ToString.Replace("'", "")
                    Dim itemcode As String = rdr("itemcode").ToString.Replace("'", "")
                    Dim itemdesc As String = rdr("itemdesc").ToString.Replace("'", "")
                    Dim tmp_posudetail_remark As String = rdr("remark").ToString.Replace("'", "")
                    Dim serialno As String = rdr("serialno").ToString.Replace("'", "")
                    Dim itemdisc As String = rdr("discount").ToString.Replace("'", "")
                    Dim unitname As String = rdr("unitname").ToString.Replace("'", "")
                    Dim itemoption As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_pos_option, rdr("posdetailuuid").ToString.Replace("'", ""))
                    itemsetinstruction = rdr("instruction").ToString.Replace("'", "")
                    Dim itemvoucher As String = rdr("voucher").ToString.Replace("'", "")
                    Dim posdetail_uuid As String = rdr("posdetailuuid").ToString.Replace("'", "")
                    Dim posdetail_customer As String = rdr("adminuuid").ToString.Replace("'", "")
                    Dim setidstr As String = rdr("setid").ToString.Replace("'", "")

                    itemqtylist.Add(itemuuid & "~~" & itemtotal & "~~" & itemqty)

                    Dim tmp_rindx As String = ""
                    If setidstr = "1" Then
                        tmp_rindx = "--"
                        If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                            Continue While
                        End If
                    Else
                        rindx = rindx + 1
                        tmp_rindx = ""
                    End If
                    result &= prepareReceiptString_itemDtl(tmp_rindx, posuuid, itemuuid, itemtotal, itemprice, itemqty, itemcode, itemdesc, tmp_posudetail_remark, serialno, itemdisc, unitname, itemoption, itemsetinstruction, itemvoucher, posdetail_uuid, type, posdetail_customer, setidstr)

                    totaldisc = totaldisc + CDec(Val(itemdisc))
                    totaltotal = totaltotal + Val(itemtotal)

                End While
                rdr.Close()
            End If

            cmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount From pos_payment p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid = @posuuid"
            rdr = cmd.ExecuteReader
            rdr.Read()

            ' Each payment field is read inside a Try. If pos_payment has no row, Read returned
            ' False and reading a column throws, so the amount falls back to 0. An empty column
            ' does not throw, and Val turns it into 0 as well.
            Dim paidamount As Decimal
            Try
                paidamount = Val(rdr("paidamount").ToString.Replace("'", ""))
            Catch ex As Exception
                paidamount = 0.0
            End Try

            Dim discount As Decimal
            Try
                discount = Val(rdr("discount").ToString.Replace("'", ""))
            Catch ex As Exception
                discount = 0.0
            End Try

            Dim voucher As Double
            Try
                voucher = Val(rdr("voucher").ToString.Replace("'", ""))
            Catch ex As Exception
                voucher = 0.0
            End Try

            ' Same totals chain as A4: totaltotal minus the line discounts gives grandgrandtotal,
            ' and minus the extra discount gives subtotal.
            Dim grandgrandtotal As Decimal = totaltotal - totaldisc
            Dim nettotal As Decimal = 0
            Dim subtotal As Decimal = grandgrandtotal - discount

            Dim gototal As Decimal = 0
            servicecharge = ""
            Dim servicechargeamount_decimal As Decimal = 0

            Dim servicechargeamt_decimal As Decimal
            Try
                servicechargeamt_decimal = Val(rdr("s_charge_amount").ToString)
            Catch ex As Exception
                servicechargeamt_decimal = 0.0
            End Try

            ' Same service charge rule as A4. A failure while reading the type leaves no charge
            ' and an empty label.
            If servicechargeamt_decimal > 0 Then

                Try
                    If rdr("s_charge_type").ToString = "Percentage" Then
                        servicechargeamount_decimal = Val(subtotal) * servicechargeamt_decimal / 100
                        servicecharge = rdr("s_charge_amount").ToString & "%"
                    Else
                        servicechargeamount_decimal = servicechargeamt_decimal
                        servicecharge = rdr("s_charge_amount").ToString
                    End If
                Catch ex As Exception
                    servicechargeamount_decimal = 0.0
                    servicecharge = ""
                End Try


                gototal = roundup(subtotal + servicechargeamount_decimal, 0.05)

                nettotal = roundup(subtotal + servicechargeamount_decimal, 0.05)
            Else
                nettotal = subtotal
            End If

            ' The tax base is fixed here after the service charge. Per Item tax below ignores it
            ' and rebuilds the amount from the lines.
            Dim beforetax As Decimal = nettotal


            Dim otaxamount_decimal As Decimal = 0
            otaxtype = ""

            Dim ogototal As Decimal = 0
            Try
                otaxamount_decimal = Val(rdr("otax_amount").ToString)
            Catch ex As Exception
                otaxamount_decimal = 0.0
            End Try


            ' Portrait also supports "Per Item" tax, which runs even when otax_amount is zero; its
            ' label is the text "Per Item". For other types the label follows the A4 rule. If
            ' reading the type fails, the label becomes "0".
            If otaxamount_decimal > 0 Or rdr("otax_type").ToString = "Per Item" Then

                Try
                    If rdr("otax_type").ToString = "Per Item" Then
                        otaxtype = "Per Item"
                    Else
                        If rdr("otax_type").ToString = "Percentage" Or rdr("otax_type").ToString = "Inclusive Percent" Then
                            otaxtype = rdr("otax_amount").ToString & "%"
                        Else
                            otaxtype = rdr("otax_amount").ToString
                        End If
                    End If
                Catch ex As Exception
                    ogototal = 0.0
                    otaxtype = "0"
                End Try



                Dim otaxtype_id As String = ""

                ' Per Item tax rebuilds nettotal from each line's itemtotal instead of from
                ' beforetax. getPerItemTaxSettings returns an array for the item: when element 0
                ' is "1", element 1 chooses inclusive or added tax and element 2 is the rate
                ' passed to the helper; otherwise the line total is added untaxed. The tax left in
                ' otaxtype_id for each taxed line is summed into itemhadtaxamt.
                If rdr("otax_type").ToString = "Per Item" Then
                    nettotal = 0
                    Dim tmp_item_add As Double = 0
                    Dim itemhadtaxamt As Double = 0

                    For i As Integer = 0 To itemqtylist.Count - 1


                        Dim tmp_qtylist() As String = Split(itemqtylist(i), "~~")

                        Dim itemiduu As String = Trim(tmp_qtylist(0))
                        Dim itemto = Val(tmp_qtylist(1))

                        Dim tmp_taxsetting() As String = Nothing

                        tmp_taxsetting = runningReceipt3x.getPerItemTaxSettings(itemiduu)

                        If tmp_taxsetting(0) = "1" Then
                            If tmp_taxsetting(1) = "Inclusive Percentage" Or tmp_taxsetting(1) = "Inclusive Amount" Then
                                tmp_item_add += Val(tax_calc_inclu(itemto, otaxtype_id, tmp_taxsetting(2)))
                            Else
                                tmp_item_add += Val(tax_add(itemto, otaxtype_id, tmp_taxsetting(2)))
                            End If
                            itemhadtaxamt += Val(otaxtype_id)
                        Else
                            tmp_item_add += itemto
                        End If

                    Next

                    ' The service charge is added to the item sum. Formatting to "0.00" and
                    ' converting back to Decimal rounds the result to two places before the final
                    ' roundup; a service charge of 9.50 plus items of 104.94 gives 114.44.
                    nettotal = (Val(servicechargeamount_decimal) + tmp_item_add).ToString("0.00")

                    ' otaxtype_id is reused to carry the summed per-item tax, so the shared
                    ' assignment to ogototal below picks it up for the footer tax line.
                    otaxtype_id = itemhadtaxamt.ToString("0.00")
                Else
                    If rdr("otax_type").ToString = "Inclusive Percent" Or rdr("otax_type").ToString = "Inclusive Percent" Then
                        nettotal = tax_calc_inclu(Val(beforetax), otaxtype_id, otaxtype)
                    Else
                        nettotal = tax_add(Val(beforetax), otaxtype_id, otaxtype)
                    End If
                End If
                ' For percentage, amount and per-item tax alike, ogototal takes the tax amount
                ' left in otaxtype_id.
                ogototal = otaxtype_id

            Else
                nettotal = beforetax
            End If
            ' The final payable amount goes through roundup with a 0.05 step on every portrait
            ' path, including Per Item tax.
            nettotal = roundup(nettotal, 0.05)

            ' Portrait lists attachments and locker items after the totals are computed but before
            ' the footer. It uses four-field rows with the text in the ITEM column, each preceded
            ' by a dashed separator.
            If WELSALIXAdmin3x.varPosAttach = True Then
                Dim dtatt As New DataTable
                Dim strcusatt As String = ""
                strcusatt = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
                Dim atradp As SqlDataAdapter = getAdp(strcusatt)
                atradp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                Try
                    atradp.Fill(dtatt)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                If dtatt.Rows.Count > 0 Then
                    result &= "drawdashedline" & vbNewLine
                    result &= "|List Of Attached Items||" & vbNewLine
                    For Each row As DataRow In dtatt.Rows
                        result &= "drawdashedline" & vbNewLine
                        result &= "|" & row("attach_dtl").ToString & "||" & vbNewLine
                    Next
                End If
            End If

            '------------------------------------ CUSTOMER LOCKER ------------------------------------

            If WELSALIXAdmin3x.varCustomerLocker = True And customeruuid <> "" Then
                Dim dtlocker As New DataTable
                Dim strguest As String = ""
                Dim aradp As SqlDataAdapter

                ' Same locker filter as the A4 query, written as four-field rows.
                strguest = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year,CONVERT(nvarchar(50), COALESCE(cl.date_end,'" + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "'), 20)) <'2010');"
                aradp = getAdp(strguest)
                aradp.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
                Try
                    aradp.Fill(dtlocker)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                If dtlocker.Rows.Count > 0 Then
                    result &= "drawdashedline" & vbNewLine
                    result &= "|List Of Items In Locker||" & vbNewLine
                    For Each row As DataRow In dtlocker.Rows
                        result &= "drawdashedline" & vbNewLine
                        result &= row("qty").ToString() + "x|" + row("itemcode").ToString() + "||" & vbNewLine
                    Next
                End If

            End If


            ' Portrait footer rows use "|label||value", which puts the label under ITEM and the
            ' value under TOTAL of the QTY|ITEM|PRICE|TOTAL header.
            If type.PaymentInfo Then
                result &= "drawline" & vbNewLine
                If WELSALIXAdmin3x.varFooterTotal Then
                    result &= "|Total||" & totaltotal.ToString("0.00") & vbNewLine
                End If

                If WELSALIXAdmin3x.varFooterDisc Then
                    result &= "|" & WELSALIXAdmin3x.varFooterDiscText & "||" & totaldisc.ToString("0.00") & vbNewLine
                End If

                If WELSALIXAdmin3x.varFooterGrand Then
                    result &= "|Grand||" & grandgrandtotal.ToString("0.00") & vbNewLine
                End If

                If WELSALIXAdmin3x.varFooterExtraDisc Then
                    result &= "|Extra Disc||" & discount.ToString("0.00") & vbNewLine
                End If


                If WELSALIXAdmin3x.varFooterSrvc Then
                    result &= "|" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & servicecharge & ")", "") & "||" & servicechargeamount_decimal.ToString("0.00") & vbNewLine
                End If


                'Inclusive Percent
                'Inclusive Amount
                'Percentage
                If WELSALIXAdmin3x.varFooterTax Then
                    If rdr("otax_type").ToString = "Inclusive Percent" Or rdr("otax_type").ToString = "Inclusive Amount" Then
                        result &= "|Inclusive Of " & WELSALIXAdmin3x.varTaxLabel & " (" & otaxtype & ")||" & ogototal.ToString("0.00") & vbNewLine
                    Else
                        result &= "|" & WELSALIXAdmin3x.varTaxLabel & " (" & otaxtype & ")||" & ogototal.ToString("0.00") & vbNewLine
                    End If
                End If

                ' Same Round Up formula as the A4 footer. With per-item tax, ogototal is the
                ' summed per-item tax.
                If WELSALIXAdmin3x.varFooterRoundUp Then

                    If nettotal <= 0 Then
                        result &= "|Round Up||0.00" & vbNewLine
                    Else
                        If rdr("otax_type").ToString = "Inclusive Percent" Or rdr("otax_type").ToString = "Inclusive Amount" Then
                            result &= "|Round Up||" & ((nettotal - (Math.Round(grandgrandtotal, 2, MidpointRounding.AwayFromZero) - discount)) - servicechargeamount_decimal).ToString("0.00") & vbNewLine
                        Else
                            result &= "|Round Up||" & ((nettotal - (Math.Round(grandgrandtotal, 2, MidpointRounding.AwayFromZero) - discount) - ogototal) - servicechargeamount_decimal).ToString("0.00") & vbNewLine
                        End If
                    End If
                End If

                If WELSALIXAdmin3x.varFooterNett Then
                    result &= "drawline" & vbNewLine
                    result &= "|Nett||" & nettotal.ToString("0.00") & vbNewLine
                End If

                If paymenttype = "Voucher" Then
                    result &= "|Voucher||" & voucher.ToString("0.00") & vbNewLine
                    result &= "|Cash||" & (paidamount - voucher).ToString("0.00") & vbNewLine
                End If

                If WELSALIXAdmin3x.varFooterTendered Then
                    result &= "|Tendered||" & paidamount.ToString("0.00") & vbNewLine
                End If

                If WELSALIXAdmin3x.varFooterChange Then
                    If paymenttype = "Cash" And nettotal > 0 Then
                        result &= "|Change||" & (paidamount - nettotal).ToString("0.00") & vbNewLine
                    Else
                        result &= "|Change||0.00" & vbNewLine
                    End If
                    result &= "endlinenow" & vbNewLine
                End If

                ' The payment type is read once, with "Cash" as the fallback when no payment row
                ' exists. That value drives both the reference lines and the choice of footer
                ' text.
                Dim tmp_payment_type As String = ""
                Try
                    tmp_payment_type = rdr("payment_type").ToString
                Catch ex As Exception
                    tmp_payment_type = "Cash"
                End Try

                ' If reading cc_no or check_no fails, a blank line is added instead and the
                ' receipt is still built.
                Try
                    If tmp_payment_type <> "Cash" Then
                        result &= " " & vbNewLine
                        If rdr("payment_type").ToString = "Credit Card" Then
                            result &= "last 4 digits : " & rdr("cc_no").ToString & vbNewLine

                        ElseIf rdr("payment_type").ToString = "Debit Card" Then
                            result &= "last 4 digits : " & rdr("cc_no").ToString & vbNewLine

                        ElseIf rdr("payment_type").ToString = "Cheque" Then
                            result &= "Cheque No : " & rdr("check_no").ToString & vbNewLine
                        End If
                    End If
                Catch ex As Exception
                    result &= " " & vbNewLine
                End Try

                If itemsetinstruction <> "" Then
                    result &= itemsetinstruction & vbNewLine
                End If

                result &= " " & vbNewLine

                ' Same footer choice as A4, but based on the fallback-protected payment type.
                If paidamount < nettotal And tmp_payment_type = "Cash" Then
                    If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                        result &= WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "(R!F)" & vbNewLine) & "(R!F)" & vbNewLine
                    End If
                Else
                    If WELSALIXAdmin3x.varFooterAtReceipt Then
                        result &= WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "(R!F)" & vbNewLine) & "(R!F)" & vbNewLine
                    End If
                End If
            End If

            ' Closes the payment reader once every footer read from it is done.
            rdr.Close()

        End If


        ' The shared connection is closed only after the last reader on cmd has been closed.
        cmd.Connection.Close()

        ' Six fixed page-footer lines, each wrapped in ~~pagefooter~~ markers, end every non-empty
        ' result whatever the layout or section flags.
        result &= "~~pagefooter~~this is footer1~~pagefooter" & vbNewLine
        result &= "~~pagefooter~~this is footer2~~pagefooter" & vbNewLine
        result &= "~~pagefooter~~this is footer3~~pagefooter" & vbNewLine
        result &= "~~pagefooter~~this is footer4~~pagefooter" & vbNewLine
        result &= "~~pagefooter~~this is footer5~~pagefooter" & vbNewLine
        result &= "~~pagefooter~~this is footer6~~pagefooter" & vbNewLine

        Return result
    End Function


End Class
