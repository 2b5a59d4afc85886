' A keypad dialog that edits the price or quantity of the focused row in frmPOS25x.gvPOS, or
' collects an on-the-fly quantity that it hands back through pos_cls.forceQty and
' onChangeFlyQtyValue. The mode comes from isOnflyChangeQty and the gbochange caption ("Price
' Change" or "Quantity"). Load saves the row's price and qty, zeroes the edited cell and fills the
' unit combo. Each key then goes through changeText, which rebuilds the cell from the textbox
' scaled by getConvertion. Confirming runs btnCustomDisc_Click, and closing runs FormClosing,
' which may restore the saved values and recalculates. A worker thread fills a price list that a
' timer binds, and scale readings reach the textbox through UpdateDisplay on the UI thread.
Imports DevExpress.XtraEditors.Controls
Imports System.Data.SqlClient
Imports System.Threading
Imports System.IO.Ports
Imports ixlavel.functions
Imports System.Text
Public Class frmChangePrice3x
    ''' <summary>
    ''' Public and not assigned in this class: currentClickedcol is a gvPOS column index, tested
    ''' only for the "colamount" column, while currentCellcol indexes the DataRow item that keypad
    ''' and weight input write and currentCellrow is the grid row handle.
    ''' </summary>
    Public currentClickedcol As Integer
    Public currentCellcol As Integer
    Public currentCellrow As Integer
    ''' <summary>
    ''' Snapshot of the focused row taken in Load, used to restore the row on Clear, on a declined
    ''' price change, on a failed stock check or when the quantity is left at zero.
    ''' </summary>
    Dim currentprice As Double
    Dim currentquatity As Double
    Dim currentUnit As String
    ''' <summary>
    ''' Item whose itemprice and posdetail rows populateQtyToPriceGV lists.
    ''' </summary>
    Public currentItemuuid As String = ""
    ''' <summary>
    ''' When above zero, or when customer price history is enabled, Shown widens the form and loads
    ''' the price list.
    ''' </summary>
    Public currentItemPriceQty As Integer = 1
    ''' <summary>
    ''' Quantity before editing; btnCustomDisc_Click divides the new quantity by it to scale child
    ''' rows and passes it to the stock check.
    ''' </summary>
    Public oriQty As Decimal = 0.0
    ''' <summary>
    ''' Selects on-the-fly mode: typed input stays in the textbox and is handed to pos_cls on
    ''' confirm instead of being written into the grid row. FormClosed clears it.
    ''' </summary>
    Public isOnflyChangeQty As Boolean = False
    ''' <summary>
    ''' Looked up in pos_cls.dic_unituuid_unitname to name the base unit in on-the-fly mode, when no
    ''' grid row supplies one.
    ''' </summary>
    Public currUnituuid As String = ""
    ''' <summary>
    ''' When True, serialWeight_DataReceived ignores incoming bytes. getWeight sets it False before
    ''' opening the port, and UpdateDisplay or FormClosing set it True once a reading is taken or
    ''' the form closes.
    ''' </summary>
    Dim stophandler As Boolean = False

    'for quantity to price table
    Dim QtyToPriceDT As DataTable = New DataTable
    ''' <summary>
    ''' True while the worker thread fills QtyToPriceDT; the timer binds the grid only after it
    ''' turns False.
    ''' </summary>
    Dim fillingQtyToPrice As Boolean = False


    ''' <summary>
    ''' Shared by the digit buttons, the +/- button and KeyPress. In normal mode the textbox holds
    ''' what was typed, and the cell gets that text times the unit factor. For example, with a
    ''' factor of 12, typing 2 writes 24. If the clicked column is colamount, the product is divided
    ''' by the row qty, so typing 50 with qty 2 and factor 1 writes 25.
    ''' </summary>
    Private Sub changeText(ByVal text2Ins As String)

        Dim r As DataRow = frmPOS25x.gvPOS.GetDataRow(currentCellrow)
        Dim convertion3 As Decimal
        Dim valueInserted3 As String
        Dim orivalue3 As Decimal

        If isOnflyChangeQty = False Then

            ' A second decimal point is ignored, so the text stays parseable by CDbl below.
            If text2Ins = "." And txtValueInserted.Text.Contains(".") = True Then
                Exit Sub
            End If

            ' The minus key flips the sign instead of appending, and only when negative quantities
            ' are allowed. If getPermission reports perm_disable_negative_quantity, the password
            ' dialog is shown, and the flip is skipped only when that permission applies and
            ' authentication did not succeed. The flipped text goes to the cell without the unit
            ' factor.
            If text2Ins = "-" Then
                If WELSALIXAdmin3x.varAllowNegativeQty = True Then
                    If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_negative_quantity) Then
                        frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_negative_quantity
                        frmPassword3x.ShowDialog()
                    End If
                    If Not (frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_negative_quantity)) Then
                        txtValueInserted.Text = Val(txtValueInserted.Text) * -1
                        r(currentCellcol) = txtValueInserted.Text
                    End If
                End If
                Exit Sub
            End If


            ' Factor for the unit chosen in cboUnit; it stays 1 when no a_convertion row matches
            ' the selected convid.
            convertion3 = getConvertion()

            valueInserted3 = txtValueInserted.Text
            txtValueInserted.Text = txtValueInserted.Text & text2Ins
            ' Drops a leading zero so "0" followed by "5" becomes "5", while "0." keeps its zero
            ' for decimals.
            If txtValueInserted.Text.Substring(0, 1) = "0" And txtValueInserted.Text.Substring(1, 1) <> "." Then
                txtValueInserted.Text = txtValueInserted.Text.Substring(1)
            End If
            valueInserted3 = CDbl(txtValueInserted.Text) * CDbl(convertion3)

            If frmPOS25x.gvPOS.Columns(currentClickedcol).Name = "colamount" Then
                valueInserted3 = Val(valueInserted3) / Val(Val(r.Item("qty")).ToString(WELSALIXAdmin3x.setDecimal))
            End If

            ' The whole cell is rewritten from the textbox on every key rather than appended to,
            ' so the unit scaling is applied to the full value each time.
            r(currentCellcol) = valueInserted3

            ' Recomputes the row amount and the receipt totals after each key.
            calcDisc(currentCellcol, currentCellrow)

        Else


            ' On-the-fly mode only builds the textbox text; the grid row is left alone and the
            ' value is read when the dialog is confirmed.
            If text2Ins = "." And txtValueInserted.Text.Contains(".") = True Then
                Exit Sub
            End If

            ' Here the sign flips with no permission check, but only when negative quantities are
            ' allowed.
            If text2Ins = "-" Then
                If WELSALIXAdmin3x.varAllowNegativeQty = True Then
                    txtValueInserted.Text = Val(txtValueInserted.Text) * -1
                Else
                    Exit Sub
                End If
                Exit Sub
            End If

            orivalue3 = getConvertion()

            txtValueInserted.Text = txtValueInserted.Text & text2Ins
            If txtValueInserted.Text.Substring(0, 1) = "0" And txtValueInserted.Text.Substring(1, 1) <> "." Then
                txtValueInserted.Text = txtValueInserted.Text.Substring(1)
            End If

        End If
        ' Returns focus so typing continues after a button click.
        txtValueInserted.Focus()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Works on the focused row and sets amount to price times qty with two decimals, e.g. price
    ''' 3.5 and qty 4 give "14.00". It then lets pos_cls.calcAll refresh totals; errors from calcAll
    ''' are swallowed so keypad entry is not interrupted.
    ''' </summary>
    Private Sub calcDisc(ByVal col As Integer, ByVal row As Integer)
        Dim r As DataRow = frmPOS25x.gvPOS.GetFocusedDataRow

        r.Item("amount") = (Val(r.Item("price")) * Val(r.Item("qty"))).ToString("0.00")

        Try
            pos_cls.calcAll()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each digit button forwards its character to changeText, the same path KeyPress uses.
    ''' </summary>
    Private Sub btnNo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo1.Click
        changeText("1")
    End Sub

    Private Sub btnNo2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo2.Click
        changeText("2")
    End Sub

    Private Sub btnNo3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo3.Click
        changeText("3")
    End Sub

    Private Sub btnNo4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo4.Click
        changeText("4")
    End Sub

    Private Sub btnNo5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo5.Click
        changeText("5")
    End Sub

    Private Sub btnNo6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo6.Click
        changeText("6")
    End Sub

    Private Sub btnNo7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo7.Click
        changeText("7")
    End Sub

    Private Sub btnNo8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo8.Click
        changeText("8")
    End Sub

    Private Sub btnNo9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo9.Click
        changeText("9")
    End Sub
    Private Sub btnNoDot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNoDot.Click
        changeText(".")
    End Sub

    Private Sub btnNo0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo0.Click
        changeText("0")
    End Sub
    ''' <summary>
    ''' Trims one character from both the textbox and the cell's text. The cell holds the scaled
    ''' value, so with factor 12 a cell of "24" becomes "2". Any exception, such as trimming an
    ''' already empty string, is caught. An emptied textbox is reset to "0" so the leading-zero
    ''' check in changeText keeps working.
    ''' </summary>
    Private Sub btnBS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBS.Click
        Try
            txtValueInserted.Text = Mid(txtValueInserted.Text, 1, txtValueInserted.Text.Length - 1)
            Dim r As DataRow = frmPOS25x.gvPOS.GetFocusedDataRow
            r(currentCellcol) = Mid(r(currentCellcol).ToString, 1, r(currentCellcol).ToString.Length - 1)
            calcDisc(currentCellcol, currentCellrow)
        Catch ex As Exception
        End Try
        If txtValueInserted.Text = "" Then
            txtValueInserted.Text = "0"
        End If
        txtValueInserted.Focus()
    End Sub

    ''' <summary>
    ''' Puts back the value saved at Load for the current mode and closes. In on-the-fly mode, the
    ''' original quantity is handed to pos_cls with forceQty set. FormClosing still runs afterwards.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Dim r As DataRow = frmPOS25x.gvPOS.GetFocusedDataRow()

        If gbochange.Text = "Price Change" Then
            r.Item("price") = currentprice.ToString(WELSALIXAdmin3x.setDecimal)
        ElseIf gbochange.Text = "Quantity" Then
            r.Item("qty") = currentquatity
        ElseIf gbochange.Text = "On Fly Change Quantity" Then
            pos_cls.forceQty = True
            pos_cls.onChangeFlyQtyValue = currentquatity
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Confirm handler, also reached by Enter. For a non-negative quantity that differs from
    ''' oriQty, it scales child rows and re-adds the item with the new quantity if the stock check
    ''' passes; otherwise it restores the saved quantity. It then either hands an on-the-fly value
    ''' to pos_cls or normalises the row price and refreshes the second display, and closes.
    ''' </summary>
    Private Sub btnCustomDisc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomDisc.Click
        Dim currentRow As Integer = currentCellrow
        Dim r As DataRow

        ' Stays -1 unless addItemByMfgCode_tbl runs, which decides below whether the textbox is
        ' written into the cell.
        Const invalidRowIndex As Integer = -1
        Dim newRowIndex As Integer = invalidRowIndex
        If gbochange.Text = "Quantity" And txtValueInserted.Text.Contains("-") = False Then
            Dim item_qty As String = txtValueInserted.Text
            Dim tempRow As DataRow = frmPOS25x.gvPOS.GetFocusedDataRow
            ' A zero quantity skips this block; FormClosing later restores the saved quantity when
            ' qty is still 0.
            If Val(item_qty) <> 0 Then
                Dim disc_newVal As Double = 0
                Dim noOfQty As Double = CDbl(oriQty)
                Dim newqty As Double = CDbl(item_qty)
                Dim disc_oriVal As Double = 0
                Dim parentdtluuid As String = tempRow("posdetailuuid")
                Dim idx As Integer = 0
                ' idx runs alongside the For Each to index the same row in POStblSet. Rows whose
                ' parent_dtluuid equals this row's posdetailuuid get their qty scaled by
                ' newqty/oriQty. For example, oriQty 2, new 6 and a child qty of 1 gives a child
                ' qty of 3.
                For Each srow As DataRow In frmPOS25x.POStblSet.Rows
                    If srow("parent_dtluuid") = parentdtluuid Then
                        frmPOS25x.POStblSet(idx)("qty") = (newqty / noOfQty) * srow("qty")
                    End If
                    idx = idx + 1
                Next


                Dim itemuuid As String = tempRow("itemuuid")
                Dim setid As String = tempRow("setid")
                Dim oprice As Double = tempRow("price")
                ' setid 1 marks a sub item of a set, which is refused with a message; setid 3
                ' marks a composite, passed to addItemByMfgCode_tbl as both the set and composite
                ' flags.
                Dim lineB As Boolean = (setid = 1)
                Dim compoB As Boolean = (setid = 3)
                Dim setB As Boolean = False
                If compoB Then
                    noOfQty = CDbl(oriQty)
                    newqty = CDbl(item_qty)
                    setB = True
                ElseIf lineB Then
                    MsgBox("Sub item of set are unable make change.")
                    Exit Sub
                End If
                Dim tfrmpos As frmPOS25x = getPOSfrm()
                Dim tagobj As ixlavel.item_tag = tempRow.Item("item_tag")

                If CDbl(item_qty) <> CDbl(oriQty) Then
                    ' The stock check gets the new and original quantities plus the POS form's
                    ' item arrays; the re-add only happens when it returns True.
                    If pos_cls.physicalcheckstock(itemuuid, tagobj.physicalcheck, tfrmpos.itemArr2, tfrmpos.tempitemArr, tfrmpos.k, CDbl(item_qty), CDbl(oriQty)) Then
                        Dim isOldPriceFormatB As Boolean = inventory3x_cls.isOldPriceFormatExist(itemuuid)
                        Dim tempOPrice As Double = 0
                        ' For composites and setid "0" rows, option prices are subtracted before
                        ' the re-add and added back after it, so the two calls must stay around
                        ' addItemByMfgCode_tbl.
                        If compoB Or setid = "0" Then
                            pos_cls.subtractOptionPrice_tbl()
                        End If
                        ' With the old price format, the row's current price is passed as an
                        ' explicit price and priceuuid is cleared; otherwise a price of 0 and the
                        ' row's priceuuid are passed.
                        If isOldPriceFormatB Then
                            tempOPrice = tempRow("price")
                        End If
                        Dim tpriceuuid As String = tempRow("priceuuid")
                        If inventory3x_cls.isOldPriceFormatExist(itemuuid) Then
                            tpriceuuid = ""
                        End If
                        Dim tremark As String = tempRow("remark")

                        newRowIndex = pos_cls.addItemByMfgCode_tbl(frmPOS25x.POStbl, "", itemuuid, "", item_qty, If(tempOPrice <> 0, tempOPrice, 0.0),
                                                      tremark, lineB,
                                                      False, setB, False, compoB, False, "", "",
                                                      True, tpriceuuid, True, False, 0)

                        If compoB Or setid = "0" Then
                            pos_cls.addOptionPrice_tbl(-1)
                        End If
                    Else
                        ' Stock check failed: the saved quantity returns and amount is recomputed
                        ' with the row's disc_ori_percent, e.g. price 10, qty 2 and 5% give 19 in
                        ' setDecimal format.
                        tempRow("qty") = currentquatity
                        tempRow("amount") = (Val(tempRow.Item("price")) * Val(tempRow.Item("qty")) * (1 - (Val(tempRow.Item("disc_ori_percent")) / 100))).ToString(WELSALIXAdmin3x.setDecimal)
                    End If
                End If
            End If
        End If
        currentCellrow = currentRow
        ' The focused row is read again here, after any re-add above.
        r = frmPOS25x.gvPOS.GetFocusedDataRow
        ' The typed quantity goes into the cell only when the re-add returned an index above zero.
        If gbochange.Text = "Quantity" And newRowIndex > 0 Then 'only quantity change override value to cell
            r(currentCellcol) = txtValueInserted.Text
        End If
        ' On-the-fly result is the typed quantity times the unit factor, e.g. 2 with factor 12
        ' gives 24. The price string is set to empty.
        If isOnflyChangeQty Then
            Dim item_qty As String = txtValueInserted.Text
            pos_cls.forceQty = True
            Dim convertion As Decimal = getConvertion()
            pos_cls.onChangeFlyQtyValue = CDbl(item_qty) * CDbl(convertion)
            pos_cls.onChangeFlyQtyValuePrice = ""
            Me.Close()
        Else

            frm2ndDisplay3x.update2nddisplayPOS(-1)
            ' Rows marked "fix price" keep Val's own number formatting; other rows are reformatted
            ' to setDecimal.
            If r.Item("remark") = "fix price" Then
                r.Item("price") = Val(r.Item("price")).ToString
            Else
                r.Item("price") = Val(r.Item("price")).ToString(WELSALIXAdmin3x.setDecimal)
            End If
            Me.Close()
            frm2ndDisplay3x.refresh2nddisplay()
        End If
    End Sub

    ''' <summary>
    ''' Clearing the flag means a later showing runs in normal mode unless the caller sets it again.
    ''' </summary>
    Private Sub frmChangePrice3x_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If isOnflyChangeQty Then
            isOnflyChangeQty = False
        End If
    End Sub

    ''' <summary>
    ''' With a scale enabled and no reading taken yet (stophandler False), a message box that closes
    ''' on a one-second timer is shown. Then the serial handler is stopped and the port closed. In
    ''' normal mode it confirms or reverts a price change, checks stock for a quantity change,
    ''' recomputes the discount value and calls calcAll.
    ''' </summary>
    Private Sub frmChangePrice_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If WELSALIXAdmin3x.varWeightEnable Then
            Try
                If stophandler = False Then
                    Dim tfm As New frmTopMsgBox
                    tfm.Label1.Text = "Still reading data from weight machine, please wait a moment...."
                    tfm.Label1.Visible = True
                    tfm.Timer_autooff.Interval = 1000
                    tfm.Timer_autooff.Enabled = True
                    tfm.ShowDialog()
                End If
                stophandler = True
                If serialWeight.IsOpen Then
                    serialWeight.Close()
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

        Dim r As DataRow = frmPOS25x.gvPOS.GetFocusedDataRow

        If isOnflyChangeQty = False Then

            If gbochange.Text = "Price Change" Then
                Dim userchoice As MsgBoxResult = MsgBox("Apply price change?", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "Confirm")
                If userchoice <> vbOK Then
                    ' Declining restores the saved price and recomputes amount with the row
                    ' percentage, e.g. price 10, qty 3 and 10% give "27.00".
                    r.Item("price") = currentprice.ToString(WELSALIXAdmin3x.setDecimal)
                    r.Item("amount") = (Val(r.Item("price")) * Val(r.Item("qty")) * (1 - (Val(r.Item("percentage")) / 100))).ToString("0.00")
                    frm2ndDisplay3x.update2nddisplayPOS(-1)
                End If

            ElseIf gbochange.Text = "Quantity" Then

                If getPOSfrm().itemArr2 IsNot Nothing Then
                    Dim idx2 As Integer = 0
                    ' Each itemArr2 entry is "itemuuid,qty". For this row's item, stock minus the
                    ' new qty plus the saved qty below zero triggers a display and total refresh.
                    ' For example, 3 - 5 + 1 = -1.
                    For Each itemStr As String In getPOSfrm.itemArr2
                        Dim tempArr As String() = Split(itemStr, ",")
                        Dim itemuuid As String = tempArr(0)
                        Dim tempQty As String = tempArr(1)
                        If r.Item("itemuuid") = itemuuid Then

                            If CDbl(tempQty) - Val(r.Item("qty")) + currentquatity < 0 Then
                                frm2ndDisplay3x.update2nddisplayPOS(-1)
                                pos_cls.calcAll()
                            Else
                                If Val(txtValueInserted.Text) <> 0 Then
                                End If
                            End If
                        End If
                        idx2 = idx2 + 1
                    Next
                End If

            End If

            ' With a discount present, its value is rebuilt from disc_ori_percent on the current
            ' price and qty, e.g. price 10, qty 3 and 10% give 3.
            If Val(r.Item("Disc")) <> 0 Then
                r.Item("disc_ori_value") = (Val(r.Item("price")) * Val(r.Item("qty")) * Val(r.Item("disc_ori_percent") / 100)).ToString
                r.Item("Disc") = Val(r.Item("disc_ori_value")).ToString(WELSALIXAdmin3x.setDecimal)
            End If

            If gbochange.Text = "Price Change" Then
                If Val(r.Item("price")) = 0 Then
                End If
            ElseIf gbochange.Text = "Quantity" Then
                ' A quantity left at zero is not kept; the saved quantity returns.
                If Val(r.Item("qty")) = 0 Then
                    r.Item("qty") = currentquatity
                End If
            End If

            pos_cls.calcAll()
        End If
    End Sub

    ''' <summary>
    ''' In normal mode, Load saves the row's price and qty, then zeroes the edited cell and amount
    ''' so keypad input builds the value from nothing. The textbox starts at "0", which the
    ''' leading-zero check in changeText relies on. In on-the-fly mode only the textbox is reset.
    ''' </summary>
    Private Sub frmChangePrice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        populateUnit()
        If Me.isOnflyChangeQty = False Then
            Dim r As DataRow = frmPOS25x.gvPOS.GetFocusedDataRow

            currentprice = r.Item("price")
            currentquatity = r.Item("qty")

            txtValueInserted.Text = "0"
            If gbochange.Text = "Price Change" Then
                r.Item("price") = "0.00"
                cboUnit.Visible = False
                btnPlusMinus.Enabled = False
            ElseIf gbochange.Text = "Quantity" Then
                r.Item("qty") = "0"
                cboUnit.Visible = True
                btnPlusMinus.Enabled = True
                ' Takes a scale reading at once when auto-weigh is configured.
                If WELSALIXAdmin3x.varWeightAutoGetWeight = True Then
                    getWeight()
                End If
            End If

            r.Item("amount") = "0.00"

            If WELSALIXAdmin3x.varAllowNegativeQty = False Then
                btnPlusMinus.Enabled = False
            End If
        Else
            If isOnflyChangeQty = True Then
                cboUnit.Visible = True
                txtValueInserted.Text = 0
            Else
                txtValueInserted.Text = 0
            End If
        End If

        ' The price list table is put into Welsalix3xDataSet under "QtyToPrice" so the timer can
        ' bind it by name. An existing table of that name is removed first, since a DataSet does
        ' not accept two tables with the same name.
        QtyToPriceDT = New DataTable("QtyToPrice")
        If Not (Welsalix3xDataSet.Tables.Contains("QtyToPrice")) Then
            Welsalix3xDataSet.Tables.Add(QtyToPriceDT)
        Else
            Welsalix3xDataSet.Tables.Remove("QtyToPrice")
            Welsalix3xDataSet.Tables.Add(QtyToPriceDT)
        End If

    End Sub

    ''' <summary>
    ''' Hands the current state to frmWeight3x and closes this dialog before showing it modally, so
    ''' this form's FormClosing logic runs first.
    ''' </summary>
    Private Sub btnWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWeight.Click
        If SN3x.checkModule("weight_machine", False) = False Then
            Exit Sub
        End If
        If WELSALIXAdmin3x.varWeightEnable = False Then
            MsgBox("Please enable the weighing machine at setting.")
            Exit Sub
        Else
            frmWeight3x.currentprice = currentprice
            frmWeight3x.currentquatity = CInt(currentquatity)
            frmWeight3x.currentCellcol = currentCellcol
            frmWeight3x.currentCellrow = currentCellrow
            frmWeight3x.currentUnit = cboUnit.Text
            frmWeight3x.isOnFlyChangeQty = Me.isOnflyChangeQty
            frmWeight3x.Location = New Point(Me.Location.X, 200)
            frmWeight3x.Text = "Quantity"
            Me.Close()
            frmWeight3x.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Fills cboUnit with the base unit (convid 0) first, then one entry per a_convertion row
    ''' naming the current unit, labelled with the other unit and the ratio. A row with pcs as qty1
    ''' 12 and box as qty2 1 shows "box (1 box = 12 pcs)". Selecting "0" starts on the base unit.
    ''' </summary>
    Private Sub populateUnit()
        Dim convDT As New DataTable
        Dim convertionDT As New DataTable
        convertionDT.Columns.Add("unitname", GetType(String))
        convertionDT.Columns.Add("convid", GetType(Integer))
        Dim r As DataRow = frmPOS25x.gvPOS.GetFocusedDataRow
        Dim convSql As String = ""
        If isOnflyChangeQty Then
            If pos_cls.dic_unituuid_unitname.ContainsKey(currUnituuid) Then
                currentUnit = pos_cls.dic_unituuid_unitname(currUnituuid)
            Else
                currentUnit = ""
            End If
        Else
            currentUnit = r.Item("unit")
        End If
        convSql = "Select convid, qty1, unitname1, qty2, unitname2 From a_convertion where (unitname1 = @unit or unitname2 = @unit);"
        Dim convAdp As SqlDataAdapter = getAdp(convSql)
        convAdp.SelectCommand.Parameters.AddWithValue("@unit", If(currentUnit, ""))
        convAdp.Fill(convDT)
        convertionDT.Rows.Add(currentUnit, "0")
        For Each row As DataRow In convDT.Rows
            Dim tempString = ""
            If row.Item("unitname1") = currentUnit Then
                convertionDT.Rows.Add(row.Item("unitname2") & " (" & row.Item("qty2") & " " & row.Item("unitname2") & " = " & row.Item("qty1") & " " & row.Item("unitname1") & ")", row.Item("convid"))
            Else
                convertionDT.Rows.Add(row.Item("unitname1") & " (" & row.Item("qty1") & " " & row.Item("unitname1") & " = " & row.Item("qty2") & " " & row.Item("unitname2") & ")", row.Item("convid"))
            End If
        Next
        cboUnit.DataSource = convertionDT
        cboUnit.DisplayMember = "unitname"
        cboUnit.ValueMember = "convid"

        cboUnit.SelectedValue = "0"

    End Sub
    ''' <summary>
    ''' Looks up the selected convid and derives a multiplier from the row's orientation. With the
    ''' current unit in unitname1 and qty1 &gt; qty2, the factor is qty2*qty1; otherwise it is
    ''' qty1/qty2, mirrored when the current unit is unitname2. For example, 12 pcs = 1 box with
    ''' current unit pcs gives 1*12 = 12. No matching row leaves 1.
    ''' </summary>
    Private Function getConvertion() As Decimal
        Dim orivalue3 As Decimal
        Dim r As DataRow = frmPOS25x.gvPOS.GetFocusedDataRow
        If isOnflyChangeQty = False Then
            currentUnit = r.Item("unit")
        End If
        orivalue3 = "1"
        Dim convid As Integer = cboUnit.SelectedValue
        Dim convTable As DataTable = New DataTable
        Dim convSql As String = ""
        convSql = "Select convid, qty1, unitname1, qty2, unitname2 From a_convertion where convid = '" & convid & "';"
        Dim convAdp As SqlDataAdapter = getAdp(convSql)
        convAdp.Fill(convTable)
        For Each dR As DataRow In convTable.Rows

            If dR.Item("unitname1") = currentUnit Then
                If dR.Item("qty1") > dR.Item("qty2") Then
                    orivalue3 = (dR.Item("qty2") * dR.Item("qty1"))
                Else
                    orivalue3 = (dR.Item("qty1") / dR.Item("qty2"))
                End If
            Else
                If dR.Item("qty2") > dR.Item("qty1") Then
                    orivalue3 = (dR.Item("qty1") * dR.Item("qty2"))
                Else
                    orivalue3 = (dR.Item("qty2") / dR.Item("qty1"))
                End If

            End If

        Next
        Return orivalue3
    End Function

    Private Sub txtValueInserted_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtValueInserted.KeyPress
        ' Only digits, '.', '-' and backspace (8) pass; Enter (13) runs the confirm handler and
        ' everything else is swallowed.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 And Asc(e.KeyChar) <> 45 Then
            If Asc(e.KeyChar) = 13 Then
                btnCustomDisc_Click(sender, e)
            End If
            e.Handled = True
        Else
            ' Allowed keys are routed to changeText or btnBS and marked handled, so the textbox
            ' never inserts them itself and stays in step with the cell.
            If e.KeyChar = "0" Then
                changeText(e.KeyChar)
            ElseIf e.KeyChar = "1" Then
                changeText(e.KeyChar)
            ElseIf e.KeyChar = "2" Then
                changeText(e.KeyChar)
            ElseIf e.KeyChar = "3" Then
                changeText(e.KeyChar)
            ElseIf e.KeyChar = "4" Then
                changeText(e.KeyChar)
            ElseIf e.KeyChar = "5" Then
                changeText(e.KeyChar)
            ElseIf e.KeyChar = "6" Then
                changeText(e.KeyChar)
            ElseIf e.KeyChar = "7" Then
                changeText(e.KeyChar)
            ElseIf e.KeyChar = "8" Then
                changeText(e.KeyChar)
            ElseIf e.KeyChar = "9" Then
                changeText(e.KeyChar)
            ElseIf e.KeyChar = "." Then
                changeText(e.KeyChar)
            ElseIf e.KeyChar = "-" Then
                changeText(e.KeyChar)
            ElseIf Asc(e.KeyChar) = "8" Then
                btnBS_Click(sender, e)
            End If

            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The wide layout holds the price list. The grid is unbound and its columns cleared, a worker
    ''' thread fills the table, and the timer animates the label until the fill ends.
    ''' </summary>
    Private Sub frmChangePrice_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtValueInserted.Focus()
        If currentItemPriceQty > 0 Or WELSALIXAdmin3x.varCustomerPriceHistory = True Then
            Me.Width = 863
            Me.Height = 578

            gcQtyToPrice.DataSource = Nothing
            gvQtyToPrice.Columns.Clear()
            lblPopulatingQtyToPrice.Text = "Populating Prices."
            lblPopulatingQtyToPrice.Visible = True

            Dim dataviewThread = New Thread(Sub() populateQtyToPriceGV())
            dataviewThread.Start()
            tPopulateQtyToPrice.Start()
        Else
            Me.Width = 456
            Me.Height = 578
        End If
    End Sub

    Private Sub cboUnit_TextChanged(sender As Object, e As EventArgs) Handles cboUnit.TextChanged
        txtValueInserted.Focus()
    End Sub

    ''' <summary>
    ''' Has to run after binding, since the grid's columns come from the data source. It hides price
    ''' and posdetailuuid and formats the discount to two decimals.
    ''' </summary>
    Private Sub layoutQtyToPriceGV()
        gvQtyToPrice.Columns("price_title").Caption = "Title/Receipt No."
        gvQtyToPrice.Columns("price_title").Width = 150
        gvQtyToPrice.Columns("oriprice").Caption = "Price"
        gvQtyToPrice.Columns("oriprice").Width = 100
        gvQtyToPrice.Columns("price").Width = 100
        gvQtyToPrice.Columns("price").Visible = False
        gvQtyToPrice.Columns("qty").Caption = "Qty"
        gvQtyToPrice.Columns("qty").Width = 50
        gvQtyToPrice.Columns("posdetailuuid").Visible = False
        gvQtyToPrice.Columns("posdetailuuid").OptionsColumn.ShowInCustomizationForm = False
        gvQtyToPrice.Columns("discount").Caption = "Discount"
        gvQtyToPrice.Columns("discount").Width = 50
        gvQtyToPrice.Columns("discount").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvQtyToPrice.Columns("discount").DisplayFormat.FormatString = "n2"
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and touches only QtyToPriceDT and the flag, not any control. Item
    ''' prices with qty of 1 or more are listed, with price taken from up_net when that is nonzero.
    ''' Percentage discounts become amounts, e.g. price 20 and 10% give 2. With history enabled,
    ''' past posdetail sales are added with their transno as the title.
    ''' </summary>
    Private Sub populateQtyToPriceGV()
        fillingQtyToPrice = True
        Dim sql As String = ""
        ' posdetailuuid is '' for item price rows; RowCellClick uses this to tell price list rows
        ' from history rows.
        sql = " select price_title, price as oriprice, (case when up_net = 0 or up_net is null then price else up_net end) as price, qty, '' as posdetailuuid, case when discounttype = 'percentage' then price * discount / 100 else discount end as discount from itemprice where companyid = @companyid and itemuuid = @itemuuid and qty >= '1' and (offline != '3' or offline is null) "
        If WELSALIXAdmin3x.varCustomerPriceHistory = True Then
            sql = sql & " union select transno as price_title, (price * itemqty) as oriprice, (price * itemqty) as price, itemqty as qty, posdetailuuid, discount from posdetail where companyid = @companyid and itemuuid = @itemuuid "
        End If
        Dim dradp As SqlDataAdapter = getAdp(sql)
        dradp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        dradp.SelectCommand.Parameters.AddWithValue("@itemuuid", If(currentItemuuid, ""))
        QtyToPriceDT.Clear()
        dradp.Fill(QtyToPriceDT)
        fillingQtyToPrice = False
    End Sub

    ''' <summary>
    ''' In on-the-fly mode, the row's qty and unit price (price/qty) go to pos_cls. In normal mode,
    ''' the focused row gets qty, price as oriprice/qty (e.g. 30/3 gives "10.00"), the discount and
    ''' its share of oriprice as a percentage (3 of 30 gives 10.00). Only item price rows copy their
    ''' title into remark.
    ''' </summary>
    Private Sub gvQtyToPrice_RowCellClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs) Handles gvQtyToPrice.RowCellClick
        If isOnflyChangeQty = True Then
            Dim itemQty As String = gvQtyToPrice.GetRowCellValue(e.RowHandle, "qty")
            pos_cls.forceQty = True
            pos_cls.onChangeFlyQtyValue = itemQty
            pos_cls.onChangeFlyQtyValuePrice = gvQtyToPrice.GetRowCellValue(e.RowHandle, "price") / itemQty
        Else
            Dim r As DataRow = frmPOS25x.gvPOS.GetFocusedDataRow()
            r.Item("qty") = gvQtyToPrice.GetRowCellValue(e.RowHandle, "qty")
            r.Item("price") = (Val(gvQtyToPrice.GetRowCellValue(e.RowHandle, "oriprice") / gvQtyToPrice.GetRowCellValue(e.RowHandle, "qty"))).ToString("0.00")
            r.Item("disc") = Val(gvQtyToPrice.GetRowCellValue(e.RowHandle, "discount")).ToString("0.00")
            r.Item("percentage") = If(Val(gvQtyToPrice.GetRowCellValue(e.RowHandle, "oriprice")) <> 0, Val(((gvQtyToPrice.GetRowCellValue(e.RowHandle, "discount") / gvQtyToPrice.GetRowCellValue(e.RowHandle, "oriprice")) * 100)).ToString("0.00"), "0.00")
            r.Item("disc_ori_value") = Val(gvQtyToPrice.GetRowCellValue(e.RowHandle, "discount")).ToString
            r.Item("disc_ori_percent") = If(Val(gvQtyToPrice.GetRowCellValue(e.RowHandle, "oriprice")) <> 0, Val(((gvQtyToPrice.GetRowCellValue(e.RowHandle, "discount") / gvQtyToPrice.GetRowCellValue(e.RowHandle, "oriprice")) * 100)).ToString, "0")
            If gvQtyToPrice.GetRowCellValue(e.RowHandle, "price_title") <> "" And gvQtyToPrice.GetRowCellValue(e.RowHandle, "posdetailuuid") = "" Then
                r.Item("remark") = gvQtyToPrice.GetRowCellValue(e.RowHandle, "price_title")
            End If
        End If
        Me.Close()
    End Sub

    Private Sub btnPlusMinus_Click(sender As Object, e As EventArgs) Handles btnPlusMinus.Click
        changeText("-")
    End Sub

    Private Sub btnGetWeight_Click(sender As Object, e As EventArgs) Handles btnGetWeight.Click
        getWeight()
    End Sub
    ''' <summary>
    ''' Two paths. A configured serial port opens serialWeight, and the reading arrives later in
    ''' DataReceived. PS1X mode reads synchronously, strips "kg" and passes the text straight to
    ''' UpdateDisplay.
    ''' </summary>
    Private Sub getWeight()
        If SN3x.checkModule("weight_machine", False) = False Then
            Exit Sub
        End If
        If WELSALIXAdmin3x.varWeightEnable = True Then

            If WELSALIXAdmin3x.varWeightPort <> "" And WELSALIXAdmin3x.varWeightBaud > 0 And WELSALIXAdmin3x.varWeightPS1X = False Then
                ' Unrecognised parity names and stop bit values fall back to None and One.
                Dim comparity As IO.Ports.Parity = Parity.None
                If WELSALIXAdmin3x.varWeightParity = "None" Then
                    comparity = Parity.None
                ElseIf WELSALIXAdmin3x.varWeightParity = "Even" Then
                    comparity = Parity.Even
                ElseIf WELSALIXAdmin3x.varWeightParity = "Mark" Then
                    comparity = Parity.Mark
                ElseIf WELSALIXAdmin3x.varWeightParity = "Odd" Then
                    comparity = Parity.Odd
                ElseIf WELSALIXAdmin3x.varWeightParity = "Space" Then
                    comparity = Parity.Space
                End If

                Dim stopbit As IO.Ports.StopBits = StopBits.One
                If WELSALIXAdmin3x.varWeightStopBits = 1 Then
                    stopbit = StopBits.One
                ElseIf WELSALIXAdmin3x.varWeightStopBits = 1.5 Then
                    stopbit = StopBits.OnePointFive
                ElseIf WELSALIXAdmin3x.varWeightStopBits = 2 Then
                    stopbit = StopBits.Two
                End If

                ' Re-arms DataReceived for this request before the port is opened.
                stophandler = False
                If serialWeight.IsOpen = False Then
                    With serialWeight
                        .ParityReplace = 59
                        .PortName = WELSALIXAdmin3x.varWeightPort
                        .BaudRate = WELSALIXAdmin3x.varWeightBaud
                        .Parity = comparity
                        .DataBits = WELSALIXAdmin3x.varWeightDataBits
                        .StopBits = stopbit
                        .Handshake = IO.Ports.Handshake.None
                        .RtsEnable = False
                        .ReceivedBytesThreshold = 1
                        ' 10000 ms bounds the ReadLine wait used by the JWL path.
                        .ReadTimeout = 10000
                    End With
                    Try
                        serialWeight.Open()

                    Catch ex As Exception
                        MsgBox("Error Open: " & ex.Message)
                    End Try
                End If
            ElseIf WELSALIXAdmin3x.varWeightPS1X Then
                btnGetWeight.Enabled = False
                comtext = getPS1XWeight.ToLower.Replace("kg", "").Trim
                UpdateFormDelegate1 = AddressOf UpdateDisplay
                Me.Invoke(UpdateFormDelegate1)
            End If
        End If
    End Sub
    Private Delegate Sub UpdateFormDelegate()
    ''' <summary>
    ''' Runs on the UI thread. It stops the serial handler and discards buffered bytes so only one
    ''' reading is used per request. It converts between kg and grams when the configured weight
    ''' unit differs from the row's unit, e.g. 1.25 kg into a gram row gives 1250. The result goes
    ''' to the textbox and, when a grid row is set, into the cell without the unit factor.
    ''' </summary>
    Private Sub UpdateDisplay()
        stophandler = True
        If serialWeight.IsOpen Then
            serialWeight.DiscardInBuffer()
        End If

        If WELSALIXAdmin3x.varWeightPS1X Then
            System.Threading.Thread.Sleep(10)
            btnGetWeight.Enabled = True
        End If
        Dim currWELSALIXUnit As String
        Dim r As DataRow = frmPOS25x.gvPOS.GetFocusedDataRow()
        currWELSALIXUnit = WELSALIXAdmin3x.varWeightDefaultUnit
        ' A grid row's unit wins; in on-the-fly mode the combo text is used, otherwise the
        ' configured unit stays.
        If currentCellrow >= 0 Then
            currWELSALIXUnit = r.Item("unit").ToString.ToLower
        ElseIf isOnflyChangeQty Then
            currWELSALIXUnit = cboUnit.Text
        End If

        If WELSALIXAdmin3x.varWeightDefaultUnit = "kg" Then
            If currWELSALIXUnit = "g" Or currWELSALIXUnit = "gr" Or currWELSALIXUnit = "gm" Or currWELSALIXUnit = "gram" Then
                comtext = CDbl(comtext) * 1000
            End If
        ElseIf WELSALIXAdmin3x.varWeightDefaultUnit = "g" Then
            If currWELSALIXUnit = "kg" Then
                comtext = CDbl(comtext) / 1000
            End If
        End If
        txtValueInserted.Text = comtext

        If currentCellrow >= 0 Then
            r(currentCellcol) = Val(comtext)

            calcDisc(currentCellcol, currentCellrow)
        End If
    End Sub

    Dim comBuffer() As Byte
    ''' <summary>
    ''' Latest reading as text, set by DataReceived or getWeight and read by UpdateDisplay.
    ''' </summary>
    Dim comtext As String
    Dim UpdateFormDelegate1 As UpdateFormDelegate


    ''' <summary>
    ''' SerialPort raises this on a worker thread, so each protocol branch hands comtext to
    ''' UpdateDisplay through Me.Invoke. Exceptions are swallowed and stophandler stays False, so
    ''' later data is tried again.
    ''' </summary>
    Private Sub serialWeight_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles serialWeight.DataReceived
        If stophandler = True Then
            Exit Sub
        End If
        Try
            Dim size As Integer = serialWeight.BytesToRead
            ReDim comBuffer(size - 1)
            If WELSALIXAdmin3x.varWeightHXZ1 Then
                ' Nothing is read until more than 11 bytes are buffered, so a frame accumulates
                ' across events. The 8 bytes starting two after the first 0x0D are parsed as ASCII
                ' with spaces removed, e.g. "0012.50" gives 12.5.
                If size > 11 Then
                    Dim count As Integer = 1
                    Dim buffer(size) As Byte
                    serialWeight.Read(buffer, 0, size)
                    Dim startByte As Byte = &HD
                    Dim endByte As Byte = &HD
                    Dim currPos As Integer
                    Dim endPos As Integer
                    currPos = Array.IndexOf(buffer, startByte)
                    If currPos >= 0 Then
                        endPos = Array.IndexOf(buffer, endByte, currPos + 1)
                        Dim length As Integer = 10
                        Dim numBuffer(length) As Byte
                        Array.Copy(buffer, currPos + 1, numBuffer, 0, length)
                        Dim tempByte(7) As Byte
                        Array.Copy(buffer, currPos + 2, tempByte, 0, 8)
                        Dim tempString1 As String = System.Text.Encoding.ASCII.GetString(tempByte)
                        tempString1 = tempString1.Replace(" ", "")
                        Dim tempDouble As Double = Val(tempString1)
                        comtext = tempDouble.ToString
                        UpdateFormDelegate1 = AddressOf UpdateDisplay
                        Me.Invoke(UpdateFormDelegate1)
                        Exit Sub

                    End If
                End If
            ElseIf WELSALIXAdmin3x.varWeightACSSeries Then
                ' After the 0x02 start byte, 7 ASCII digits hold the value and the next byte holds
                ' the decimal places, e.g. "0012345" with "2" gives 123.45.
                If size > 12 Then
                    Dim count As Integer = 1
                    Dim buffer(size) As Byte
                    serialWeight.Read(buffer, 0, size)
                    Dim startByte As Byte = &H2
                    Dim endByte As Byte = &H3
                    Dim currPos As Integer
                    Dim endPos As Integer
                    currPos = Array.IndexOf(buffer, startByte)
                    If currPos >= 0 Then
                        endPos = Array.IndexOf(buffer, endByte, currPos)
                        Dim tempNumberArr(7) As Byte
                        Array.Copy(buffer, currPos + 1, tempNumberArr, 0, 7)
                        Dim tempPow(0) As Byte
                        Array.Copy(buffer, currPos + 8, tempPow, 0, 1)
                        Dim tempString As String = System.Text.Encoding.ASCII.GetString(tempNumberArr)
                        Dim tempString2 As String = System.Text.Encoding.ASCII.GetString(tempPow)

                        Dim tempDouble As Double = Val(tempString) / (10 ^ Val(tempString2))
                        comtext = tempDouble.ToString
                        UpdateFormDelegate1 = AddressOf UpdateDisplay
                        Me.Invoke(UpdateFormDelegate1)
                        Exit Sub

                    End If
                End If
            ElseIf WELSALIXAdmin3x.varWeightJWLSeries Then
                UpdateFormDelegate1 = AddressOf UpdateDisplay
                ' The whole line is used as the reading, waiting at most ReadTimeout.
                comtext = serialWeight.ReadLine()
                Me.Invoke(UpdateFormDelegate1)
            ElseIf WELSALIXAdmin3x.varWeightEqualSeparator Then
                UpdateFormDelegate1 = AddressOf UpdateDisplay

                ' Text before the first '=' is reversed, then parsed, e.g. "05.21" becomes "12.50"
                ' and then 12.5.
                serialWeight.Read(comBuffer, 0, size)
                Dim temptext As String = System.Text.Encoding.ASCII.GetString(comBuffer)
                Dim tempArr As String() = temptext.Split("="c)
                If tempArr.Count > 0 Then
                    Dim tempReversedText As String = StrReverse(tempArr(0))
                    comtext = Val(tempReversedText).ToString
                End If
                Me.Invoke(UpdateFormDelegate1)
            End If
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Once the fill is done, binds the table's DefaultView, turns on the filter row and lays out
    ''' the columns; a binding failure shows a retry message. While filling, the label cycles from
    ''' one to three dots.
    ''' </summary>
    Private Sub tPopulateQtyToPrice_Tick(sender As Object, e As EventArgs) Handles tPopulateQtyToPrice.Tick
        If fillingQtyToPrice = False Then
            lblPopulatingQtyToPrice.Visible = False
            tPopulateQtyToPrice.Enabled = False
            Try
                gcQtyToPrice.DataSource = Welsalix3xDataSet.Tables("QtyToPrice").DefaultView
                gcQtyToPrice.RefreshDataSource()
                gvQtyToPrice.RefreshData()
                gvQtyToPrice.OptionsView.ShowAutoFilterRow = True
                layoutQtyToPriceGV()
            Catch ex As Exception
                lblPopulatingQtyToPrice.Visible = True
                lblPopulatingQtyToPrice.Text = "Listing failed due to too many requests, " & vbCrLf & "please try again"
            End Try
            fillingQtyToPrice = False
        Else
            Dim displaystr As String = lblPopulatingQtyToPrice.Text
            If displaystr.Contains("...") Then
                displaystr = "Populating Prices."
            ElseIf displaystr.Contains("..") Then
                displaystr = "Populating Prices..."
            ElseIf displaystr.Contains(".") Then
                displaystr = "Populating Prices.."
            End If
            lblPopulatingQtyToPrice.Text = displaystr
        End If
    End Sub

    ''' <summary>
    ''' Emptying the box, including by btnBS itself, re-enters btnBS; that inner call fails to trim,
    ''' catches the error and restores "0".
    ''' </summary>
    Private Sub txtValueInserted_TextChanged(sender As Object, e As EventArgs) Handles txtValueInserted.TextChanged
        If txtValueInserted.Text = "" Then
            btnBS_Click(sender, e)
        End If
    End Sub
End Class
