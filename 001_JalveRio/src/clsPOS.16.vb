' Routes on-screen keypad input into whichever POS text box or value is active, drives the
' customer-facing serial pole displays, and runs checks during a sale: voucher lines, prices below
' minimum or cost, and items barred from prepaid credit. Prepaid credit reloads also live here.
' checkItemReloadHaveValue works out the credit an order's lines carry. reloadCredit adds that
' amount to the customer's balance. recordReloadCreditTrans logs one credit transaction per
' qualifying line. The display helpers share admin settings for characters per line and line-break
' mode, and the clear routines build their blank lines with stringStandDisplay or
' stringStandDisplay2.
Imports JalveRio.modGlobals
Imports System.Data.SqlClient
Imports ixlavel

Partial Public Class clsPOS

    ''' <summary>
    ''' Applies one keypad press to the control named by getPOSfrm.selCtrl. By convention an empty
    ''' string clears the field, "BS" deletes the last character, and any other text is appended. If
    ''' the box has a selection, the input instead goes through String.Replace, so every occurrence
    ''' of the selected substring is swapped, not only the highlighted span.
    ''' </summary>
    Sub ChangeText(ByVal text2Ins As String)
        Select Case getPOSfrm.selCtrl
            Case frmPOS25x.selCtrl_enum.txtExtraDisc
            Case frmPOS25x.selCtrl_enum.cboItemName_suggest_devE
                ' Focus moves to the suggestion box before keys are sent, so that the synthesized
                ' keystrokes land there.
                frmPOS25x.glueItemName_suggest.Focus()
                ' txt2InsPublic accumulates across presses, and the whole accumulated string is
                ' sent as keystrokes each time, not just the new character.
                txt2InsPublic += text2Ins
                SendKeys.Send(txt2InsPublic)
            Case frmPOS25x.selCtrl_enum.txtTendered
                Dim currentcontent As String = frmTransInfo3x.txtTendered.Text
                If frmTransInfo3x.txtTendered.SelectedText <> "" Then
                    currentcontent = currentcontent.Replace(frmTransInfo3x.txtTendered.SelectedText, text2Ins)
                Else
                    If text2Ins = "" Then
                        currentcontent = ""
                    ElseIf text2Ins = "BS" Then
                        ' Mid with length Max(len-1, 0) drops the last character. On an empty box
                        ' the length is 0, so the result stays empty.
                        currentcontent = Mid(currentcontent, 1, Math.Max(currentcontent.Length - 1, 0))
                    Else
                        currentcontent = currentcontent & text2Ins
                    End If
                End If
                frmTransInfo3x.txtTendered.Text = currentcontent

            Case frmPOS25x.selCtrl_enum.txtMfgCode2
                Dim currentcontent As String = getPOSfrm.txtMfgCode2.Text
                If getPOSfrm.txtMfgCode2.SelectedText <> "" Then
                    currentcontent = currentcontent.Replace(getPOSfrm.txtMfgCode2.SelectedText, text2Ins)
                Else
                    If text2Ins = "" Then
                        currentcontent = ""
                    ElseIf text2Ins = "BS" Then
                        currentcontent = Mid(currentcontent, 1, Math.Max(currentcontent.Length - 1, 0))
                    Else
                        currentcontent = currentcontent & text2Ins
                    End If
                End If
                getPOSfrm.txtMfgCode2.Text = currentcontent
            Case frmPOS25x.selCtrl_enum.txtpaydebt
                If frmPayment3x.txtPayDebt.Text = "0.00" Then
                End If
                Dim currentcontent As String = frmPayment3x.txtPayDebt.Text
                If frmPayment3x.txtPayDebt.SelectedText <> "" Then
                    currentcontent = currentcontent.Replace(frmPayment3x.txtPayDebt.SelectedText, text2Ins)
                Else
                    If text2Ins = "" Then
                        currentcontent = ""
                    ElseIf text2Ins = "BS" Then
                        currentcontent = Mid(currentcontent, 1, Math.Max(currentcontent.Length - 1, 0))
                    Else
                        currentcontent = currentcontent & text2Ins
                    End If
                End If
                frmPayment3x.txtPayDebt.Text = currentcontent

            Case frmPOS25x.selCtrl_enum.txtcash
            Case frmPOS25x.selCtrl_enum.txtVoucherNo
                Dim currentcontent As String = frmPayment3x.txtVoucherNo.Text
                If frmPayment3x.txtVoucherNo.SelectedText <> "" Then
                    currentcontent = currentcontent.Replace(frmPayment3x.txtVoucherNo.SelectedText, text2Ins)
                Else
                    If text2Ins = "" Then
                        currentcontent = ""
                    ElseIf text2Ins = "BS" Then
                        currentcontent = Mid(currentcontent, 1, Math.Max(currentcontent.Length - 1, 0))
                    Else
                        currentcontent = currentcontent & text2Ins
                    End If
                End If
                frmPayment3x.txtVoucherNo.Text = currentcontent

            Case frmPOS25x.selCtrl_enum.numTableNo
                With frmPOS25x

                    ' Builds the table number digit by digit by shifting left one decimal place.
                    ' For example, a table number of 3 followed by a press of "5" gives 3*10+5 =
                    ' 35. A non-numeric press such as "BS" makes CDbl throw.
                    .rcpPayment.tableNo = .rcpPayment.tableNo * 10 + CDbl(text2Ins)

                End With
            Case frmPOS25x.selCtrl_enum.txtReceiptNo
                ' Uses the shared helper, which follows the same clear, backspace, append and
                ' replace rules as the inline branches above.
                Dim currentcontent As String = changeTextOperations(getPOSfrm.txtReceiptNo, text2Ins)
                getPOSfrm.txtReceiptNo.Text = currentcontent
            Case frmPOS25x.selCtrl_enum.txtSrvc

            Case frmPOS25x.selCtrl_enum.txtTax

            Case frmPOS25x.selCtrl_enum.txtPax
                Dim currentcontent As String = changeTextOperations(getPOSfrm.txtPax, text2Ins)
                getPOSfrm.txtPax.Text = currentcontent
            Case Else ' txtTendered
                ' The default branch computes the new tendered text but does not write it back to
                ' txtTendered. Only its numeric value (via Val) is stored on posReceipt.tendered.
                Dim currentcontent As String = _
                    changeTextOperations(frmTransInfo3x.txtTendered, text2Ins)
                frmPOS25x.posReceipt.tendered = Val(currentcontent)

        End Select
    End Sub

    ''' <summary>
    ''' Returns the text the box would hold after one keypad press, without modifying the box
    ''' itself. The caller decides where the result goes.
    ''' </summary>
    Private Function changeTextOperations(ByVal selectedCtrl As TextBox, ByVal text2Ins As String) _
        As String

        Dim currentcontent As String = selectedCtrl.Text
        If selectedCtrl.SelectedText <> "" Then
            currentcontent = currentcontent.Replace( _
                selectedCtrl.SelectedText, text2Ins)
        Else
            If text2Ins = "" Then
                currentcontent = ""
            ElseIf text2Ins = "BS" Then
                currentcontent = Mid(currentcontent, 1, Math.Max(currentcontent.Length - 1, 0))
            Else
                currentcontent = currentcontent + text2Ins
            End If
        End If
        Return currentcontent

    End Function

    ''' <summary>
    ''' Blanks the first pole display and always returns True. The mode is chosen from admin
    ''' settings: a hex command sequence for seven-segment LED units, a single &amp;HC character in
    ''' "Standard" line-break mode, or otherwise two full-width blank lines.
    ''' </summary>
    Public Function clearStandDisplay(ByRef serialPortDisplay As IO.Ports.SerialPort) As Boolean
        If WELSALIXAdmin3x.var7SegLEDDisplay = True Then
            ' Each argument is a space-separated list of hex bytes that sendHex converts and
            ' writes as raw bytes.
            sendHex(serialPortDisplay, "0C")
            sendHex(serialPortDisplay, "1B 73 30")
        Else
            If WELSALIXAdmin3x.varStandDisplayLineBreak = "Standard" Then
                Try
                    ' Write failures are swallowed, so a disconnected display does not interrupt
                    ' the sale.
                    serialPortDisplay.Write(Convert.ToString(ChrW(&HC)))
                Catch ex As Exception
                End Try
            Else
                Dim tNoc As Integer = 20
                If Val(WELSALIXAdmin3x.varCharPerLine) > 0 Then
                    tNoc = Val(WELSALIXAdmin3x.varCharPerLine)
                End If
                ' The blank lines are written only when the port is already open, and this method
                ' never opens it.
                If serialPortDisplay.IsOpen Then
                    Try
                        ' A single space padded to the configured width overwrites one line. It is
                        ' written twice with 150 ms pauses so that both display lines are
                        ' overwritten.
                        serialPortDisplay.Write(stringStandDisplay(" "))
                    Catch ex As Exception
                    End Try
                    System.Threading.Thread.Sleep(150)
                    Try
                        serialPortDisplay.Write(stringStandDisplay(" "))
                    Catch ex As Exception
                    End Try
                    System.Threading.Thread.Sleep(150)
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Parses a hex string such as "1B 73 30" into the bytes 0x1B, 0x73, 0x30 and writes them in
    ''' one call. Tokens must be separated by exactly one space. A doubled space yields an empty
    ''' token, and Convert.ToInt32 then throws. A token above FF makes Convert.ToByte throw. Both
    ''' exceptions occur outside the Try, which only covers the write.
    ''' </summary>
    Private Sub sendHex(ByRef serialPortDisplay As IO.Ports.SerialPort, ByVal hexstring As String)

        Dim hexa As String = hexstring
        Dim hexarr() As String = hexa.Split(" ")
        Dim bytarr(hexarr.GetLength(0) - 1) As Byte
        Dim i As Integer = 0
        For Each h As String In hexarr
            Dim hi As Integer = Convert.ToInt32(h, 16)
            Dim b As Byte = Convert.ToByte(hi)
            bytarr(i) = b
            i += 1
        Next
        Try
            serialPortDisplay.Write(bytarr, 0, bytarr.GetLength(0))
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Disables payment, navigation, contact, receipt and admin controls on the POS,
    ''' transaction-info and front panels, and stops the pick-up timer. Nothing here re-enables
    ''' them, so another routine must restore each control.
    ''' </summary>
    Sub disableAllbtn()
        With frmTransInfo3x
            .btnCash.Enabled = False
            frmPOS25x.btnFront_Cash.Enabled = False
            .btnOrder.Enabled = False
            frmPOS25x.btnFront_Order.Enabled = False
            .btnOther.Enabled = False
            frmPOS25x.btnFront_Other.Enabled = False
        End With
        With getPOSfrm
            .btnReceipt.Enabled = False
            .btnPTCash.Enabled = False
            .btnContact.Enabled = False
            .btnInventory.Enabled = False
            .btnLayout.Enabled = False
        End With
        frmPOS25x.FlowLayoutPanel1.Enabled = False

        getPOSfrm.AppointmentsToolStripMenuItem1.Enabled = False

        With getPOSfrm
            .btnInfo.Enabled = False
        End With
        frmTransInfo3x.btnExact.Enabled = False
        frmPOS25x.btnFront_Exact.Enabled = False
        frmTransInfo3x.btnNewTendered.Enabled = False

        With getPOSfrm
            .btnNew3.Enabled = False
            .btnOpenDrawer.Enabled = False

            .btnAlert.Enabled = False
            .btnAttn.Enabled = False

            .btnQueueMng.Enabled = False
            .btnTableLayout.Enabled = False

            .leContacts.Enabled = False

            .btnAddItem.Enabled = False
            .btnContactDetail.Enabled = False

            .btnReceiptOpt.Enabled = False
            .txtReceiptNo.Enabled = False
            .btnenterreceipt.Enabled = False

            .btnContacts.Enabled = False

            .btnISMS.Enabled = False
            .btnItemTotalCalc.Enabled = False
            .btnBackup.Enabled = False
            .btnSearchReceiptByTag.Enabled = False
            .SyncToolStripMenuItem.Enabled = False
            .p_table.Enabled = False
        End With

        frmPOS25x.mnu1.Enabled = False

        getPOSfrm.tmrPickUpTime.Stop()

    End Sub

    ''' <summary>
    ''' Formats text for the first pole display. The width comes from varCharPerLine when it is
    ''' positive and is otherwise 20. In "Standard" mode the text is cut to that width and followed
    ''' by Lf and Cr, so "HELLO" becomes "HELLO" plus the two control characters. In any other mode
    ''' the text is cut or space-padded to exactly the width, so "HELLO" at width 20 gets 15
    ''' trailing spaces.
    ''' </summary>
    Public Function stringStandDisplay(ByVal str As String)

        Dim tNoc As Integer = 20
        If Val(WELSALIXAdmin3x.varCharPerLine) > 0 Then
            tNoc = Val(WELSALIXAdmin3x.varCharPerLine)
        End If

        If WELSALIXAdmin3x.varStandDisplayLineBreak = "Standard" Then
            stringStandDisplay = str.Substring(0, If(str.Length <= tNoc, str.Length, tNoc)) & Convert.ToString(ControlChars.Lf) & Convert.ToString(ControlChars.Cr)

        Else
            Dim rtStr As String = str
            If str.Length > tNoc Then
                rtStr = str.Substring(0, tNoc)

            End If
            If str.Length < tNoc Then

                ' Pads one space per missing column. The text is already returned unchanged when
                ' its length equals the width.
                For i = 1 To tNoc - str.Length
                    str = str & " "
                Next
                rtStr = str

            End If
            stringStandDisplay = rtStr
        End If
    End Function


    ''' <summary>
    ''' Blanks the second pole display using varCharPerLine2. Unlike clearStandDisplay, its writes
    ''' are not wrapped in Try, so serial errors reach the caller. It has no seven-segment branch.
    ''' The method always returns True.
    ''' </summary>
    Public Function clearStandDisplay2(ByRef SerialPortDisplay2 As IO.Ports.SerialPort) As Boolean
        If WELSALIXAdmin3x.varStandDisplayLineBreak = "Standard" Then
            SerialPortDisplay2.Write(Convert.ToString(ChrW(&HC)))
        Else
            Dim tNoc As Integer = 20
            If Val(WELSALIXAdmin3x.varCharPerLine2) > 0 Then
                tNoc = Val(WELSALIXAdmin3x.varCharPerLine2)
            End If

            If SerialPortDisplay2.IsOpen Then
                SerialPortDisplay2.Write(stringStandDisplay2(" "))
                System.Threading.Thread.Sleep(150)
                SerialPortDisplay2.Write(stringStandDisplay2(" "))
                System.Threading.Thread.Sleep(150)
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Formats text for the second display with the same truncate, pad or line-break rules as
    ''' stringStandDisplay, but with the width taken from varCharPerLine2.
    ''' </summary>
    Public Function stringStandDisplay2(ByVal str As String)

        Dim tNoc As Integer = 20
        If Val(WELSALIXAdmin3x.varCharPerLine2) > 0 Then
            tNoc = Val(WELSALIXAdmin3x.varCharPerLine2)
        End If

        If WELSALIXAdmin3x.varStandDisplayLineBreak = "Standard" Then
            stringStandDisplay2 = str.Substring(0, If(str.Length <= tNoc, str.Length, tNoc)) & Convert.ToString(ControlChars.Lf) & Convert.ToString(ControlChars.Cr)

        Else
            Dim rtStr As String = str
            If str.Length > tNoc Then
                rtStr = str.Substring(0, tNoc)

            End If
            If str.Length < tNoc Then

                For i = 1 To tNoc - str.Length
                    str = str & " "
                Next
                rtStr = str

            End If
            stringStandDisplay2 = rtStr
        End If
    End Function

    ''' <summary>
    ''' Returns True as soon as any grid row has a negative price, which is treated as a voucher
    ''' line. An empty grid, or one with no negative prices, returns False. A null or non-numeric
    ''' price reads as 0 through Val.
    ''' </summary>
    Public Function usingVoucher(ByRef dgwPOS As DataGridView) As Boolean
        Dim vTotal As Double
        For runner As Integer = 0 To dgwPOS.RowCount - 1
            vTotal = Val(dgwPOS.Item("price", runner).Value)

            If vTotal < 0 Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Compares a proposed selling price with the item's minimum price first and its cost second,
    ''' so only one alert is raised per call. Each check has three modes: reject outright, require a
    ''' password authorisation, or warn only. Only rejection or a failed authorisation returns 1.
    ''' Warnings return 0.
    ''' </summary>
    Public Function checkAlertPriceLessThanCost(ByVal itemuuid As String, ByVal sellingPrice As Double) As Integer
        ' 1 = fail
        ' 0 = pass
        Dim fail As Integer = 0

        If WELSALIXAdmin3x.varAlertPriceLessThanCost Or WELSALIXAdmin3x.varAlertPriceLessThanMinPrice Then
            Dim minPrice As Double = 0
            Dim itemCost As Double = 0
            minPrice = inventory3x_cls.getItemMinPrice(itemuuid)
            itemCost = inventory3x_cls.getItemCost(itemuuid)
            ' When the item has neither a positive cost nor a positive minimum price, there is
            ' nothing to compare against, so the check passes.
            If itemCost <= 0 And minPrice <= 0 Then Return fail

            Dim itemcode As String
            Dim costStr As String
            If minPrice > sellingPrice Then
                itemcode = inventory3x_cls.getItemCode(itemuuid)
                If WELSALIXAdmin3x.varRejectPriceLessMinPrice Then
                    WelsalixOnline.clsTopMostMessageBox.Show("", "The item " + itemcode + " is selling lower than minimum price: " + minPrice.ToString() + ", changes reverted.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    fail = 1
                ElseIf WELSALIXAdmin3x.varAuthPriceLessMinPrice Then
                    frmPassword3x.permission_to_verify = ""
                    frmPassword3x.permission_to_verify2 = "allow price lower than minimum price"
                    ' The password dialog reads the permission label set just above and reports
                    ' back through permission_authenticated.
                    frmPassword3x.ShowDialog()
                    If Not frmPassword3x.permission_authenticated Then
                        WelsalixOnline.clsTopMostMessageBox.Show("", "You do not have permission to set item " + itemcode + " price to lower than minimum price: " + minPrice.ToString() + ", changes reverted.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                        fail = 1
                    End If
                Else
                    WelsalixOnline.clsTopMostMessageBox.Show("", "The item " + itemcode + " is selling lower than minimum price: " + minPrice.ToString() + ".", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
            ElseIf itemCost > sellingPrice Then
                itemcode = inventory3x_cls.getItemCode(itemuuid)
                costStr = ""
                ' The cost figure appears in the message only for users holding the cost-view
                ' permission. Otherwise the message states just that the price is below cost.
                If WELSALIX3x.getPermission(WELSALIX3x.perm_Cost) Then
                    costStr = ": " & itemCost
                End If
                If WELSALIXAdmin3x.varRejectPriceLessThanCost Then
                    WelsalixOnline.clsTopMostMessageBox.Show("", "The item " + itemcode + " is selling lower than cost" + costStr + ", changes reverted", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    fail = 1
                ElseIf WELSALIXAdmin3x.varAuthPriceLessThanCost Then
                    frmPassword3x.permission_to_verify = ""
                    frmPassword3x.permission_to_verify2 = "allow price lower than minimun cost"
                    frmPassword3x.ShowDialog()
                    If Not frmPassword3x.permission_authenticated Then
                        WelsalixOnline.clsTopMostMessageBox.Show("", "You do not have permission to set item " + itemcode + " price lower than cost" + costStr + ", changes reverted.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                        fail = 1
                    End If
                Else
                    WelsalixOnline.clsTopMostMessageBox.Show("", "The item " + itemcode + " is selling lower than cost" + costStr + ".", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
            End If
        End If

        Return fail
    End Function


    Public Function checkItemReloadHaveValue(ByRef POStbl As DataTable, ByVal POSItemList As String) As String
        Dim rtValue As String = "0"
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dic_itemuuid_mprice As New Dictionary(Of String, Decimal)
        cmd.Parameters.Clear()
        Dim paramNames As New List(Of String)
        Dim paramIndex As Integer = 0
        For Each part As String In If(POSItemList, "").Split(","c)
            Dim itemValue As String = part.Trim()
            If itemValue.Length >= 2 AndAlso itemValue.StartsWith("'") AndAlso itemValue.EndsWith("'") Then
                ' Strips the outer quotes and undoes SQL-style doubled quotes, because each value
                ' is bound as a parameter rather than inlined into the SQL text.
                itemValue = itemValue.Substring(1, itemValue.Length - 2).Replace("''", "'")
            End If
            Dim paramName As String = "@itemuuid" & paramIndex.ToString()
            cmd.Parameters.AddWithValue(paramName, itemValue)
            paramNames.Add(paramName)
            paramIndex += 1
        Next
        Dim sql As String = "Select itemuuid, COALESCE(standard_price, 0) as standard_price from inventoryitem Where itemuuid in (" & String.Join(", ", paramNames.ToArray()) & ");"
        cmd.CommandText = sql
        Dim drd As SqlDataReader = cmd.ExecuteReader

        While drd.Read
            ' The first row seen for an item id wins, so duplicate ids in the result cannot make
            ' Dictionary.Add throw.
            If Not dic_itemuuid_mprice.ContainsKey(drd("itemuuid").ToString) Then
                dic_itemuuid_mprice.Add(drd("itemuuid").ToString, Val(drd("standard_price").ToString))
            End If

        End While
        drd.Close()
        cmd.Connection.Close()

        Try
            For runner As Integer = 0 To POStbl.Rows.Count - 1
                Dim dr As DataRow = POStbl.Rows(runner)
                Dim pr As Double = 0
                If dic_itemuuid_mprice.ContainsKey(dr("itemuuid")) Then
                    pr = CDbl(dic_itemuuid_mprice(dr("itemuuid")))
                End If
                ' A line with credit but a negative price leaves the total unchanged. A price of
                ' exactly -1 replaces the total with "-1". Otherwise the line adds price times
                ' qty: a standard_price of 50 with qty 2 adds 100. Any exception stops the loop
                ' and returns the total reached so far.
                If pr > 0 And dr("price") < 0 Then
                    rtValue = Val(rtValue).ToString()
                ElseIf pr = -1 Then
                    rtValue = Val(pr).ToString()
                Else

                    rtValue = (Val(rtValue) + pr * dr("qty")).ToString
                End If

            Next
        Catch ex As Exception
        End Try
        Return rtValue
    End Function
    ''' <summary>
    ''' Adds reloadValue to the customer's credit_balance_decimal. When the current balance reads as
    ''' 0, including when the lookup fails or returns null, the balance is set directly to the
    ''' reload value instead of being incremented. Update errors are shown in a message box rather
    ''' than thrown.
    ''' </summary>
    Public Sub reloadCredit(ByVal customeruuid As String, ByVal reloadValue As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String = ""
        cmd.CommandText = "Select credit_balance_decimal from customer where customeruuid=@customeruuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        Dim retValue As Double = 0
        Try
            retValue = Val(cmd.ExecuteScalar.ToString())
        Catch ex As Exception

        End Try
        If retValue = 0 Then
            sql = "update customer set credit_balance_decimal = " & Val(reloadValue) & " where customeruuid = @customeruuid;"
        Else
            sql = "update customer set credit_balance_decimal = credit_balance_decimal + " & Val(reloadValue) & " where customeruuid = @customeruuid;"
        End If
        cmd.CommandText = sql
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Writes one RELOAD row to cust_credit_trans for each order line whose item has a positive
    ''' standard_price. The row stores price and credit each multiplied by qty, with a fixed
    ''' currency and rate, and is flagged offline. For example, price 45, credit 50 and qty 2 store
    ''' 90 and 100.
    ''' </summary>
    Public Sub recordReloadCreditTrans(ByVal customeruuid As String, ByRef POStbl As DataTable, ByVal refuuid As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String = ""

        For runner As Integer = 0 To POStbl.Rows.Count - 1
            Dim dr As DataRow = POStbl.Rows(runner)
            Dim transactionuuid As String = Guid.NewGuid().ToString()
            Dim itemuuid As String = dr("itemuuid")
            Dim qty = dr("qty")
            Dim price As String = dr("price")
            Dim priceuuid As String = ""
            Try
                ' A missing priceuuid column or a null value leaves the id empty instead of
                ' failing the whole reload.
                priceuuid = dr("priceuuid").ToString
            Catch ex As Exception

            End Try
            cmd.CommandText = "Select COALESCE(standard_price,'') from inventoryitem Where itemuuid = @itemuuid;"
            ' Parameters are cleared only before the lookup, so the @itemuuid bound here is reused
            ' by the insert that follows.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            Dim credit As String = cmd.ExecuteScalar

            If Val(credit) > 0 Then
                sql = "insert into cust_credit_trans(transactionuuid, companyid, customeruuid, itemuuid, priceuuid, currency_code, currency_rate, price, credit, insertdate, transtype, refuuid, offline) " & _
                      "values(@transactionuuid, @companyid, @customeruuid, @itemuuid, @priceuuid, 'MYR', '1', @price, @credit, @insertdate, 'RELOAD', @refuuid, '1');"
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@transactionuuid", transactionuuid)
                cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
                cmd.Parameters.AddWithValue("@priceuuid", priceuuid)
                cmd.Parameters.AddWithValue("@price", (price * qty).ToString())
                cmd.Parameters.AddWithValue("@credit", (credit * qty).ToString())
                cmd.Parameters.AddWithValue("@insertdate", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                cmd.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
                cmd.ExecuteNonQuery()
            End If
        Next

        cmd.Connection.Close()
        Try
            ' Uploads only when prepaid control is online and internet is available. Upload errors
            ' are ignored, because the rows are already saved locally.
            If WELSALIXAdmin3x.varPrepaidCtrlOnline And internet Then
                WELSALIX3x.uploadCustomerCreditTrans(tLabel)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Checks each order line against dic_itemuuid_block_prepaid. At the first blocked item it
    ''' shows a top-most message naming that item's code and returns True. It returns False when no
    ''' line is blocked, including for an empty table.
    ''' </summary>
    Public Function checkHaveItemCannotPayWithPrepaid(ByVal POStbl As DataTable) As Boolean
        For runner As Integer = 0 To POStbl.Rows.Count - 1
            Dim dr As DataRow = POStbl.Rows(runner)
            Dim itemuuid As String = dr("itemuuid")
            If dic_itemuuid_block_prepaid.ContainsKey(itemuuid) Then
                Dim itemcode As String = inventory3x_cls.getItemCode(itemuuid)
                Dim showtopmsg As frmTopMsgBox = New frmTopMsgBox
                showtopmsg.showMsg("Item " & itemcode & " cannot be paid with prepaid credit." & vbCrLf & "Please remove this item before paying with prepaid credit.", True, "Ok", True, "", False, "", False, 1300, False, True)
                Return True
            End If
        Next
        Return False
    End Function

End Class
