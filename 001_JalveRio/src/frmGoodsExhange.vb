' Windows form for exchanging goods from earlier receipts at the point of sale. The operator
' searches receipt lines by receipt number into dgwPosDetail, clicks a line, sets quantity and
' return options, and adds it to dgwSelectedPosDetail. Update writes a readable summary and an
' encoded string back into the focused row of frmPOS25x.gvPOS and lowers that row's price by the
' exchanged value. The encoding is records joined by "|~|", each holding posdetailuuid, qty,
' amount, return flag, balanceuuid and serialuuid joined by "|^|". loadSelectedPosDetail decodes
' the same string to rebuild a selection. The caller sets the public mode flags and target column
' indexes before showing the form.
Imports System.Data.SqlClient
Imports ixlavel.WelsalixOnline

Public Class frmGoodsExhange

    ''' <summary>
    ''' When either this flag or selectInvoiceMode is True, the edit buttons are enabled and row
    ''' clicks and Add work; only selectMode lets Update write results back.
    ''' </summary>
    Public selectMode As Boolean = False
    Public selectInvoiceMode As Boolean = False
    Public posdtluuid As String = ""
    ''' <summary>
    ''' Column index in the focused POS row that receives the readable summary built in
    ''' btnUpdate_Click.
    ''' </summary>
    Public currentCellcol As Integer
    Public currentCellrow As Integer

    ''' <summary>
    ''' Column index in the focused POS row that receives the "|~|"/"|^|" encoded selection string.
    ''' </summary>
    Public optionuuid_Cellcol As Integer
    Public optionuuid_Cellrow As Integer

    Public currentOptionUUID As String
    Public currentItemUUID As String

    ''' <summary>
    ''' Rebuilds the selection grid from an encoded string of the form btnUpdate_Click produces.
    ''' Each record's receipt number and item code are read from posdetail, and its serial text from
    ''' inventory_barcode. An empty string just leaves the grid cleared. Any error is shown in a
    ''' message box, and the function still returns True.
    ''' </summary>
    Public Function loadSelectedPosDetail(ByVal dodtluuid As String)
        layoutSelectedPosDetail()
        dgwSelectedPosDetail.Rows.Clear()

        Try
            If dodtluuid <> "" Then
                ' Two separate commands are opened because the serial lookup runs while the outer
                ' posdetail reader is still open, and a single connection without multiple active
                ' result sets cannot hold two open readers.
                Dim cmd As SqlCommand = getCmd()
                cmd.Connection.Open()
                Dim cmdInner As SqlCommand = getCmd()
                cmdInner.Connection.Open()

                Dim optionAry As String() = Split(dodtluuid, "|~|")
                For Each elem As String In optionAry
                    ' A record needs all six "|^|" fields; fewer throw an index error, which the
                    ' Catch turns into a message.
                    Dim optionDetailAry As String() = Split(elem, "|^|")
                    Dim posdtluuid = optionDetailAry(0)
                    ' The second field holds the quantity (btnUpdate_Click writes itemqty there),
                    ' and it is placed in the Qty column of the row below.
                    Dim itemcode = optionDetailAry(1)
                    Dim price = optionDetailAry(2)
                    Dim return_bln = If(optionDetailAry(3) = "1", "Yes", "No")
                    Dim balanceuuid = optionDetailAry(4)
                    Dim serialuuid = optionDetailAry(5)

                    cmd.CommandText = "select posdetailuuid, transno, itemcode, price, itemqty from posdetail where posdetailuuid = @posdetailuuid;"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@posdetailuuid", posdtluuid)
                    Dim SQLReader As Object = cmd.ExecuteReader()

                    While (SQLReader.Read)

                        Dim serial As String = ""
                        If serialuuid <> "" Then
                            cmdInner.CommandText = "select serial from inventory_barcode where serialuuid = @serialuuid;"
                            cmdInner.Parameters.Clear()
                            cmdInner.Parameters.AddWithValue("@serialuuid", serialuuid)
                            Dim SQLReaderInner = cmdInner.ExecuteReader()
                            ' If several barcode rows share the serialuuid, the last one read
                            ' wins.
                            While (SQLReaderInner.Read = True)
                                serial = SQLReaderInner("serial").ToString
                            End While
                            SQLReaderInner.Close()
                        End If

                        ' Element order must match the columns created in layoutSelectedPosDetail:
                        ' no, posdetailuuid, transno, itemcode, amt, itemqty, return, balanceuuid,
                        ' serial, serialuuid.
                        Dim row As String() = New String() {
                            "0",
                            SQLReader.item("posdetailuuid").ToString,
                            SQLReader.item("transno").ToString,
                            SQLReader.item("itemcode").ToString,
                            price,
                            itemcode,
                            return_bln,
                            balanceuuid,
                            serial,
                            serialuuid
                        }

                        dgwSelectedPosDetail.Rows.Add(row)

                        Dim bsdtlcolcount = 1
                        Dim bsr As DataRow
                        bsr = frmPOS25x.gvPOS.GetFocusedDataRow

                        ' Each loaded amount is added back to the focused POS row, and price is
                        ' re-derived from it, e.g. amount 100, qty 2, loaded amt 30 gives amount
                        ' 130 and price 65, the figure from which btnUpdate_Click subtracts the
                        ' selection again.
                        bsr("amount") = Val(bsr("amount")) + Val(price)
                        bsr("price") = Val(bsr("amount")) / Val(bsr("qty"))

                    End While

                    SQLReader.Close()

                Next

                cmd.Connection.Close()
                cmdInner.Connection.Close()

                ' Renumbers the No. column as 1, 2, 3… after all records are added.
                Dim dtlcolcount = 0
                For dtlcolcount = 0 To dgwSelectedPosDetail.RowCount - 1
                    dgwSelectedPosDetail(0, dtlcolcount).Value = dtlcolcount + 1
                Next

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return True

    End Function

    Public Function clear() As Boolean
        dgwSelectedPosDetail.Rows.Clear()
        Return True
    End Function

    ''' <summary>
    ''' After closing, POS totals are recalculated, then the focused row's item and
    ''' currency-prefixed amount go to display 1, and also to display 2 when its serial port is
    ''' open. Failures in either block are swallowed so closing always completes.
    ''' </summary>
    Private Sub frmOption_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            pos_cls.calcAll()
        Catch ex As Exception

        End Try

        Try
            Dim amount As String
            Dim r As DataRow
            r = frmPOS25x.gvPOS.GetFocusedDataRow
            Dim item As String = r("item").ToString
            amount = r("amount").ToString
            amount = WELSALIXAdmin3x.varCurrency & " " & amount

            pos_cls.sendToDisplay1(item, amount)

            If getPOSfrm().SerialPortDisplay2.IsOpen = True Then
                pos_cls.clearStandDisplay2(frmPOS25x.SerialPortDisplay2)
                getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(item))
                getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(amount))
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmOption_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Delete, Reset and Update are only usable in one of the two select modes; otherwise the
        ' form is view-only.
        If ((selectMode = True) Or (selectInvoiceMode = True)) Then
            btnDelRow.Enabled = True
            btnReset.Enabled = True
            btnUpdate.Enabled = True
        Else
            btnDelRow.Enabled = False
            btnReset.Enabled = False
            btnUpdate.Enabled = False
        End If

        ' Places the form 50 pixels right of the POS form's left edge, at a fixed top of 100.
        Me.Location = New Point(getPOSfrm.Location.X + 50, 100)

    End Sub

    ''' <summary>
    ''' Creates the selection grid's columns only once, because the column count is checked first,
    ''' so repeated calls from Load and loadSelectedPosDetail do not duplicate them. Hidden columns
    ''' carry the identifiers that btnUpdate_Click encodes.
    ''' </summary>
    Public Function layoutSelectedPosDetail()
        If dgwSelectedPosDetail.Columns.Count = 0 Then

            dgwSelectedPosDetail.Columns.Add("no", "No.")
            dgwSelectedPosDetail.Columns("no").Width = 40
            dgwSelectedPosDetail.Columns("no").ReadOnly = True

            dgwSelectedPosDetail.Columns.Add("posdetailuuid", "posdetailuuid")
            dgwSelectedPosDetail.Columns("posdetailuuid").Visible = False
            dgwSelectedPosDetail.Columns.Add("transno", "Receipt No.")
            dgwSelectedPosDetail.Columns("transno").Width = 100
            dgwSelectedPosDetail.Columns("transno").ReadOnly = True

            dgwSelectedPosDetail.Columns.Add("itemcode", "Item")
            dgwSelectedPosDetail.Columns("itemcode").Width = 100
            dgwSelectedPosDetail.Columns("itemcode").ReadOnly = True

            dgwSelectedPosDetail.Columns.Add("amt", "Amt")
            dgwSelectedPosDetail.Columns("amt").Width = 80
            dgwSelectedPosDetail.Columns("amt").ReadOnly = True

            dgwSelectedPosDetail.Columns.Add("itemqty", "Qty")
            dgwSelectedPosDetail.Columns("itemqty").Width = 50
            dgwSelectedPosDetail.Columns("itemqty").ReadOnly = True

            dgwSelectedPosDetail.Columns.Add("return", "Return")
            dgwSelectedPosDetail.Columns("return").Width = 60
            dgwSelectedPosDetail.Columns("return").ReadOnly = True

            dgwSelectedPosDetail.Columns.Add("balanceuuid", "balanceuuid")
            dgwSelectedPosDetail.Columns("balanceuuid").Visible = False

            dgwSelectedPosDetail.Columns.Add("serial", "Serial")
            dgwSelectedPosDetail.Columns("serial").Width = 100
            dgwSelectedPosDetail.Columns("serial").ReadOnly = True

            dgwSelectedPosDetail.Columns.Add("serialuuid", "serialuuid")
            dgwSelectedPosDetail.Columns("serialuuid").Visible = False

            Dim colcount As Integer = 1
            For colcount = 0 To dgwSelectedPosDetail.RowCount - 1
                dgwSelectedPosDetail(0, colcount).Value = colcount + 1
            Next
        End If
        Return True
    End Function

    ''' <summary>
    ''' Clicking a receipt line picks it for exchange. The item goes into the label that
    ''' btnAdd_Click requires to be non-empty. Serial-controlled items are fixed at quantity 1,
    ''' since one serial is one unit; other items default to the available quantity and stay
    ''' editable.
    ''' </summary>
    Private Sub dgwOptions_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwPosDetail.CellClick
        If e.RowIndex >= 0 Then

            If ((selectMode = True) Or (selectInvoiceMode = True)) Then

                lblExchangeItemName.Text = dgwPosDetail.Item("itemcode", e.RowIndex).Value

                If (dgwPosDetail.Item("serialctrl", e.RowIndex).Value.ToString = "1") Then
                    txtQty.Text = "1"
                    txtQty.ReadOnly = True
                Else
                    txtQty.Text = dgwPosDetail.Item("avail_qty", e.RowIndex).Value
                    txtQty.ReadOnly = False
                End If

            End If

        End If
    End Sub

    Private Sub frmOption_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        layoutSelectedPosDetail()
        ' The selection grid is laid out before any rows can be added. clearTextBox then resets
        ' the entry controls to their idle state.
        layoutposdetail()

        txtReceipt.Text = ""
        clearTextBox()

    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        dgwSelectedPosDetail.Rows.Clear()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel does the same as Update: it commits the current selection (in selectMode) and
        ' closes, rather than discarding it.
        btnUpdate.PerformClick()
    End Sub

    Private Sub btnDelRow_Click(sender As Object, e As EventArgs) Handles btnDelRow.Click
        Try
            ' With no current row this throws, and the empty Catch makes the click do nothing.
            ' Remaining rows are then renumbered from 1.
            dgwSelectedPosDetail.Rows.RemoveAt(dgwSelectedPosDetail.CurrentRow.Index)

            Dim colcount As Integer = 1
            For colcount = 0 To dgwSelectedPosDetail.RowCount - 1
                dgwSelectedPosDetail(0, colcount).Value = colcount + 1
            Next


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only in selectMode does this write back; otherwise, or after any exception, it just closes.
    ''' It joins the selected rows into a summary such as "ABC -30.00, XYZ -12.50" and the encoded
    ''' string that loadSelectedPosDetail reads. It then sets the focused row's price to (amount −
    ''' sum of selected amounts) / qty, e.g. amount 100, qty 2, selections 30 and 50 give price 10.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Try

            If selectMode = True Then

                Dim returnValue As String = ""
                Dim returnValueUUID As String = ""

                Dim r As DataRow
                r = frmPOS25x.gvPOS.GetFocusedDataRow

                Dim initialPriceVal As Double = Val(r("price"))
                Dim initialAmountVal As Double = Val(r("amount"))
                Dim sumAmount As Double = 0.0

                Dim i As Integer = 0

                For i = 0 To dgwSelectedPosDetail.RowCount - 1
                    If returnValue = "" Then
                        returnValue = dgwSelectedPosDetail.Item("itemcode", i).Value & " -" & Val(dgwSelectedPosDetail.Item("amt", i).Value).ToString("0.00")
                    Else
                        returnValue = returnValue + ", " + dgwSelectedPosDetail.Item("itemcode", i).Value & " -" & Val(dgwSelectedPosDetail.Item("amt", i).Value).ToString("0.00")
                    End If

                    ' The grid shows Yes/No, but the encoded record stores the return flag as
                    ' "1"/"0", the form loadSelectedPosDetail expects.
                    Dim ret As String = If(dgwSelectedPosDetail.Item("return", i).Value.ToString = "Yes", "1", "0")

                    If returnValueUUID = "" Then
                        returnValueUUID = dgwSelectedPosDetail.Item("posdetailuuid", i).Value & "|^|" _
                            & dgwSelectedPosDetail.Item("itemqty", i).Value & "|^|" _
                            & dgwSelectedPosDetail.Item("amt", i).Value & "|^|" _
                            & ret & "|^|" _
                            & dgwSelectedPosDetail.Item("balanceuuid", i).Value & "|^|" _
                            & dgwSelectedPosDetail.Item("serialuuid", i).Value

                    Else
                        returnValueUUID = returnValueUUID + "|~|" _
                            + dgwSelectedPosDetail.Item("posdetailuuid", i).Value & "|^|" _
                            & dgwSelectedPosDetail.Item("itemqty", i).Value & "|^|" _
                            & dgwSelectedPosDetail.Item("amt", i).Value & "|^|" _
                            & ret & "|^|" _
                            & dgwSelectedPosDetail.Item("balanceuuid", i).Value & "|^|" _
                            & dgwSelectedPosDetail.Item("serialuuid", i).Value
                    End If

                    sumAmount += Val(dgwSelectedPosDetail.Item("amt", i).Value)
                Next

                r("price") = (Val(r("amount")) - sumAmount) / r("qty")
                ' A negative price means the exchanged goods are worth more than the new item,
                ' e.g. amount 100, qty 2, selections totalling 130 give price −15. With blocking
                ' on, price and amount are restored and Return leaves the form open; with
                ' set-to-zero on, price becomes 0; with neither setting on, the negative price
                ' stays.
                If Val(r("price")) < 0 Then
                    If WELSALIXAdmin3x.varGoodsExchangeBlockLesserValue = True Then
                        clsTopMostMessageBox.Show("", "Exchange item value must be equal or more", vbOKOnly, vbCritical)
                        r("price") = initialPriceVal.ToString(WELSALIXAdmin3x.setDecimal)
                        r("amount") = initialAmountVal.ToString(WELSALIXAdmin3x.setDecimal)
                        Return
                    ElseIf WELSALIXAdmin3x.varGoodsExchangeSetToZeroLesser = True Then
                        r("price") = "0"
                    End If
                End If

                r(currentCellcol) = returnValue
                r(optionuuid_Cellcol) = returnValueUUID

            End If


        Catch ex As Exception

        End Try
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the search grid's columns from scratch on every search. Their order must match the
    ''' row array built in btnSearch_Click. Hidden columns carry identifiers and flags read by the
    ''' click, Add and checkbox handlers, and "itemqty" is relabelled "Total Qty".
    ''' </summary>
    Private Sub layoutposdetail()
        dgwPosDetail.Columns.Clear()
        dgwPosDetail.Rows.Clear()

        dgwPosDetail.Columns.Add("no", "No.")
        dgwPosDetail.Columns.Add("posdetailuuid", "posdetailuuid")
        dgwPosDetail.Columns.Add("itemuuid", "itemuuid")
        dgwPosDetail.Columns.Add("transno", "Receipt No.")
        dgwPosDetail.Columns.Add("itemcode", "Item")
        dgwPosDetail.Columns.Add("price", "Price")
        dgwPosDetail.Columns.Add("avail_qty", "Avail. Qty")
        dgwPosDetail.Columns.Add("excha_qty", "Excha. Qty")
        dgwPosDetail.Columns.Add("itemqty", "Qty")
        dgwPosDetail.Columns.Add("amount", "Amt")
        dgwPosDetail.Columns.Add("disc", "Disc")
        dgwPosDetail.Columns.Add("disc_ori_value", "disc_ori_value")
        dgwPosDetail.Columns.Add("physicalcheck", "physicalcheck")
        dgwPosDetail.Columns.Add("serialctrl", "serialctrl")

        dgwPosDetail.Columns("no").HeaderText = "No."
        dgwPosDetail.Columns("no").Width = 40
        dgwPosDetail.Columns("posdetailuuid").HeaderText = "posdetailuuid"
        dgwPosDetail.Columns("posdetailuuid").Visible = False
        dgwPosDetail.Columns("itemuuid").HeaderText = "itemuuid"
        dgwPosDetail.Columns("itemuuid").Visible = False
        dgwPosDetail.Columns("transno").HeaderText = "Receipt No."
        dgwPosDetail.Columns("transno").Width = 100
        dgwPosDetail.Columns("itemcode").HeaderText = "Item"
        dgwPosDetail.Columns("itemcode").Width = 100
        dgwPosDetail.Columns("price").HeaderText = "Price"
        dgwPosDetail.Columns("price").Width = 80
        dgwPosDetail.Columns("avail_qty").HeaderText = "Avail. Qty"
        dgwPosDetail.Columns("avail_qty").Width = 50
        dgwPosDetail.Columns("excha_qty").HeaderText = "Excha. Qty"
        dgwPosDetail.Columns("excha_qty").Width = 50
        dgwPosDetail.Columns("itemqty").HeaderText = "Total Qty"
        dgwPosDetail.Columns("itemqty").Width = 50
        dgwPosDetail.Columns("amount").HeaderText = "Amt"
        dgwPosDetail.Columns("amount").Width = 80
        dgwPosDetail.Columns("disc").HeaderText = "Disc"
        dgwPosDetail.Columns("disc").Width = 80
        dgwPosDetail.Columns("disc_ori_value").Visible = False
        dgwPosDetail.Columns("physicalcheck").Visible = False
        dgwPosDetail.Columns("serialctrl").Visible = False

    End Sub

    ''' <summary>
    ''' Lists receipt lines whose receipt number contains the typed text (an empty box matches all).
    ''' Each line is joined to its goods-exchange record, ignoring records whose offline value is
    ''' '3', and to the inventory item for its check and serial flags.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        layoutposdetail()

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sqlstr As String = ""

        sqlstr = "select pd.posdetailuuid, pd.transno, pd.itemcode, pd.price, pd.itemqty, " _
            & "pd.discount, pd.itemuuid, i.physicalcheck, i.serial_ctrl, " _
            & "coalesce(dge.itemqty, 0) as excha_qty " _
            & "from posdetail pd " _
            & "left join doc_goods_exchange dge on dge.refposdetailuuid = pd.posdetailuuid " _
            & "and (dge.offline is null or dge.offline <> '3') " _
            & "left join inventoryitem i on i.itemuuid = pd.itemuuid " _
            & "where transno like @transno;"

        cmd.CommandText = sqlstr
        ' The wildcard is added to the parameter value rather than to the SQL, so the text stays a
        ' parameter while still matching anywhere in transno.
        cmd.Parameters.AddWithValue("@transno", "%" & txtReceipt.Text & "%")

        Dim SQLReader = cmd.ExecuteReader()

        Dim dtlcolcount = 1
        While (SQLReader.Read = True)
            ' Available qty is total qty minus already-exchanged qty, and the amount is price ×
            ' qty − discount. For example, price 20, qty 3, discount 6, exchanged 1 give avail 2
            ' and Amt 54.00. The raw discount is also kept in disc_ori_value for pro-rating in
            ' btnAdd_Click.
            Dim row As String() = New String() {
                dtlcolcount.ToString,
                SQLReader("posdetailuuid").ToString,
                SQLReader("itemuuid").ToString,
                SQLReader("transno").ToString,
                SQLReader("itemcode").ToString,
                SQLReader("price").ToString,
                Val(SQLReader("itemqty").ToString) - Val(SQLReader("excha_qty").ToString),
                SQLReader("excha_qty").ToString,
                SQLReader("itemqty").ToString,
                ((Val(SQLReader("price").ToString) * Val(SQLReader("itemqty").ToString)) - Val(SQLReader("discount").ToString)).ToString(WELSALIXAdmin3x.setDecimal),
                (Val(SQLReader("discount")).ToString(WELSALIXAdmin3x.setDecimal)),
                SQLReader("discount").ToString,
                SQLReader("physicalcheck").ToString,
                SQLReader("serial_ctrl").ToString
            }
            dgwPosDetail.Rows.Add(row)
            dtlcolcount += 1
        End While

        SQLReader.Close()
        cmd.Connection.Close()

        ' Clears the previous pick, since its label and quantity belonged to the old result set.
        clearTextBox()

    End Sub

    Private Sub txtReceipt_KeyDown(sender As Object, e As KeyEventArgs) Handles txtReceipt.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            ' Enter in the receipt box runs the same search as the button.
            btnSearch_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Adds the current receipt line to the selection once a line has been clicked (label set) in a
    ''' select mode. The quantity may not exceed the available qty. A serial is required only when
    ''' the item is serial-controlled and is being returned to stock. The batch comes from the
    ''' checkbox Tag set by the batch dialog, unless a serial is entered.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        If (dgwPosDetail.Rows.Count > 0) And (lblExchangeItemName.Text <> "") Then
            If ((selectMode = True) Or (selectInvoiceMode = True)) Then
                If (Val(dgwPosDetail.Item("avail_qty", dgwPosDetail.CurrentCell.RowIndex).Value.ToString) - Val(txtQty.Text)) < 0 Then
                    clsTopMostMessageBox.Show("", "Not enough quantity for exchange", vbOKOnly, vbCritical)
                    Exit Sub
                ElseIf (txtSerial.Text = "" And dgwPosDetail.Item("serialctrl", dgwPosDetail.CurrentCell.RowIndex).Value.ToString = "1" And chkReturnOnhand.Checked = True) Then
                    clsTopMostMessageBox.Show("", "Item is serial controlled, please insert serial", vbOKOnly, vbCritical)
                    Exit Sub
                Else
                    Dim serialuuid As String = ""
                    Dim batchuuid As String = chkReturnOnhand.Tag

                    If (txtSerial.Text <> "") Then
                        Dim cmd As SqlCommand = getCmd()
                        Dim SQLReader As SqlDataReader
                        cmd.Connection.Open()
                        ' A valid serial replaces the batch chosen through the checkbox with the
                        ' balanceuuid stored for that serial. An unknown serial aborts the add
                        ' without clearing the inputs.
                        Dim sqlstr As String = "select serialuuid, balanceuuid from inventory_barcode where serial = @serial;"
                        cmd.CommandText = sqlstr
                        cmd.Parameters.AddWithValue("@serial", txtSerial.Text)

                        SQLReader = cmd.ExecuteReader()

                        While (SQLReader.Read = True)
                            serialuuid = SQLReader("serialuuid").ToString
                            batchuuid = SQLReader("balanceuuid").ToString
                        End While
                        SQLReader.Close()
                        cmd.Connection.Close()

                        If (serialuuid = "") Then
                            clsTopMostMessageBox.Show("", "Invalid serial", vbOKOnly, vbCritical)
                            Exit Sub
                        End If
                    End If

                    ' Amt pro-rates the line's original discount over the exchanged quantity:
                    ' price × qty − (discount / total qty) × qty, e.g. price 20, total qty 3,
                    ' discount 6, exchange qty 2 gives 40 − 4 = 36.00.
                    Dim row As String() = New String() {
                        "0",
                        dgwPosDetail.Item("posdetailuuid", dgwPosDetail.CurrentCell.RowIndex).Value, 'posdetailuuid
                        dgwPosDetail.Item("transno", dgwPosDetail.CurrentCell.RowIndex).Value, 'transno
                        dgwPosDetail.Item("itemcode", dgwPosDetail.CurrentCell.RowIndex).Value, 'itemcode
                        ((Val(dgwPosDetail.Item("price", dgwPosDetail.CurrentCell.RowIndex).Value) * Val(txtQty.Text)) - ((Val(dgwPosDetail.Item("disc_ori_value", dgwPosDetail.CurrentCell.RowIndex).Value) / Val(dgwPosDetail.Item("itemqty", dgwPosDetail.CurrentCell.RowIndex).Value)) * Val(txtQty.Text))).ToString(WELSALIXAdmin3x.setDecimal), 'amt
                        txtQty.Text,
                        If(chkReturnOnhand.Checked = True, "Yes", "No"),
                        batchuuid,
                        txtSerial.Text,
                        serialuuid
                    }
                    dgwSelectedPosDetail.Rows.Add(row)

                    Dim dtlcolcount = 1
                    For dtlcolcount = 0 To dgwSelectedPosDetail.RowCount - 1
                        dgwSelectedPosDetail(0, dtlcolcount).Value = dtlcolcount + 1
                    Next
                End If
            End If
        End If

        ' Runs after every click, so each further add needs a fresh row click in the search grid.
        clearTextBox()

    End Sub

    ''' <summary>
    ''' Return-to-stock options apply only to lines whose item has physicalcheck "1".
    ''' Serial-controlled items enable serial entry. Others open the batch dialog, whose chosen
    ''' balanceuuid is kept in the checkbox Tag only if balance plus the returned quantity stays
    ''' within the batch's initial quantity. For example, balance 8, initial 10, qty 3 gives 11 &gt;
    ''' 10, so it is rejected and the Tag is cleared.
    ''' </summary>
    Private Sub chkReturnOnhand_CheckedChanged(sender As Object, e As EventArgs) Handles chkReturnOnhand.CheckedChanged

        If (dgwPosDetail.Rows.Count > 0) AndAlso (lblExchangeItemName.Text <> "") And (dgwPosDetail.Item("physicalcheck", dgwPosDetail.CurrentCell.RowIndex).Value = "1") Then
            If chkReturnOnhand.Checked = True Then
                If dgwPosDetail.Item("serialctrl", dgwPosDetail.CurrentCell.RowIndex).Value = "1" Then
                    txtSerial.Enabled = True
                Else
                    frmBatchSelect.itemuuid = dgwPosDetail.Item("itemuuid", dgwPosDetail.CurrentCell.RowIndex).Value
                    frmBatchSelect.ShowDialog()
                    Dim balance As Double = frmBatchSelect.balance
                    Dim initialQty As Double = frmBatchSelect.initialQty
                    If (balance + Val(txtQty.Text)) > initialQty Then
                        clsTopMostMessageBox.Show("", "Batch will not be updated, quantity returned to batch cannot go over initial quantity", vbOKOnly, vbCritical)
                        chkReturnOnhand.Tag = ""
                    Else
                        chkReturnOnhand.Tag = frmBatchSelect.balanceuuid
                    End If
                End If

                ' Any earlier serial is dropped whenever the checkbox is ticked, so a serial must
                ' be entered after choosing to return to stock.
                txtSerial.Text = ""
                txtSerial.Tag = ""
            Else
                chkReturnOnhand.Tag = ""
                txtSerial.Enabled = False
                txtSerial.Text = ""
                txtSerial.Tag = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the pick to its idle state. Unticking the checkbox fires its CheckedChanged handler,
    ''' but the label has just been emptied, so that handler's condition fails and it does nothing.
    ''' The Tag and serial fields are therefore cleared here directly.
    ''' </summary>
    Private Sub clearTextBox()
        lblExchangeItemName.Text = ""
        txtQty.Text = "0"
        txtQty.ReadOnly = False
        chkReturnOnhand.Checked = False
        chkReturnOnhand.Tag = ""
        txtSerial.Enabled = False
        txtSerial.Text = ""
        txtSerial.Tag = ""
    End Sub

End Class
