' Builds receipt text for sales transactions, keeps the running receipt number, looks up
' transaction data and sends receipts to the printer. prepareReceiptString_itemDtl turns one sold
' line into pipe-separated text plus extra lines, pulling inventory remarks, serials, manufacturer
' code and service staff from the database. The next receipt number lives in pos_transno, in one
' row per terminal or in one row with an empty terminal; SetRecptNo writes it and getReceiptNo
' reads it back into runningReceiptNo and currentReceiptNo. Lookups keyed by posuuid return the
' receipt number, date or a comma-joined summary. printReceipt picks an 80mm or A4 path and prints
' either a custom report file or a text layout, and the printSingleColumn helpers draw one text
' block and return the next Y position.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Drawing.Printing
Imports System.Drawing
Imports receiptContent = JalveRio.clsReportPrinter3x.receiptContent

Partial Public Class clsReceipt3x
    ''' <summary>
    ''' Returns "" when type.ItemDetails is False, though the database lookups still run. A4 layout
    ''' gives "no|code+extras|qty|unit|unit price|line total|discount|processed amount"; any other
    ''' layout gives "no+qty x|code+extras|unit price|processed amount". Remark, options, PIN,
    ''' serial and (narrow layout only) discount lines follow. Extra text inside the code column
    ''' starts with "-newline-".
    ''' </summary>
    Private Function prepareReceiptString_itemDtl(ByVal no As String, ByVal posuuid As String, _
                    ByVal itemuuid As String, ByVal itemprice As String, _
                    ByVal unitprice As String, ByVal itemqty As String, _
                    ByVal itemcode As String, ByVal itemdesc As String, _
                    ByVal remark As String, ByVal serialno As String, ByVal discount_str As String, _
                    ByVal unitname As String, ByVal options As String, _
                    ByVal instruction As String, ByVal voucher As String, ByVal posdetailuuid As String, _
                    ByVal type As receiptContent, ByVal adminuuid As String, ByVal setid As String) As String
        Dim retStrVar As String = ""

        ' One open command serves every query below, so each query clears and resets its
        ' parameters first.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim totalUnitPrice, varSerialNo, varMfgCode, _
            varItemDesc, varItemInvRemark, varServiceBy, varServiceByUsercode, _
            strIMEI, strIMEIuuid, varProcessAmt As String
        Dim discount As Decimal
        varSerialNo = serialno
        ' Val reads only the leading numeric part and gives 0 for text that is not a number, so
        ' "abc" means no discount and "2.5x" means 2.5.
        discount = Val(discount_str)
        Dim voucherNumber As String = voucher
        varProcessAmt = ""
        totalUnitPrice = ""

        Dim dtTblServiceBy As DataTable
        Dim strSqlServiceBy As String
        Dim AdpServiceBy As SqlClient.SqlDataAdapter
        Dim rowServiceBy As DataRow
        Dim nilai, nilaiRounded As Double
        ' Example with itemprice "10.456" and discount 1: the after-discount flag gives 10.46 - 1
        ' = "9.46", and the before-discount flag gives "10.46". When neither flag is set the
        ' result matches the after-discount case.
        If WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc = True Then
            nilai = Val(itemprice)
            nilaiRounded = CDbl(nilai.ToString("0.00")) - discount
            varProcessAmt = nilaiRounded.ToString("0.00")
        ElseIf WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc = True Then
            nilaiRounded = Val(itemprice)
            nilai = CDbl(nilaiRounded.ToString("0.00"))
            varProcessAmt = nilai.ToString("0.00")
        Else
            nilaiRounded = Val(itemprice)
            nilai = CDbl(nilaiRounded.ToString("0.00")) - discount
            varProcessAmt = nilai.ToString("0.00")
        End If
        ' Line total is unit price times quantity, e.g. "3.5" x "4" = "14.00". CInt rounds a
        ' fractional quantity to the nearest even whole number ("2.5" becomes 2) and throws on
        ' text that is not a number.
        nilaiRounded = Val(unitprice) * CInt(itemqty)
        totalUnitPrice = nilaiRounded.ToString("0.00")

        ''''''''''''''''''''''''''''''''''''''''''''
        varItemInvRemark = ""
        ' COALESCE turns a null note into "". When no item row matches, ExecuteScalar gives
        ' Nothing, and the later <> "" checks treat Nothing as empty.
        If WELSALIXAdmin3x.varDtlInvRemark = True Then
            cmd.CommandText = "Select COALESCE(typenote,'') From inventoryitem where itemuuid=@itemuuid and companyid=@companyid"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            varItemInvRemark = cmd.ExecuteScalar
        End If
        ''''''''''''''Get Serial Bar Code Start
        strIMEI = ""
        strIMEIuuid = ""
        ' Both serial queries share @itemuuid and @companyid. Only the @dtluuid value differs:
        ' posuuid for vouchers (restricted to voucher categories), posdetailuuid otherwise.
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        If voucherNumber = "1" Then
            cmd.CommandText = "Select b.serial, b.serialuuid From inventory_barcode b" & _
                                " Inner Join inventoryitem i On b.itemuuid = i.itemuuid" & _
                                " Inner Join itemcategory c On i.categoryuuid = c.categoryuuid" & _
                                " where i.itemuuid=@itemuuid and b.companyid=@companyid" & _
                                " and c.voucher=1" & _
                                " and b.dtluuid=@dtluuid"
            cmd.Parameters.AddWithValue("@dtluuid", If(posuuid, ""))
        Else
            cmd.CommandText = "Select b.serial, b.serialuuid From inventory_barcode b" & _
                                " Inner Join inventoryitem i On b.itemuuid = i.itemuuid" & _
                                " Inner Join itemcategory c On i.categoryuuid = c.categoryuuid" & _
                                " where i.itemuuid=@itemuuid and b.companyid=@companyid" & _
                                " and b.dtluuid=@dtluuid"
            cmd.Parameters.AddWithValue("@dtluuid", If(posdetailuuid, ""))
        End If
        Dim barcodeReader As SqlClient.SqlDataReader = cmd.ExecuteReader
        ' Serials are joined with "," for display, and their uuids are joined with "|~|". The uuid
        ' string goes along to the online lookups below.
        While barcodeReader.Read
            If strIMEI.ToString = "" Then
                strIMEI = barcodeReader("serial").ToString
            Else
                strIMEI = strIMEI.ToString & "," & barcodeReader("serial").ToString
            End If
            If strIMEIuuid.ToString = "" Then
                strIMEIuuid = barcodeReader("serialuuid").ToString
            Else
                strIMEIuuid = strIMEIuuid.ToString & "|~|" & barcodeReader("serialuuid").ToString
            End If
        End While
        barcodeReader.Close()
        ' The server is asked only when no serial text was found locally, the online-voucher
        ' permission is granted and the internet flag is True.
        If strIMEI = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) = True And internet = True Then
                ''''''''''''''Get Serial Bar Code from server, Start
                If voucherNumber = "1" Then
                    strIMEI = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, strIMEIuuid)
                Else
                    strIMEI = inventory3x_cls.getSerialOnline(posdetailuuid, strIMEIuuid)
                End If
                ''''''''''''''Get Serial Bar Code, END
            End If
        End If

        ''''''''''''''Get Serial Bar Code end

        varMfgCode = ""
        ' The manufacturer code is trimmed, and a blank code adds nothing to the code column.
        If WELSALIXAdmin3x.varDtlMfgCode = True Then
            varMfgCode = Trim(inventory3x_cls.getMfgCode(itemuuid))
            If varMfgCode <> "" Then
                varMfgCode = "-newline-" + varMfgCode
            End If
        End If

        varServiceBy = ""


        ' Collects the user codes of every doc_service_by row for this detail line. Single quotes
        ' in posdetailuuid are doubled so the literal stays well formed. A row with no matching
        ' admin adds an empty code between commas.
        If WELSALIXAdmin3x.varSrvcBy = True Then
            dtTblServiceBy = New DataTable
            varServiceByUsercode = ""
            strSqlServiceBy = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = '" & Replace(posdetailuuid, "'", "''") & "';"
            AdpServiceBy = getAdp(strSqlServiceBy)
            AdpServiceBy.Fill(dtTblServiceBy)
            If dtTblServiceBy.Rows.Count > 0 Then
                For Each rowServiceBy In dtTblServiceBy.Rows
                    If varServiceByUsercode.ToString = "" Then
                        varServiceByUsercode = rowServiceBy("usercode").ToString
                    Else
                        varServiceByUsercode = varServiceByUsercode.ToString & "," & rowServiceBy("usercode").ToString
                    End If
                Next
            End If
            If varServiceByUsercode <> "" Then
                varServiceBy = "-newline-" + "Service by : " & varServiceByUsercode
            End If

        End If

        varItemDesc = ""
        ' Added whenever the flag is on, so an empty description still adds a bare "-newline-".
        If WELSALIXAdmin3x.varDtlItemDesc = True Then
            varItemDesc = "-newline-" + itemdesc
        End If
        ' The two layouts put the extras in different orders: A4 has mfg code then service-by, the
        ' narrow layout has service-by then mfg code.
        If WELSALIXAdmin3x.varReceiptA4 = True Then
            If type.ItemDetails = True Then
                retStrVar = retStrVar & _
                        no & "|" & itemcode & varMfgCode & varServiceBy & varItemDesc & "|" & itemqty & "|" & unitname & "|" & Val(unitprice).ToString("0.00") & "|" & _
                        totalUnitPrice & "|" & discount_str & "|" & varProcessAmt & vbCrLf
                ' varItemInvRemark can only be non-empty when varDtlInvRemark was already True, so
                ' the second test never changes the result.
                If varItemInvRemark <> "" And WELSALIXAdmin3x.varDtlInvRemark = True Then
                    retStrVar = retStrVar & "INV Remark : " & varItemInvRemark & vbCrLf
                End If
                If options <> "" Then
                    retStrVar = retStrVar & "    " & options & vbCrLf
                End If
                If varSerialNo <> "" Then
                    retStrVar = retStrVar & "PIN: " & varSerialNo & vbCrLf
                End If
                If remark <> "" Then
                    retStrVar = retStrVar & remark & vbCrLf
                End If
                If strIMEI <> "" Then
                    retStrVar = retStrVar & "Serial : " & strIMEI & vbCrLf
                End If
            End If
        Else
            ' Narrow layout has no unit column, so the unit goes after the code: "A100" with "box"
            ' becomes "A100(box)".
            If WELSALIXAdmin3x.varDtlUnit = True Then
                If unitname <> "" Then
                    itemcode = itemcode & "(" & unitname & ")"
                End If
            End If
            If type.ItemDetails = True Then
                ' no and itemqty are joined with nothing between them: no "1" and qty "2" give
                ' "12x|...".
                retStrVar = retStrVar & _
                                        no & itemqty & "x|" & itemcode & varServiceBy & varMfgCode & "|" & Val(unitprice).ToString("0.00") & "|" & varProcessAmt & vbCrLf

                If varItemInvRemark <> "" And WELSALIXAdmin3x.varDtlInvRemark = True Then
                    retStrVar = retStrVar & "INV Remark : " & varItemInvRemark & vbCrLf
                End If
                If options <> "" Then
                    retStrVar = retStrVar & "    " & options & vbCrLf
                End If
                If varSerialNo <> "" Then
                    retStrVar = retStrVar & "PIN: " & varSerialNo & vbCrLf
                End If
                If remark <> "" Then
                    retStrVar = retStrVar & remark & vbCrLf
                End If
                If strIMEI <> "" Then
                    retStrVar = retStrVar & "Serial : " & strIMEI & vbCrLf
                End If
                ' Percent mode divides the discount by the raw itemprice argument, not by the
                ' processed amount: discount 2 on price 8 prints "(Disc: 25.00%)". Amount mode
                ' prints four decimals, e.g. "(Disc: 2.0000)".
                If Val(discount) > 0 Then
                    Dim discountStr As String = ""
                    If WELSALIXAdmin3x.varDiscountInPercent = True Then
                        nilaiRounded = Val(Val(discount) / Val(itemprice) * 100)
                        discountStr = nilaiRounded.ToString("0.00") + "%"
                    Else
                        nilaiRounded = Val(discount)
                        discountStr = nilaiRounded.ToString("0.0000")
                    End If
                    retStrVar = retStrVar & "(Disc: " & discountStr & ")" + vbCrLf
                End If
            End If
        End If
        Return retStrVar
    End Function

    ''' <summary>
    ''' With dummy True nothing is written, but currentReceiptNo is still refreshed from the table.
    ''' The function returns True whenever it completes, and database exceptions propagate to the
    ''' caller.
    ''' </summary>
    Public Function SetRecptNo(ByVal receiptno As String, Optional ByRef ErrInfo As String = "", Optional ByVal dummy As Boolean = False) As Boolean
        If dummy = False Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()

            ' Per-terminal mode keys the row on the terminal number. The first save for a terminal
            ' inserts the row and later saves update it.
            If WELSALIXAdmin3x.varReceiptRunningNoByTerminal = True Then
                cmd.CommandText = "select count(receipt_no) from pos_transno where receipt_terminal = @terminal;"
                cmd.Parameters.AddWithValue("@terminal", WELSALIXAdmin3x.varTerminalNo.ToString)
                Dim pos_transnoCount As Integer = cmd.ExecuteScalar

                cmd.Parameters.AddWithValue("@receiptno", If(receiptno, ""))
                If pos_transnoCount = 0 Then
                    cmd.CommandText = "insert into pos_transno(receipt_no, receipt_terminal) values(@receiptno, @terminal);"
                Else
                    cmd.CommandText = "update pos_transno set receipt_no = @receiptno where receipt_terminal = @terminal;"
                End If
                cmd.ExecuteNonQuery()
            Else
                ' The count covers the whole table, while the update touches only rows whose
                ' terminal is empty or null. These are the same rows getReceiptNo reads in this
                ' mode.
                cmd.CommandText = "select count(receipt_no) from pos_transno"
                Dim pos_transnoCount As Integer = cmd.ExecuteScalar
                cmd.Parameters.AddWithValue("@receiptno", If(receiptno, ""))
                If pos_transnoCount = 0 Then
                    cmd.CommandText = "insert into pos_transno(receipt_no) values(@receiptno);"
                Else
                    cmd.CommandText = "update pos_transno set receipt_no = @receiptno where (receipt_terminal = '' or receipt_terminal is null);"
                End If
                cmd.ExecuteNonQuery()
            End If
            cmd.Connection.Close()
        End If
        ' Rereading makes currentReceiptNo hold the stored value. In client-server mode with no
        ' reachable server, getReceiptNo returns "", so currentReceiptNo becomes "".
        currentReceiptNo = getReceiptNo()
        Return True
    End Function
    ''' <summary>
    ''' An empty posuuid returns "" before any connection is opened. dummy True reads from table
    ''' pos_dummy instead of pos, and the lookup is limited to the current company.
    ''' </summary>
    Public Function getReceiptNOviaUUID(ByVal posuuid As String, Optional ByVal dummy As Boolean = False) As String
        If posuuid = "" Then Return ""
        Dim results As String = ""
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dummyCode As String = ""
        If dummy = True Then
            dummyCode = "_dummy"
        End If
        cmd.CommandText = "Select COALESCE(transno,'') From pos" & dummyCode & " Where posuuid =@posuuid and companyid=@companyid"
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        Dim objResults As Object = cmd.ExecuteScalar()
        ' A database null becomes "". COALESCE already covers a null transno on a matching row.
        If IsDBNull(objResults) Then
            results = ""
        Else
            results = CStr(objResults)
        End If
        cmd.Connection.Close()
        Return results
    End Function

    ''' <summary>
    ''' Returns "" without touching the fields when the database is client-server and the server IP
    ''' is blank or the server check fails.
    ''' </summary>
    Public Function getReceiptNo() As String
        If WELSALIXAdmin3x.varSystemDatabaseType = "clientserver" And (WELSALIXAdmin3x.varServerIP = "" Or generalFile.checkClientServer() = False) Then
            Return ""
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim strSQL As String

        strSQL = ""
        If WELSALIXAdmin3x.varReceiptRunningNoByTerminal = True Then
            strSQL = " where receipt_terminal = @terminal "
            cmd.Parameters.AddWithValue("@terminal", WELSALIXAdmin3x.varTerminalNo.ToString)
        Else
            strSQL = " where (receipt_terminal = '' or receipt_terminal is null) "
        End If

        cmd.CommandText = "select receipt_no from pos_transno " & strSQL
        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader
        ' Each row overwrites both fields, so the last row read wins. With no row both fields keep
        ' their old values and the old currentReceiptNo is returned.
        While reader.Read()
            runningReceiptNo = reader.Item("receipt_no")
            currentReceiptNo = reader.Item("receipt_no")
        End While
        reader.Close()
        cmd.Connection.Close()

        Return currentReceiptNo
    End Function


    ''' <summary>
    ''' The lookup is not limited by company. Any exception is caught, and the function returns the
    ''' value receiptno held at that moment, "" if the failure came before the query.
    ''' </summary>
    Public Function getReceiptNo(ByVal posuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim receiptno As String = ""
        Try
            If posuuid <> "" Then
                cmd.Connection.Open()
                cmd.CommandText = "Select COALESCE(p.transno,'') From pos p Where p.posuuid =@posuuid"
                cmd.Parameters.AddWithValue("@posuuid", posuuid)
                receiptno = cmd.ExecuteScalar()
                cmd.Connection.Close()
            End If
        Catch ex As Exception

        End Try

        Return receiptno
    End Function

    ''' <summary>
    ''' transdate is held as a string and converted to DateTime on return using the current culture.
    ''' An empty posuuid or an early failure gives 1900-01-01 00:00:00.
    ''' </summary>
    Public Function getReceiptTransDate(ByVal posuuid As String) As DateTime
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim transdate As String = "1900-01-01 00:00:00"
        Try
            If posuuid <> "" Then
                cmd.Connection.Open()
                cmd.CommandText = "Select COALESCE(p.transdate,'1900-01-01 00:00:00') From pos p Where p.posuuid =@posuuid"
                cmd.Parameters.AddWithValue("@posuuid", posuuid)
                transdate = cmd.ExecuteScalar()
                cmd.Connection.Close()
            End If
        Catch ex As Exception

        End Try
        Return transdate
    End Function

    ''' <summary>
    ''' Returns six comma-joined fields: transno, date "yyyy-MM-dd HH:mm:ss", fully-paid flag
    ''' "1"/"0", countdown seconds, customer name and detail row count. An empty posuuid gives
    ''' ",,,0,,0".
    ''' </summary>
    Public Function getReceiptNoAndTime(ByVal posuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim transdate As String = ""
        Dim transdateText As String
        Dim transno As String = ""
        Dim fully_paid As String = ""
        Dim total_sec As Integer = 0
        Dim merchant_name As String = ""
        Dim rowCount As Integer = 0

        Try
            If posuuid <> "" Then
                cmd.Connection.Open()

                ' The payment join can return several rows, and the loop keeps the last one. With
                ' no payment row the amounts are null, the comparison is not true, and fully_paid
                ' falls to "1".
                cmd.CommandText = "Select COALESCE(p.transno,'') as transno, COALESCE(p.transdate,'') as transdate, case when (pay.amount) > (pay.paidamount) then '0' else '1' end as fully_paid, coalesce(c.comname, '') as comname" & _
                                  " From pos p" & _
                                  " Left Join customer c On p.customeruuid = c.customeruuid" & _
                                  " left join pos_payment pay on pay.posuuid = p.posuuid" & _
                                  " Where p.posuuid =@posuuid"
                cmd.Parameters.AddWithValue("@posuuid", posuuid)
                Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader
                While reader.Read()
                    transno = reader.Item("transno")
                    transdate = reader.Item("transdate")
                    fully_paid = reader.Item("fully_paid")
                    merchant_name = reader.Item("comname")
                End While
                reader.Close()
                Dim dtTransDate As DateTime
                Try

                    ' If parsing fails, TryParse leaves DateTime.MinValue, so the text becomes
                    ' "0001-01-01 00:00:00" rather than "". The date string is formatted and
                    ' parsed with the current culture.
                    DateTime.TryParse(transdate, dtTransDate)
                    transdateText = dtTransDate.ToString("yyyy-MM-dd HH:mm:ss")
                Catch ex As Exception
                    transdateText = ""
                End Try

                ' Adds time-based quantities into seconds. An hour row of 1.5 gives hour 1, minute
                ' floor(0.5*60)=30, seconds 0, so 5400. A minute row of 2.5 gives 120+30=150. A
                ' seconds row is floored. Dividing by 1 when the whole part is 0 keeps the
                ' fraction, e.g. 0.25 hour gives 900.
                If WELSALIXAdmin3x.varLayoutEnableCountDown = True Then
                    Dim itemqty As Double
                    Dim unituuid As String
                    cmd.CommandText = "select itemqty, unituuid from posdetail where posuuid = @posuuid and unituuid in (@hourunituuid, @minuteunituuid, @secondsunituuid);"
                    cmd.Parameters.AddWithValue("@hourunituuid", If(WELSALIXAdmin3x.varLayoutCountDownHourUnituuid, ""))
                    cmd.Parameters.AddWithValue("@minuteunituuid", If(WELSALIXAdmin3x.varLayoutCountDownMinuteUnituuid, ""))
                    cmd.Parameters.AddWithValue("@secondsunituuid", If(WELSALIXAdmin3x.varLayoutCountDownSecondsUnituuid, ""))

                    reader = cmd.ExecuteReader
                    While reader.Read()
                        unituuid = reader.Item("unituuid").ToString
                        itemqty = Val(reader.Item("itemqty").ToString)
                        If unituuid = WELSALIXAdmin3x.varLayoutCountDownHourUnituuid Then
                            Dim hour As Integer = Math.Floor(itemqty)
                            Dim minute As Integer = Math.Floor((itemqty Mod If(hour = 0, 1, hour)) * 60)
                            Dim seconds As Integer = Math.Floor((((itemqty Mod If(hour = 0, 1, hour)) * 60) Mod If(minute = 0, 1, minute)) * 60)
                            total_sec += (hour * 60 * 60) + (minute * 60) + seconds
                        ElseIf unituuid = WELSALIXAdmin3x.varLayoutCountDownMinuteUnituuid Then
                            Dim minute As Integer = Math.Floor(itemqty)
                            Dim seconds As Integer = Math.Floor((itemqty Mod If(minute = 0, 1, minute)) * 60)
                            total_sec += (minute * 60) + seconds
                        ElseIf unituuid = WELSALIXAdmin3x.varLayoutCountDownSecondsUnituuid Then
                            total_sec += Math.Floor(itemqty)
                        End If
                    End While
                    reader.Close()
                End If

                ' Counts every detail row of the transaction, not only the countdown rows.
                cmd.CommandText = "select count(posdetailuuid) from posdetail where posuuid = @posuuid;"
                rowCount = cmd.ExecuteScalar
                cmd.Connection.Close()
            End If
        Catch ex As Exception

        End Try

        Return transno & "," & transdateText & "," & fully_paid & "," & total_sec.ToString & "," & merchant_name & "," & rowCount.ToString
    End Function

    ''' <summary>
    ''' Looks up the transaction by receipt number alone. If several rows share a transno,
    ''' ExecuteScalar gives the first row returned. With no row the result is Nothing.
    ''' </summary>
    Public Function getPOUUID(ByVal receiptno As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim pouuid As String = ""
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(posuuid,'') From pos Where transno =@receiptno"
        cmd.Parameters.AddWithValue("@receiptno", If(receiptno, ""))
        pouuid = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return pouuid

    End Function

    Public Sub printItem(ByVal pouuid As String, _
                         ByVal type As receiptContent, _
                         ByVal printerSetting As PrinterSettings)

        ' generate a receipt content in string and then print.
        If pouuid = "" Then Exit Sub

        ' The whole receipt is built as text, wrapped in clsPeakableStream and stored in the class
        ' field peekableReader. A new PrintDocument with the given settings then prints at once,
        ' with no preview.
        Dim receiptData As String = prepareReceiptString(pouuid, type)

        peekableReader = New clsPeakableStream(receiptData)
        printDoc = New PrintDocument
        printDoc.PrinterSettings = printerSetting
        printDoc.Print()
    End Sub

    ''' <summary>
    ''' Always asks for all six sections. The 80mm setting is checked before A4. If neither printer
    ''' is set up, nothing is printed but True is still returned.
    ''' </summary>
    Public Function printReceipt(ByVal pouuid As String, Optional ByRef prtPreview As PrintPreviewControl = Nothing) As Boolean
        If pouuid = "" Then Return False

        Dim type As New clsReportPrinter3x.receiptContent
        Dim printer As clsReportPrinter3x
        Dim retStrFnBLayout As String
        type.Logo = True
        type.Header = True
        type.TransInfo = True
        type.ItemDetails = True
        type.PaymentInfo = True
        type.Footer = True
        ' The printer object is built with the 80mm setting even when the A4 branch is taken
        ' later.
        printer = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        retStrFnBLayout = ""
        If WELSALIXAdmin3x.varReceiptPrinterSetting Is Nothing = False And WELSALIXAdmin3x.varReceipt80mm = True Then
            retStrFnBLayout = printer.prepareReceipt80Layout(pouuid, type, False, False)
            ' The layout call returns the marker "Custom Layout" when a report file should be
            ' used. The report is then loaded from the configured path, filtered to this posuuid
            ' with quotes doubled, and printed straight to the named printer.
            If retStrFnBLayout = "Custom Layout" Then
                Dim cls_report As New clsReportDB
                Dim report As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayout80, True)
                cls_report.setReportDataSource(report, " and p.posuuid = '" & Replace(pouuid, "'", "''") & "'", "", Nothing, "")
                Dim PrinterTool As New DevExpress.XtraReports.UI.ReportPrintTool(report)
                PrinterTool.Print(WELSALIXAdmin3x.varReceiptPrinterSetting.PrinterName)
            Else
                printer.g_dataToPrint = retStrFnBLayout
                ' The preview form gets the settings, text, posuuid and document before
                ' print_preview and print run. Its posuuid is cleared afterwards so a later
                ' preview does not reuse it.
                frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
                frmReportPreview.g_dataToPrint = printer.g_dataToPrint
                frmReportPreview.posuuid = pouuid
                frmReportPreview.prtPreview.Document = printer.printDoc
                printer.print_preview()
                printer.print()
                frmReportPreview.posuuid = ""
            End If
        ElseIf WELSALIXAdmin3x.varReceiptPrinterA4Setting Is Nothing = False And WELSALIXAdmin3x.varReceiptA4 = True Then
            ' Same flow as the 80mm branch, using the A4 printer setting and the A4 custom layout
            ' file.
            retStrFnBLayout = printer.prepareReceiptA4layout(pouuid, False)
            If retStrFnBLayout = "Custom Layout" Then
                Dim cls_report As New clsReportDB
                Dim report As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayoutA4, True)
                cls_report.setReportDataSource(report, " and p.posuuid = '" & Replace(pouuid, "'", "''") & "'", "", Nothing, "")
                Dim PrinterTool As New DevExpress.XtraReports.UI.ReportPrintTool(report)
                PrinterTool.Print(WELSALIXAdmin3x.varReceiptPrinterA4Setting.PrinterName)
            Else
                printer.g_dataToPrint = retStrFnBLayout
                frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterA4Setting
                frmReportPreview.g_dataToPrint = printer.g_dataToPrint
                frmReportPreview.posuuid = pouuid
                frmReportPreview.prtPreview.Document = printer.printDoc
                printer.print_preview()
                printer.print()
                frmReportPreview.posuuid = ""
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Draws one left-aligned text block starting at startx and startY and returns the Y just below
    ''' it. It returns 0, drawing nothing, when the block would reach the bottom margin, so callers
    ''' must treat 0 as "page full". Example: startY 100 with measured height 18.4 returns 118.
    ''' </summary>
    Private Function printSingleColumn(ByRef e As System.Drawing.Printing.PrintPageEventArgs, _
                    ByVal startx As Integer, ByVal startY As Integer, ByVal data As String) As Integer
        Dim curFontsize As Integer = WELSALIXAdmin3x.varPrinterFontSize
        ' "Status:" is tested before "Receipt no:", so text holding both uses the status font
        ' size.
        If data.Contains("Status:") Then
            curFontsize = WELSALIXAdmin3x.varStatFontSize
        ElseIf data.Contains("Receipt no:") Then
            curFontsize = WELSALIXAdmin3x.varReceiptNoSize
        End If
        Dim printFont As New Font("Arial", curFontsize, FontStyle.Regular)
        ' Draw the content.
        Dim myBrush As New System.Drawing.SolidBrush(Color.Black)

        Dim leftmargin As Single = e.MarginBounds.Left
        ' The margin left and top values are replaced at once. Only startx and startY place the
        ' text.
        leftmargin = startx

        Dim topmargin As Single = e.MarginBounds.Top
        topmargin = 0

        ' The width is the margin width plus 170, so text may run past the right margin. Wrapping
        ' is measured at this same width.
        Dim rctDraw As Rectangle = New Rectangle(leftmargin, topmargin, e.MarginBounds.Width + 170, e.MarginBounds.Height)

        Dim stringSizeF As SizeF = e.Graphics.MeasureString(data, printFont, rctDraw.Width)

        If startY + stringSizeF.Height >= e.MarginBounds.Bottom Then
            Return 0
        End If

        rctDraw.Height = CInt(stringSizeF.Height)
        rctDraw.Y = startY
        rctDraw.X = leftmargin

        e.Graphics.DrawString(data, printFont, myBrush, rctDraw)

        Return CInt(startY + stringSizeF.Height)
    End Function

    ''' <summary>
    ''' Same as printSingleColumn but centred. The centre is that of the rectangle starting at
    ''' startx, not of the page: with margin width 300 and startx 10 it is x = 10 + 470/2 = 245.
    ''' </summary>
    Private Function printSingleColumnCenter(ByRef e As System.Drawing.Printing.PrintPageEventArgs, _
                    ByVal startx As Integer, ByVal startY As Integer, ByVal data As String) As Integer
        Dim curFontsize As Integer = WELSALIXAdmin3x.varPrinterFontSize
        If data.Contains("Status:") Then
            curFontsize = WELSALIXAdmin3x.varStatFontSize
        ElseIf data.Contains("Receipt no:") Then
            curFontsize = WELSALIXAdmin3x.varReceiptNoSize
        End If
        Dim printFont As New Font("Arial", curFontsize, FontStyle.Regular)
        ' Draw the content.
        Dim myBrush As New System.Drawing.SolidBrush(Color.Black)

        Dim leftmargin As Single = e.MarginBounds.Left
        leftmargin = startx

        Dim topmargin As Single = e.MarginBounds.Top
        topmargin = 0

        Dim rctDraw As Rectangle = New Rectangle(leftmargin, topmargin, e.MarginBounds.Width + 170, e.MarginBounds.Height)

        Dim stringSizeF As SizeF = e.Graphics.MeasureString(data, printFont, rctDraw.Width)

        ' Like the left-aligned version, it returns 0 without drawing when the block would reach
        ' the bottom margin.
        If startY + stringSizeF.Height >= e.MarginBounds.Bottom Then
            Return 0
        End If

        rctDraw.Height = CInt(stringSizeF.Height)
        rctDraw.Y = startY
        rctDraw.X = leftmargin

        Dim drawFormat As New StringFormat
        drawFormat.Alignment = StringAlignment.Center
        e.Graphics.DrawString(data, printFont, myBrush, rctDraw, drawFormat)

        Return CInt(startY + stringSizeF.Height)
    End Function

End Class
