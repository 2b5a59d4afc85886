' Builds the text of a kitchen or item-printer ticket for one POS transaction. The text is a
' line-based markup: cells are separated by "|", lines end with CRLF, and lines starting with "~~"
' set column widths, alignment, fonts, rules, images or line breaks. The method first reads one
' header row for the transaction, then the detail rows, filtered by category, by an optional list
' of item uuids and, optionally, by what changed since the last print. When each item must print
' separately, every item gets its own copy of the header and footer, and the copies are joined
' with "(^-^)". The barcode images are written to class fields, not to the returned string.
Imports Microsoft.Win32.TaskScheduler
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Web.HttpUtility

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Barcode drawer used to render the transaction number. No object is assigned to it here, so
    ''' the Draw call below relies on it being set elsewhere in the class.
    ''' </summary>
    Dim bdf As Zen.Barcode.Code128BarcodeDraw
    ''' <summary>
    ''' Set only when item barcodes are enabled. It is cleared to Nothing whenever drawing fails.
    ''' </summary>
    Dim barcodeImg As System.Drawing.Image
    ''' <summary>
    ''' PDF form of barcodeImg, converted with toXImage. It is cleared together with barcodeImg on
    ''' failure.
    ''' </summary>
    Dim pdf_barcodeImg As XImage

    ''' <summary>
    ''' Returns the ticket markup, or an empty string when posuuid is empty or when no detail line
    ''' passes the filters. categoryuuid may be a comma-separated list. itemToPrint, when not empty,
    ''' is a run of 36-character item uuids that limits which lines print. previousTable and
    ''' newTable only add an "Old Table" note when they differ.
    ''' </summary>
    Function prepareKitchenItemStringLayout2(posuuid As String, categoryname As String, categoryuuid As String, itemToPrint As String, Optional previousTable As Integer = 0, Optional newTable As Integer = 0) As String

        ' Returns before any database work, so callers can pass an empty id safely.
        If posuuid = "" Then
            Return ""
        End If

        ' Cached document options for the transaction, used later to look up each line's item
        ' options.
        Dim dt As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim cond_cat As String
        Dim printername As String
        Dim cuscontactno As String
        Dim cuscompname As String
        Dim cusemail As String
        Dim cuspayterm As String
        Dim cusid As String
        Dim cuspaytype As String
        Dim cuscontperson As String
        Dim cusbillingadd1 As String
        Dim cusbillingadd2 As String
        Dim cusbillingadd3 As String
        Dim cusgroupname As String
        Dim itemcodelistt As String = ""
        Dim paxString As String = ""
        Dim returnString As String = ""
        Dim hasItemDtl As Integer = 0
        Dim currentCategoryCode As String
        Dim posStatus As String
        Dim filename As String
        Dim tableNo As String
        Dim tableName As String
        Dim PaxNo As String
        Dim svcdateget As Date
        Dim svcdonedateget As Date
        Dim carPlateNo As String

        Dim header As String = ""
        Dim remainingItem As String = ""
        Dim footer As String = ""

        ' One command and one open connection serve both the header query and the item query. The
        ' @posuuid and category parameters therefore stay attached for both.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)

        cond_cat = ""
        If categoryuuid <> "" Then
            Dim catParams As New List(Of String)
            ' Each comma-separated uuid becomes its own parameter. For example, "A,B" yields @cat0
            ' and @cat1 and the filter " and c.categoryuuid in (@cat0,@cat1)". The split does not
            ' trim, so spaces around commas stay part of each value.
            For Each catuuid As String In categoryuuid.Split(","c)
                Dim paramName As String = "@cat" & catParams.Count
                cmd.Parameters.AddWithValue(paramName, catuuid)
                catParams.Add(paramName)
            Next
            cond_cat = " and c.categoryuuid in (" & String.Join(",", catParams) & ")"
        End If

        cusgroupname = ""
        cuscontperson = ""
        cusbillingadd1 = ""
        cusbillingadd2 = ""
        ' The left joins to payments and vehicles can return several rows for one transaction.
        ' Only the first row is read below.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, " _
                         & "p.customeruuid,t.payment_type, c.comname, c.office_no, c.custom_member_no, pl.pos_layout_name as tablename, p.insertby," _
                         & "p.duedate,p.warrantydate,p.servicedate, c.email,p.customerid, p.status,p.tableno, p.pickup_donedate, p.warranty_donedate, p.service_donedate," _
                         & " v.regno, p.updatedate, c.contact_person From pos p " _
                         & "Left Join customer c On p.customeruuid = c.customeruuid " _
                         & "Left Join pos_payment r on p.posuuid=r.posuuid " _
                         & "LEFT JOIN pos_layout pl ON pl.pos_layout_id = p.tableno " _
                         & "Left Join pos_payment_type t on r.payment_type=t.payment_type_id " _
                         & "Left join vehicle_doc vd on vd.refuuid = p.posuuid left join vehicle v on v.vhcuuid = vd.vhcuuid " _
                         & "Where p.posuuid = @posuuid and p.companyid=" & WELSALIX3x.companyid

        Dim dtCusRC As SqlClient.SqlDataReader = cmd.ExecuteReader
        ' The result of Read is not checked. The code expects the transaction to exist for the
        ' configured company.
        dtCusRC.Read()

        cusid = dtCusRC.Item("personid").ToString
        Dim transaction_id As String = dtCusRC.Item("transno").ToString
        Dim dateget As String = dtCusRC.Item("transdate").ToString
        cuspaytype = dtCusRC.Item("payment_type").ToString
        cuscompname = dtCusRC.Item("comname").ToString
        cuscontperson = dtCusRC.Item("contact_person").ToString
        cuscontactno = dtCusRC.Item("office_no").ToString
        cusemail = dtCusRC.Item("email").ToString
        posStatus = dtCusRC.Item("status").ToString
        tableNo = dtCusRC.Item("tableno").ToString
        tableName = dtCusRC.Item("tablename").ToString
        PaxNo = dtCusRC.Item("customerid").ToString

        ' The service dates are converted from their string form into Date variables.
        svcdateget = dtCusRC.Item("servicedate").ToString
        svcdonedateget = dtCusRC.Item("service_donedate").ToString
        carPlateNo = dtCusRC.Item("regno").ToString
        ' The billing address is resolved from the customer uuid by a separate helper rather than
        ' read from this query.
        cusbillingadd1 = contact_dll.getAddress(dtCusRC.Item("customeruuid"))

        Dim dateUpdated As String = dtCusRC.Item("updatedate").ToString
        ' The reader must be closed here, before the same command runs the item query.
        dtCusRC.Close()

        Try
            ' The barcode encodes the transaction number at height 30. Any failure in drawing or
            ' conversion clears both images and shows a message box instead of aborting the
            ' ticket.
            If WELSALIXAdmin3x.varItemBarcode = True Then
                barcodeImg = Nothing
                barcodeImg = bdf.Draw(transaction_id, 30)
                pdf_barcodeImg = Nothing
                pdf_barcodeImg = toXImage(barcodeImg)
            End If
        Catch ex As Exception
            barcodeImg = Nothing
            pdf_barcodeImg = Nothing
            MsgBox("Barcode Image Error")
        End Try

        ' The ticket starts with a blank line and the default list font. Later sections switch
        ' fonts and switch back to this one.
        itemcodelistt = " " & vbCrLf
        itemcodelistt = itemcodelistt & "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString & "~~font style~~default" & vbCrLf
        filename = ""

        ' The logo block is built when either the header or the footer logo is enabled, because
        ' the same text in filename is reused for the footer.
        If WELSALIXAdmin3x.varUseLogoKitchen = True Or WELSALIXAdmin3x.varUseLogoKitchenFooter = True Then
            Dim printLogoSize = 0
            Dim printLogoCWidth = 0
            Dim printLogoPath As String = ""
            If System.IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                printLogoPath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If

            If printLogoPath <> "" Then
                ' Widths are in printer units scaled by 2.6. For example, a logo size of 100 gives
                ' an image column of 260 and side columns of floor(107.5*2.6) = 279, for a total
                ' of 818.
                printLogoSize = Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6)
                printLogoCWidth = Math.Floor((315 - WELSALIXAdmin3x.var80mmLogoSize) / 2 * 2.6)
                ' The alignment chooses which of the three columns holds the image. The other two
                ' columns stay empty.
                If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                    filename = filename & "~~column size~~" & printLogoSize & "|" & printLogoCWidth & "|" & printLogoCWidth & vbCrLf
                    filename = filename & "~~imgpathstart~~" & printLogoPath & "~~imgpathend~~||" & vbCrLf
                ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                    filename = filename & "~~column size~~" & printLogoCWidth & "|" & printLogoCWidth & "|" & printLogoSize & vbCrLf
                    filename = filename & "||~~imgpathstart~~" & printLogoPath & "~~imgpathend~~" & vbCrLf
                Else
                    filename = filename & "~~column size~~" & printLogoCWidth & "|" & printLogoSize & "|" & printLogoCWidth & vbCrLf
                    filename = filename & "|~~imgpathstart~~" & printLogoPath & "~~imgpathend~~|" & vbCrLf
                End If
            End If
        End If

        ' The logo block goes into the header only when the header-logo flag is set. A single
        ' empty column and left alignment then reset the layout.
        If WELSALIXAdmin3x.varUseLogoKitchen = True Then
            If filename <> "" Then
                itemcodelistt += filename
                itemcodelistt += " " & vbCrLf
                itemcodelistt += "~~column size~~|" & vbCrLf
                itemcodelistt += "~~alignDef~~L|L" & vbCrLf
                itemcodelistt += "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString & "~~font style~~default" & vbCrLf
            End If
        End If

        ' The title uses three columns of 1|825|1, so centered text sits in the wide middle
        ' column. Afterwards the layout returns to two 413-unit columns for the header rows.
        If WELSALIXAdmin3x.varItemPrinterTitle <> "" Then
            itemcodelistt += "~~column size~~1|825|1" & vbCrLf
            itemcodelistt += "~~alignDef~~C|C|C" & vbCrLf
            itemcodelistt += "~~font size~~" & WELSALIXAdmin3x.varItemPrinterFontSize.ToString & "~~font style~~bold" & vbCrLf
            itemcodelistt += "|" & WELSALIXAdmin3x.varItemPrinterTitle & "|" & vbCrLf
            itemcodelistt += " " & vbCrLf
            itemcodelistt += "~~column size~~413|413" & vbCrLf
            itemcodelistt += "~~alignDef~~L|L" & vbCrLf
        End If

        itemcodelistt += "~~line~~" & vbCrLf

        ' The address is written as one cell with no separator, so it fills the first column.
        If WELSALIXAdmin3x.varKitchenCustomerAddress = True Then
            itemcodelistt += cusbillingadd1 & vbCrLf
        End If

        Dim tableNoString As String = ""
        If WELSALIXAdmin3x.varHeaderTableNo = True Then
            ' The table line appears only for a numeric table id above zero. With both table
            ' defaults at 0, no old-table note is added.
            If Val(tableNo) > 0 Then
                Dim layout As New clsLayout3x(generalLayoutFile)
                tableNoString = tableNoString & WELSALIXAdmin3x.varHeaderTableNoText & " : " & tableName & If(previousTable <> newTable, " (Old Table: " & layout.getTableNameByTableID(previousTable) & ")", "")
            End If
        End If
        ' personid from the header row is treated as an admin id and shown as the user who opened
        ' the order.
        Dim openedBy As String = WELSALIX3x.getAdminUserCodeFromAdminID(Val(cusid))

        itemcodelistt = itemcodelistt & "Opened By : " & openedBy & "|" & WELSALIXAdmin3x.varItemPrinterOrderLbl & " : " & transaction_id & vbCrLf
        itemcodelistt = itemcodelistt & "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString & "~~font style~~default" & vbCrLf

        If WELSALIXAdmin3x.varPrintCarSumm = True Then
            itemcodelistt = itemcodelistt & "Vehicle No: " & carPlateNo & "|" & vbCrLf
        End If

        Dim paxandtable As String = ""
        If WELSALIXAdmin3x.varHeaderPax = True Then
            If Val(PaxNo) > 0 Then
                paxandtable = paxandtable & "Pax : " & PaxNo
            End If
        End If

        ' Pax and table share one row in their own font size. If only one of them is present, it
        ' takes the first column.
        If paxandtable <> "" Or tableNoString <> "" Then
            itemcodelistt = itemcodelistt & "~~font size~~" & WELSALIXAdmin3x.varItemPrinterTablePaxFontSize.ToString & "~~font style~~default" & vbCrLf
            If paxandtable <> "" And tableNoString <> "" Then
                itemcodelistt += paxandtable & "|" & tableNoString & vbCrLf
            ElseIf paxandtable <> "" Then
                itemcodelistt += paxandtable & "|" & vbCrLf
            ElseIf tableNoString <> "" Then
                itemcodelistt += tableNoString & "|" & vbCrLf
            End If
            itemcodelistt = itemcodelistt & "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString & "~~font style~~default" & vbCrLf
        End If

        If WELSALIXAdmin3x.varReceiptContactName = True Then
            If cuscompname <> "" Then
                itemcodelistt = itemcodelistt & "Name: " & cuscompname & "|" & vbCrLf
            End If
        End If

        If WELSALIXAdmin3x.varReceiptContactPIC = True Then
            If cuscontperson <> "" Then
                itemcodelistt = itemcodelistt & "Contact Person: " & cuscontperson & vbCrLf
            End If
        End If

        ' The queue number is printed in its own font size, and the list font is restored right
        ' after it.
        If WELSALIXAdmin3x.varPrintQueueNoInReceipt = True Then
            itemcodelistt = itemcodelistt & "~~font size~~" & WELSALIXAdmin3x.varQueueNoFontSize.ToString & "~~font style~~default" & vbCrLf
            itemcodelistt = itemcodelistt & "Queue No.: " & reportprinter_dll.getQueueNo(posuuid) & "|" & vbCrLf
            itemcodelistt = itemcodelistt & "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString & "~~font style~~default" & vbCrLf
        End If

        If WELSALIXAdmin3x.varKitchenServiceDate = True Then
            itemcodelistt += WELSALIXAdmin3x.varKitchenServiceDateLabel & ": " & svcdateget & "|" & vbCrLf
        End If

        If WELSALIXAdmin3x.varKitchenServiceDoneDate Then
            itemcodelistt += WELSALIXAdmin3x.varKitchenServiceDoneDateLabel & ": " & svcdonedateget & "|" & vbCrLf
        End If

        If posStatus <> "" And WELSALIXAdmin3x.varMvRecpStatFooter = False Then
            itemcodelistt = itemcodelistt & "Status: " & posStatusReceipt(posStatus) & "|" & vbCrLf
        End If

        ' Date rows use a 677|150 split with their own font size, and the list font is restored
        ' afterwards.
        itemcodelistt += "~~column size~~" & "677|150" & vbCrLf

        itemcodelistt = itemcodelistt & "~~font size~~" & WELSALIXAdmin3x.varItemPrinterDateFontSize.ToString & "~~font style~~default" & vbCrLf

        If WELSALIXAdmin3x.varKitchenPrintReceiptDate = True Then
            itemcodelistt = itemcodelistt & "Date: " & dateget & "|" & vbCrLf
        End If
        If WELSALIXAdmin3x.varKitchenPrintLastUpdate = True Then
            itemcodelistt = itemcodelistt & "Last Update: " & dateUpdated & "|" & vbCrLf
        End If

        itemcodelistt = itemcodelistt & "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString & "~~font style~~default" & vbCrLf
        itemcodelistt += " " & vbCrLf

        'added for category
        If categoryname <> "" And WELSALIXAdmin3x.varItemPrinterHideCatName = False Then
            itemcodelistt = itemcodelistt & "Category: " & categoryname & "|" & vbCrLf
        End If

        ' The item table uses three columns: a left-aligned item, a centered blank check box and a
        ' centered quantity.
        itemcodelistt += "~~column size~~" & "500|150|150" & vbCrLf
        itemcodelistt += "~~alignDef~~L|C|C" & vbCrLf

        itemcodelistt += "~~dashline~~" & vbCrLf
        itemcodelistt += "ITEM| |QTY" & vbCrLf

        itemcodelistt += "~~dashline~~" & vbCrLf

        Dim condprint As String = ""
        ' When no explicit item list is given and recent-only printing is on, only lines created
        ' at the transaction's last update time, or whose quantity grew since the last print, are
        ' selected.
        If itemToPrint = "" And WELSALIXAdmin3x.varPrintRecent = True Then
            condprint = " and (posdetail.datecreation in (select updatedate from pos where posuuid = @posuuid) or posdetail.itemqty > posdetail.itemqty_pre) "

        End If

        cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, " _
                         & "posdetail.price, posdetail.itemuuid, posdetail.serialno, " _
                         & "posdetail.discount, u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, " _
                         & "ext.adminuuid, posdetail.setid, posdetail.itemqty_pre, i.nickname From posdetail " _
                         & "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " _
                         & "Left Join unit u On posdetail.unituuid = u.unituuid " _
                         & "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " _
                         & "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " _
                         & "Where posdetail.posuuid = @posuuid " & cond_cat _
                         & " " & condprint _
                         & " order by posdetail.itemid_drink"

        Dim dtItemRC As SqlClient.SqlDataReader = cmd.ExecuteReader

        ' This is a working copy of the requested uuids. Each printed line removes one occurrence
        ' of its uuid from it.
        Dim remainingItemList As String = itemToPrint
        Dim itemTotal As Integer = 0
        While dtItemRC.Read = True
            ' A line passes when no list was given, or when its item uuid still occurs in the
            ' remaining list.
            If (itemToPrint = "" Or (itemToPrint <> "" And remainingItemList.Contains(dtItemRC.Item("itemuuid").ToString))) Then
                ' Delivery-charge items, the prepaid item and the redemption item are never
                ' printed on the ticket.
                If dtItemRC.Item("itemcode").ToString.Contains("Delivery Charges") = False Then
                    If dtItemRC.Item("itemcode").ToString.Contains("Delivery Charges") = False Then
                        If dtItemRC.Item("itemuuid").ToString <> pos_cls.dic_prepaid_item Then
                            If dtItemRC.Item("itemuuid").ToString <> pos_cls.dic_redemption_item Then
                                Dim itemOptions As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt, dtItemRC.Item("posdetailuuid").ToString.Replace("'", ""))
                                Dim itemqty As Decimal = Val(dtItemRC.Item("itemqty").ToString)
                                Dim itemqty_pre As Decimal = Val(dtItemRC.Item("itemqty_pre").ToString)
                                ' With recent printing, only the increase is printed. For example,
                                ' a quantity of 5 with a previous quantity of 3 prints 2. If the
                                ' quantity did not grow, the full quantity prints.
                                If itemqty > itemqty_pre And WELSALIXAdmin3x.varPrintRecent = True Then
                                    itemqty = itemqty - itemqty_pre
                                End If

                                Dim itemcode As String = dtItemRC.Item("itemcode").ToString
                                If WELSALIXAdmin3x.varItemNameWithNick = True Then
                                    itemcode = dtItemRC.Item("nickname").ToString
                                End If

                                remainingItem = remainingItem & "~~font size~~" & WELSALIXAdmin3x.varItemPrinterItemlistFontSize.ToString & "~~font style~~default" & vbCrLf
                                ' Options are appended in brackets on the item row unless they are
                                ' set to print on their own line below it.
                                remainingItem = remainingItem & itemcode & If(itemOptions <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine = False, "  [" & itemOptions & "]", "") & "|[   ]|" & itemqty.ToString & vbCrLf
                                If itemOptions <> "" And WELSALIXAdmin3x.varItemOptionAtNewLine = True Then
                                    remainingItem = remainingItem & itemOptions & "||" & vbCrLf
                                End If

                                If WELSALIXAdmin3x.varItemType = True Then
                                    Dim itemtype As String = inventory3x_cls.getItemTypeName(dtItemRC.Item("itemuuid").ToString)
                                    remainingItem = remainingItem & itemtype & "||" & vbCrLf
                                End If

                                ' Single quotes are removed, and any CRLF or LF in the remark
                                ' becomes the ~~newline~~ marker, so the whole remark stays on one
                                ' markup line in the first column.
                                Dim itemRemark As String = dtItemRC.Item("remark").ToString.Replace("'", "")
                                If itemRemark <> "" And WELSALIXAdmin3x.varDtlRemark = True Then
                                    itemRemark = itemRemark.Replace(vbCrLf, vbLf)
                                    remainingItem = remainingItem & itemRemark.Replace(vbLf, "~~newline~~") & "||" & vbCrLf
                                End If

                                If WELSALIXAdmin3x.varSrvcBy = True Then
                                    ' For each printed line, the staff user codes linked to that
                                    ' detail line are fetched and joined with commas, for example
                                    ' "U1,U2".
                                    Dim dtbl As New DataTable
                                    Dim srvcByAdminIDs As String = ""
                                    Dim sql = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
                                    Dim dtadp = getAdp(sql)
                                    dtadp.SelectCommand.Parameters.AddWithValue("@posdtluuid", dtItemRC.Item("posdetailuuid").ToString)
                                    dtadp.Fill(dtbl)
                                    If dtbl.Rows.Count > 0 Then
                                        For Each dtrow As DataRow In dtbl.Rows
                                            If srvcByAdminIDs.ToString = "" Then
                                                srvcByAdminIDs = dtrow.Item("usercode").ToString
                                            Else
                                                srvcByAdminIDs = srvcByAdminIDs.ToString & "," & dtrow.Item("usercode").ToString
                                            End If
                                        Next
                                    End If
                                    If srvcByAdminIDs <> "" Then
                                        remainingItem = remainingItem & WELSALIXAdmin3x.varSrvcByText & " : " & srvcByAdminIDs & "||" & vbCrLf
                                    End If
                                End If

                                ' Removing exactly 36 characters drops one uuid occurrence. A uuid
                                ' listed twice therefore lets two matching lines print, and a
                                ' third matching line would be skipped.
                                Dim indexInList As Integer = remainingItemList.IndexOf(dtItemRC.Item("itemuuid").ToString)
                                If indexInList >= 0 Then
                                    remainingItemList = remainingItemList.Remove(indexInList, 36)
                                End If

                                ' The marker is appended after every item so the block can be
                                ' split into per-item tickets below.
                                If WELSALIXAdmin3x.varSeparateEachItem = True Then
                                    remainingItem = remainingItem & "(^-^)"
                                End If
                                ' Counts printed lines. A total of zero makes the method return an
                                ' empty string.
                                itemTotal += 1

                            End If
                        End If

                    End If
                End If
            End If
        End While

        dtItemRC.Close()

        ' The footer gets the reused logo block, then the footer text centered in the middle of
        ' three columns, with LF turned into ~~newline~~.
        If WELSALIXAdmin3x.varFooterAtPrintItem = True Then

            If WELSALIXAdmin3x.varUseLogoKitchenFooter = True Then
                footer = footer & filename
            End If

            If WELSALIXAdmin3x.varItemPrinterFooter <> "" Then
                footer = footer & " " & vbCrLf

                footer = footer & "~~column size~~" & "1|825|1" & vbCrLf
                footer = footer & "~~alignDef~~C|C|C" & vbCrLf
                footer = footer & "~~font size~~" & WELSALIXAdmin3x.varItemPrinterListFontSize.ToString & "~~font style~~bold" & vbCrLf
                footer = footer & "|" & WELSALIXAdmin3x.varItemPrinterFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
            End If
        End If

        ' The status banner goes in the footer in its own font size when it is configured to move
        ' there.
        If posStatus <> "" And WELSALIXAdmin3x.varMvRecpStatFooter = True Then
            footer = footer & " " & vbCrLf

            footer = footer & "~~column size~~" & "1|825|1" & vbCrLf
            footer = footer & "~~alignDef~~C|C|C" & vbCrLf
            footer = footer & "~~font size~~" & WELSALIXAdmin3x.varRecpStatFontSizeFooter & "~~font style~~bold" & vbCrLf
            footer = footer & "|" & "* * * " & posStatusReceipt(posStatus) & " * * *|" & vbCrLf
        End If

        ' The final 5-character marker is removed before splitting. With three items, the result
        ' is header+item1+footer, then (^-^), then header+item2+footer, then (^-^), then
        ' header+item3+footer.
        If WELSALIXAdmin3x.varSeparateEachItem = True And remainingItem.Length > 5 Then
            remainingItem = remainingItem.Substring(0, remainingItem.Length - 5)
            Dim itemarr As String() = Split(remainingItem, "(^-^)")
            For Each iteminarr As String In itemarr
                If returnString = "" Then
                    returnString = itemcodelistt & iteminarr & footer
                Else
                    returnString = returnString & "(^-^)" & itemcodelistt & iteminarr & footer
                End If
            Next
        Else
            ' When separation is off, or no item text exists, a single ticket is made from the
            ' header, all items and the footer.
            returnString = itemcodelistt & remainingItem & footer
        End If

        cmd.Connection.Close()

        ' A ticket with no printed items returns an empty string, even though the header and
        ' footer were built.
        If itemTotal = 0 Then
            Return ""
        Else
            Return returnString

        End If

    End Function


End Class
