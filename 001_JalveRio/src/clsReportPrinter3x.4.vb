' Builds the layout text for an item-printer ticket for one POS transaction.
' prepareKitchenItemStringLayout3 reads the transaction header with one query. It then reuses the
' same command and open connection to query the detail lines, filtered by category and,
' optionally, by lines that changed recently. The text is built in three parts: a header (dtl), an
' item list (dtl2) and a footer (dtl3). WELSALIXAdmin3x settings choose which fields, fonts and
' logos appear. When items are printed separately, the header and footer are repeated around each
' item and the copies are joined with a (^-^) marker.
Imports JalveRio.modGlobals
Imports System.Data.SqlClient
Imports System.IO
Imports JalveRio.clsPOSBasics3x
Imports System.Drawing.Imaging

Imports PdfSharp.Pdf
Imports PdfSharp.Drawing

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Returns the layout text, or an empty string if posuuid is empty or no detail row passes the
    ''' filters. categoryuuid may hold several comma-separated ids. itemToPrint is a string of item
    ''' uuids that limits which lines print. previousTable and newTable both default to 0, so no
    ''' old-table note is added unless they differ.
    ''' </summary>
    Public Function prepareKitchenItemStringLayout3(ByVal posuuid As String _
                                                    , ByVal categoryname As String _
                                                    , ByVal categoryuuid As String _
                                                    , ByVal itemToPrint As String _
                                                    , Optional ByVal previousTable As Integer = 0 _
                                                    , Optional ByVal newTable As Integer = 0) As String

        If posuuid = "" Then Return ""

        ' Item options for every detail line are loaded once here and looked up per row later, so
        ' the item loop does not query options again.
        Dim dtOption As DataTable = pos_cls.cache_doc_option(posuuid, False)

        Dim cmd2 As SqlCommand = getCmd()
        ' One connection is opened here and serves both readers below; it is closed only at the
        ' end of the method.
        cmd2.Connection.Open()

        Dim condUuid As String = ""
        ' Each id becomes its own parameter. For "A,B" this adds @cat0 and @cat1 and builds " and
        ' c.categoryuuid in (@cat0,@cat1)". The condition is used only in the detail query, where
        ' alias c is itemcategory.
        If categoryuuid <> "" Then
            Dim catParams As New List(Of String)
            Dim catIds() As String = categoryuuid.Split(","c)
            For catIndex As Integer = 0 To catIds.Length - 1
                catParams.Add("@cat" & catIndex)
                cmd2.Parameters.AddWithValue("@cat" & catIndex, catIds(catIndex))
            Next
            condUuid = " and c.categoryuuid in (" & String.Join(",", catParams) & ")"
        End If
        ' @posuuid stays on cmd2 and is used by both the header query and the detail query,
        ' including the subquery in the recent-print condition.
        cmd2.Parameters.AddWithValue("@posuuid", posuuid)

        Dim dtl As String = ""
        Dim dtl2 As String = ""
        Dim dtl3 As String = ""

        Dim strStatus As String = ""

        Dim strEmail As String = ""

        Dim dtl4 As String = ""

        ' Because of the left joins to payments and vehicles, a transaction can return several
        ' rows. Only the first row is read below.
        cmd2.CommandText = "" _
            & "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid" _
            & ",t.payment_type" _
            & ", c.comname" _
            & ", c.office_no" _
            & ", c.custom_member_no" _
            & ", pl.pos_layout_name as tablename" _
            & ", p.insertby" _
            & ",p.duedate" _
            & ",p.warrantydate" _
            & ",p.servicedate" _
            & ", c.email" _
            & ",p.customerid" _
            & ", p.status" _
            & ",p.tableno" _
            & ", p.pickup_donedate" _
            & ", p.warranty_donedate" _
            & ", p.service_donedate" _
            & ", v.regno" _
            & ", p.updatedate" _
            & ", c.contact_person" _
            & " From pos p" _
            & " Left Join customer c On p.customeruuid = c.customeruuid" _
            & " Left Join pos_payment r on p.posuuid=r.posuuid" _
            & " LEFT JOIN pos_layout pl ON pl.pos_layout_id = p.tableno" _
            & " Left Join pos_payment_type t on r.payment_type=t.payment_type_id" _
            & " Left join vehicle_doc vd on vd.refuuid = p.posuuid" _
            & " left join vehicle v on v.vhcuuid = vd.vhcuuid" _
            & " Where p.posuuid = @posuuid and p.companyid=" & WELSALIX3x.companyid
        Dim dr2 As SqlDataReader = cmd2.ExecuteReader
        dr2.Read()
        Dim transno As String = dr2("transno").ToString
        Dim transdate As String = dr2("transdate").ToString
        Dim paymentType As String = dr2("payment_type").ToString
        Dim pIC As String = dr2("personid").ToString
        Dim contactbz As String = dr2("comname").ToString
        Dim contactPerson As String = dr2("contact_person").ToString
        Dim officeno As String = dr2("office_no").ToString
        strEmail = dr2("email").ToString
        Dim status As String = dr2("status").ToString
        Dim tableno As String = dr2("tableno").ToString
        Dim tablename As String = dr2("tablename").ToString
        Dim paxNo As String = dr2("customerid").ToString

        ' The service dates come from the reader as strings and are converted implicitly to Date,
        ' so they print in Date format rather than as stored.
        Dim servicedate, service_donedate As Date
        servicedate = dr2("servicedate").ToString
        service_donedate = dr2("service_donedate").ToString
        Dim vehiclereg_no As String = dr2("regno").ToString
        Dim strAddress As String = contact_dll.getAddress(dr2("customeruuid"))

        Dim updatedate As String = dr2("updatedate").ToString

        dr2.Close()

        Try
            ' The barcode images are stored in shared fields, not locals. If drawing fails, both
            ' are cleared and a message is shown, and the ticket is still built without them.
            If WELSALIXAdmin3x.varItemBarcode = True Then
                barcodeImg = Nothing
                barcodeImg = bdf.Draw(transno, 30)
                pdf_barcodeImg = Nothing
                pdf_barcodeImg = toXImage(barcodeImg)
            End If
        Catch exx As Exception
            barcodeImg = Nothing
            pdf_barcodeImg = Nothing
            MsgBox("Barcode Image Error")
        End Try

        dtl &= " " & vbCrLf

        ' Font and column marker lines affect the rows after them. That is why the code keeps
        ' returning to the list font size after each styled block.
        dtl &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString & "~~font style~~default" & vbCrLf

        Dim strLogo As String = ""
        ' The logo block is built if either the header logo or the footer logo is enabled, so one
        ' string can be reused in both places. It stays empty if receiptLogoNew.jpg is not in the
        ' configured folder.
        If WELSALIXAdmin3x.varUseLogoKitchen = True Or WELSALIXAdmin3x.varUseLogoKitchenFooter = True Then

            Dim strLogoPrinterFilePath As String = ""
            If System.IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") = True Then
                strLogoPrinterFilePath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If
            If strLogoPrinterFilePath <> "" Then
                ' The logo and side columns are scaled by 2.6. For a logo size of 100, the logo
                ' column is Floor(260) = 260 and each side column is Floor(107.5 * 2.6) = 279.
                Dim logoImgSize As Integer = Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6)

                Dim columnSize As Integer = Math.Floor((315 - WELSALIXAdmin3x.var80mmLogoSize) / 2 * 2.6)

                ' The alignment decides which of the three cells holds the image path; the other
                ' two cells stay empty. Any value other than Left or Right centres the image.
                If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                    strLogo &= "~~column size~~" & logoImgSize & "|" & columnSize & "|" & columnSize & vbCrLf
                    strLogo &= "~~imgpathstart~~" & strLogoPrinterFilePath & "~~imgpathend~~||" & vbCrLf
                ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                    strLogo &= "~~column size~~" & columnSize & "|" & columnSize & "|" & logoImgSize & vbCrLf
                    strLogo &= "||~~imgpathstart~~" & strLogoPrinterFilePath & "~~imgpathend~~" & vbCrLf
                Else
                    'Center
                    strLogo &= "~~column size~~" & columnSize & "|" & logoImgSize & "|" & columnSize & vbCrLf
                    strLogo &= "|~~imgpathstart~~" & strLogoPrinterFilePath & "~~imgpathend~~|" & vbCrLf
                End If

            End If

        End If

        If WELSALIXAdmin3x.varUseLogoKitchen = True Then
            ' After the logo rows, the layout goes back to a two-column, left-aligned layout with
            ' the list font before the title.
            If strLogo <> "" Then
                dtl &= strLogo
                dtl &= " " & vbCrLf
                dtl &= "~~column size~~|" & vbCrLf
                dtl &= "~~alignDef~~L|L" & vbCrLf
                dtl &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString & "~~font style~~default" & vbCrLf
            End If

        End If

        If WELSALIXAdmin3x.varItemPrinterTitle <> "" Then
            ' A wide middle column between two 1-unit columns, all centred, puts the title in the
            ' centre. The next rows then return to two equal columns.
            dtl &= "~~column size~~1|825|1" & vbCrLf
            dtl &= "~~alignDef~~C|C|C" & vbCrLf
            dtl &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterFontSize.ToString & "~~font style~~bold" & vbCrLf
            dtl &= "|" & WELSALIXAdmin3x.varItemPrinterTitle & "|" & vbCrLf

            dtl &= " " & vbCrLf
            dtl &= "~~column size~~413|413" & vbCrLf
            dtl &= "~~alignDef~~L|L" & vbCrLf

        End If

        dtl &= "~~line~~" & vbCrLf
        If WELSALIXAdmin3x.varKitchenCustomerAddress = True Then
            dtl &= strAddress & vbCrLf
        End If

        Dim selectedTable As String = ""
        If WELSALIXAdmin3x.varHeaderTableNo = True Then
            ' The table line appears only when the transaction has a positive table number. The
            ' old table name is looked up by id only when previousTable and newTable differ.
            If Val(tableno) > 0 Then
                Dim posBasic As clsLayout3x = New clsLayout3x(generalLayoutFile)

                selectedTable &= WELSALIXAdmin3x.varHeaderTableNoText & " : " & tablename

                selectedTable &= If(previousTable <> newTable, " (Old Table: " & posBasic.getTableNameByTableID(previousTable) & ")", "")

            End If

        End If

        ' personid is converted with Val, so a non-numeric value becomes 0 before the admin user
        ' code is looked up.
        Dim openBy As String = WELSALIX3x.getAdminUserCodeFromAdminID(CInt(Val(pIC)))

        dtl &= "Opened By : " & openBy & "|" & WELSALIXAdmin3x.varItemPrinterOrderLbl & " : " & transno & vbCrLf

        dtl &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString & "~~font style~~default" & vbCrLf

        ' vehicle kitchen printout
        If WELSALIXAdmin3x.varPrintCarSumm = True Then
            dtl &= "Vehicle No: " & vehiclereg_no & "|" & vbCrLf
        End If

        Dim strTableNoAndPax As String = ""

        'seperate into 2 part
        'Pax & Table No.

        'row 1 - Pax: 4                   Table : No 1
        'row 2 - Pax: 4   | Table: No 1 |

        If WELSALIXAdmin3x.varHeaderPax = True Then
            If Val(paxNo) > 0 Then
                strTableNoAndPax &= "Pax : " & paxNo
            End If
        End If

        ' Pax and table share one row, using two cells when both exist. Each is printed in the
        ' table/pax font, and the list font is restored afterwards.
        If strTableNoAndPax <> "" Or selectedTable <> "" Then

            dtl &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterTablePaxFontSize.ToString & "~~font style~~default" & vbCrLf

            If strTableNoAndPax <> "" And selectedTable <> "" Then
                dtl &= strTableNoAndPax & "|" & selectedTable & vbCrLf
            ElseIf strTableNoAndPax <> "" Then
                dtl &= strTableNoAndPax & "|" & vbCrLf
            ElseIf selectedTable <> "" Then
                dtl &= selectedTable & "|" & vbCrLf
            End If

            dtl &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString & "~~font style~~default" & vbCrLf
        End If

        If WELSALIXAdmin3x.varReceiptContactName = True Then
            If contactbz <> "" Then
                dtl &= "Name: " & contactbz & "|" & vbCrLf
            End If
        End If

        If WELSALIXAdmin3x.varReceiptContactPIC = True Then
            If contactPerson <> "" Then
                dtl &= "Contact Person: " & contactPerson & vbCrLf
            End If
        End If

        'Queue No
        If WELSALIXAdmin3x.varPrintQueueNoInReceipt Then
            Dim strQueueNo As String = ""
            ' The queue number gets its own font size, and the list font is restored right after
            ' it.
            dtl &= "~~font size~~" & WELSALIXAdmin3x.varQueueNoFontSize.ToString() & "~~font style~~default" & vbCrLf
            strQueueNo = reportprinter_dll.getQueueNo(posuuid)
            dtl &= "Queue No.: " & strQueueNo & "|" & vbCrLf
            dtl &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString & "~~font style~~default" & vbCrLf
        End If

        'varKitchenServiceDate
        If WELSALIXAdmin3x.varKitchenServiceDate = True Then
            dtl &= WELSALIXAdmin3x.varKitchenServiceDateLabel & ": " & servicedate & "|" & vbCrLf
        End If

        'varKitchenServiceDoneDate
        If WELSALIXAdmin3x.varKitchenServiceDoneDate = True Then
            dtl &= WELSALIXAdmin3x.varKitchenServiceDoneDateLabel & ": " & service_donedate & "|" & vbCrLf
        End If

        ' The status is printed in exactly one place: here in the header, or later in the footer
        ' when varMvRecpStatFooter is True.
        If status <> "" And WELSALIXAdmin3x.varMvRecpStatFooter = False Then
            dtl &= "Status: " & posStatusReceipt(status) & "|" & vbCrLf
        End If

        ' The date rows use a wider first column and their own date font.
        dtl &= "~~column size~~677|150" & vbCrLf
        dtl &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterDateFontSize.ToString & "~~font style~~default" & vbCrLf

        If WELSALIXAdmin3x.varKitchenPrintReceiptDate = True Then
            dtl &= "Date: " & transdate & "|" & vbCrLf
        End If

        If WELSALIXAdmin3x.varKitchenPrintLastUpdate = True Then
            dtl &= "Last Update: " & updatedate & "|" & vbCrLf
        End If

        dtl &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString & "~~font style~~default" & vbCrLf

        dtl &= " " & vbCrLf
        If categoryname <> "" And WELSALIXAdmin3x.varItemPrinterHideCatName = False Then
            dtl &= "Category: " & categoryname & "|" & vbCrLf
        End If

        ' From here on, every item row has four cells: item, tick box, quantity and price. That is
        ' why the extra lines below pad with "|||".
        dtl &= "~~column size~~400|150|125|125" & vbCrLf
        dtl &= "~~alignDef~~L|C|C|R" & vbCrLf

        dtl &= "~~dashline~~" & vbCrLf

        dtl &= "ITEM| |QTY|PRICE" & vbCrLf


        dtl &= "~~dashline~~" & vbCrLf

        Dim itemnotuse As String = ""

        Dim conJustPrint As String = ""

        ' Recent-only filtering applies only when no explicit item list is given. It keeps lines
        ' created at the transaction's last update time and lines whose quantity rose above
        ' itemqty_pre.
        If itemToPrint = "" And WELSALIXAdmin3x.varPrintRecent = True Then

            conJustPrint = " and (posdetail.datecreation in (select updatedate from pos where posuuid = @posuuid) or posdetail.itemqty > posdetail.itemqty_pre) "

        End If

        cmd2.CommandText = "" _
            & "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount" _
            & ", u.unitname" _
            & ", c.instruction" _
            & ", c.voucher" _
            & ", posdetail.posdetailuuid" _
            & ", ext.adminuuid" _
            & ", posdetail.setid" _
            & ", posdetail.itemqty_pre" _
            & ", i.nickname" _
            & " From posdetail" _
            & " Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid" _
            & " Left Join unit u On posdetail.unituuid = u.unituuid" _
            & " Left Join itemcategory c On i.categoryuuid = c.categoryuuid" _
            & " Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid" _
            & " Where posdetail.posuuid = @posuuid " & condUuid & " " & conJustPrint & " order by posdetail.itemid_drink"
        ' tmpList is a working copy of itemToPrint. Matched uuids are removed from it as rows are
        ' printed.
        dr2 = cmd2.ExecuteReader
        Dim tmpList As String = itemToPrint
        Dim x As Integer = 0

        Dim subtotal As Double = 0

        Dim cntPrint As Integer = 0
        While dr2.Read()

            ' A row is printed when it is in tmpList (or no list was given), its item code does
            ' not contain "Delivery Charges", and its item is neither the prepaid item nor the
            ' redemption item.
            If (itemToPrint = "" Or (itemToPrint <> "" And tmpList.Contains(dr2("itemuuid").ToString))) And (dr2("itemcode").ToString.Contains("Delivery Charges") = False) And (dr2("itemcode").ToString.Contains("Delivery Charges") = False) And dr2("itemuuid").ToString <> pos_cls.dic_prepaid_item And dr2("itemuuid").ToString <> pos_cls.dic_redemption_item Then

                Dim strItemOption As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dtOption, dr2("posdetailuuid").ToString.Replace("'", ""))

                Dim qty As Decimal = CDec(Val(dr2("itemqty").ToString))

                Dim qty_pre As Decimal = CDec(Val(dr2("itemqty_pre").ToString))

                ' In recent mode, only the added quantity is printed. For example, qty 5 and
                ' qty_pre 3 give 2. With price 4.50 and discount 1, amt is 4.50 * 2 - 1 = 8.00.
                If qty > qty_pre And WELSALIXAdmin3x.varPrintRecent = True Then
                    qty = qty - qty_pre
                End If


                Dim amt As Double = (dr2("price") * qty) - dr2("discount")

                ' The subtotal adds up only the rows that were printed, using the quantity shown
                ' on the ticket.
                subtotal = subtotal + amt

                Dim strItemCode As String = dr2("itemcode").ToString

                ' When nicknames are enabled, the nickname replaces the item code even if the
                ' nickname is empty.
                If WELSALIXAdmin3x.varItemNameWithNick = True Then
                    strItemCode = dr2("nickname").ToString
                End If

                'item listing
                dtl2 &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterItemlistFontSize.ToString & "~~font style~~default" & vbCrLf
                ' Options either go in brackets after the item name or on their own padded line
                ' below it, depending on varItemOptionAtNewLine. "[   ]" fills the second cell.
                dtl2 &= strItemCode & If(strItemOption <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & strItemOption & "]", "") & "|[   ]|" & qty.ToString & "|" & amt.ToString("0.00") & vbCrLf
                If strItemOption <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine = True Then
                    dtl2 &= strItemOption & "|||" & vbCrLf
                End If

                'varItemType 20170606
                If WELSALIXAdmin3x.varItemType = True Then
                    Dim itemType As String = inventory3x_cls.getItemTypeName(dr2("itemuuid").ToString)
                    dtl2 &= itemType & "|||" & vbCrLf
                End If

                Dim strRmk As String = dr2("remark").ToString.Replace("'", "")

                If strRmk <> "" And WELSALIXAdmin3x.varDtlRemark = True Then
                    ' No space at begin of line
                    ' To solve CRLF in Notepad no appear CRCRLF issue
                    strRmk = strRmk.Replace(vbCrLf, Chr(10))
                    dtl2 &= strRmk.Replace(Chr(10), "~~newline~~") & "|||" & vbCrLf
                End If

                'varSrvcBy
                If WELSALIXAdmin3x.varSrvcBy = True Then
                    ' This runs a separate adapter query for each printed row while dr2 is still
                    ' open. The staff user codes found are joined with commas, for example
                    ' "A01,B02".
                    Dim dtSrvcBy As DataTable = New DataTable
                    Dim strSrvcBy As String = ""

                    Dim strSQL As String = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
                    Dim adp As SqlDataAdapter = getAdp(strSQL)
                    adp.SelectCommand.Parameters.AddWithValue("@posdtluuid", dr2("posdetailuuid").ToString)
                    adp.Fill(dtSrvcBy)

                    If dtSrvcBy.Rows.Count > 0 Then
                        For Each dr As DataRow In dtSrvcBy.Rows
                            If strSrvcBy.ToString = "" Then
                                strSrvcBy = dr("usercode").ToString
                            Else
                                strSrvcBy = strSrvcBy.ToString & "," & dr("usercode").ToString
                            End If
                        Next
                    End If

                    If strSrvcBy <> "" Then
                        dtl2 &= WELSALIXAdmin3x.varSrvcByText & " : " & strSrvcBy & "||" & vbCrLf
                    End If
                End If

                ' Removing 36 characters at the match deletes one uuid occurrence from tmpList. So
                ' if itemToPrint lists a uuid twice, two detail rows with that item can print; if
                ' listed once, only the first matching row prints.
                Dim itemListTest As Integer = tmpList.IndexOf(dr2("itemuuid").ToString)
                If (itemListTest >= 0) Then
                    tmpList = tmpList.Remove(itemListTest, 36)
                End If

                If WELSALIXAdmin3x.varSeparateEachItem = True Then
                    ' The marker is added after every printed item block, so the item list always
                    ' ends with one marker when this setting is on.
                    dtl2 &= "(^-^)"
                End If

                cntPrint = cntPrint + 1
            End If

        End While

        dr2.Close()

        ' The subtotal row appears only when the printed total is positive; a zero or negative
        ' total leaves it out.
        If subtotal > 0 Then
            dtl2 &= "~~dashline~~" & vbCrLf

            dtl2 &= "Subtotal: |||" & subtotal.ToString("0.00") & vbCrLf
        End If

        ' Footer logo and footer text are added only when varFooterAtPrintItem is on. The logo
        ' reuses the string built for the header.
        If WELSALIXAdmin3x.varFooterAtPrintItem = True Then

            If WELSALIXAdmin3x.varUseLogoKitchenFooter = True Then
                dtl3 &= strLogo
            End If

            If WELSALIXAdmin3x.varItemPrinterFooter <> "" Then
                dtl3 &= " " & vbCrLf
                dtl3 &= "~~column size~~1|825|1" & vbCrLf
                dtl3 &= "~~alignDef~~C|C|C" & vbCrLf
                dtl3 &= "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString & "~~font style~~bold" & vbCrLf
                ' LF characters in the footer text setting become newline markers, so a multi-line
                ' footer prints line by line.
                dtl3 &= "|" & WELSALIXAdmin3x.varItemPrinterFooter.Replace(Chr(10), "~~newline~~") & "|" & vbCrLf
            End If
        End If

        If status <> "" And WELSALIXAdmin3x.varMvRecpStatFooter = True Then
            dtl3 &= " " & vbCrLf
            dtl3 &= "~~column size~~1|825|1" & vbCrLf
            dtl3 &= "~~alignDef~~C|C|C" & vbCrLf
            dtl3 &= "~~font size~~" & WELSALIXAdmin3x.varRecpStatFontSizeFooter & "~~font style~~bold" & vbCrLf
            dtl3 &= "|* * * " & posStatusReceipt(status) & " * * *|" & vbCrLf
        End If

        ' The last 5 characters are the trailing "(^-^)". Removing them before splitting prevents
        ' an empty final piece. With two items the result is header+item1+footer, then (^-^), then
        ' header+item2+footer.
        If WELSALIXAdmin3x.varSeparateEachItem = True And dtl2.Length > 5 Then
            dtl2 = dtl2.Substring(0, dtl2.Length - 5)

            Dim cut As String
            Dim allDtl() As String = Split(dtl2, "(^-^)")
            For Each cut In allDtl
                If dtl4 = "" Then
                    dtl4 = dtl & cut & dtl3
                Else
                    dtl4 = dtl4 & "(^-^)" & dtl & cut & dtl3
                End If
            Next
        Else
            dtl4 = dtl & dtl2 & dtl3
        End If

        ' The shared connection is closed before returning, whether or not anything was printed.
        cmd2.Connection.Close()

        ' cntPrint counts the rows that passed the filter. If none passed, the header and footer
        ' are dropped and an empty string is returned.
        If cntPrint = 0 Then
            Return ""
        Else
            Return dtl4
        End If

    End Function


End Class
