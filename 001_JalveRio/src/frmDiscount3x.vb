' Lets the cashier set a discount on a line of the POS grid in frmPOS25x, either by typing an
' amount or percentage into txtCustomDiscount or by picking a preset percentage button. Keypad
' clicks and keystrokes go through changeText, which builds the typed value, writes it straight
' into the grid cell at currentCellrow/currentCellcol and calls calcDisc. calcDisc derives disc,
' percentage, disc_ori_value, disc_ori_percent and sometimes amount from price × qty, checks them
' against the limits read at load, and then calls pos_cls.calcAll. The preset buttons go through
' DiscountPercent instead, which checks limits before writing anything. submitResult separates
' live typing, which skips the password dialog, from the final submit, which may show
' frmPassword3x.
Imports Welsalix_POS
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports System.Data.SqlServerCe

Public Class frmDiscount3x

    ''' <summary>
    ''' Grid column and row indexes this dialog edits; the opener must set them before the form is
    ''' shown, because every handler reads the row through GetDataRow(currentCellrow).
    ''' </summary>
    Public currentCellcol, currentCellrow As Integer
    ''' <summary>
    ''' Percentage limit of the logged-in admin, read at load from pos_cls for
    ''' WELSALIX3x.currentAdminUUID.
    ''' </summary>
    Public max_allowed_disc As Decimal
    ''' <summary>
    ''' Percentage limit of the item on the focused grid row at load; 0 when none is set.
    ''' </summary>
    Public max_allowed_disc_item As Decimal
    ''' <summary>
    ''' Limit of the admin who passed frmPassword3x, looked up only after a successful
    ''' authentication.
    ''' </summary>
    Public max_allowed_disc_auth As Decimal = 0.0
    ''' <summary>
    ''' False while the user is typing and True once btnCustomDisc is pressed; calcDisc shows the
    ''' password dialog only when this is True.
    ''' </summary>
    Dim submitResult As Boolean = False

    Private Sub frmDiscount_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        btmDisc5p.Text = WELSALIXAdmin3x.varDiscBtn5.ToString & "%"
        btmDisc10p.Text = WELSALIXAdmin3x.varDiscBtn10.ToString & "%"
        btmDisc20p.Text = WELSALIXAdmin3x.varDiscBtn20.ToString & "%"
        btmDisc25p.Text = WELSALIXAdmin3x.varDiscBtn25.ToString & "%"
        btmDisc50p.Text = WELSALIXAdmin3x.varDiscBtn50.ToString & "%"
        ' The cashier limit is compared with percentages such as 10 for 10%, not fractions.
        max_allowed_disc = pos_cls.getAdminMaxAllowedGiveDisc(WELSALIX3x.currentAdminUUID)

        ' The item limit comes from the focused row, while later edits target currentCellrow, so
        ' it applies to whichever row had focus when the form loaded.
        Dim row As System.Data.DataRow = frmPOS25x.gvPOS.GetFocusedDataRow
        max_allowed_disc_item = invItem_dll.getItemMaxAllowedDisc(row("priceuuid"))
        If max_allowed_disc_item > 0 Then
            lblMaxDiscount.Text = "Item max discount: " & max_allowed_disc_item.ToString("0.00") & "%"
        Else
            lblMaxDiscount.Text = ""
        End If

        txtCustomDiscount.Text = "0"
        submitResult = False
    End Sub

    Private Sub frmDiscount3x_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtCustomDiscount.Focus()
    End Sub

    ''' <summary>
    ''' Appends one keypad character to txtCustomDiscount, mirrors the whole text into the grid cell
    ''' and recalculates at once, so the grid follows each keystroke.
    ''' </summary>
    Private Sub changeText(ByVal text2Ins As String)
        'change txt value and call calcDisc()
        Dim row As System.Data.DataRow = frmPOS25x.gvPOS.GetDataRow(currentCellrow)

        ' A second decimal point is ignored.
        If text2Ins = "." And txtCustomDiscount.Text.Contains(".") Then
            Exit Sub
        ElseIf text2Ins = "-" Then
            'For the case of discount: Multiple by -1 to negate the discount value
            txtCustomDiscount.Text = Val(txtCustomDiscount.Text) * -1
            row.Item(currentCellcol) = txtCustomDiscount.Text
            Exit Sub
        End If

        Try
            ' A cell that is zero or non-numeric is reset before appending. If it is DBNull or not
            ' comparable, the exception is swallowed and the append goes ahead. When the cell is
            ' zero, a first "." gives the text "0." and the cell "0.0".
            If Val(row.Item(currentCellcol)) = 0 Then
                If text2Ins = "." Then
                    row.Item(currentCellcol) = "0.0"
                    txtCustomDiscount.Text = "0."
                    Exit Sub
                Else
                    If row.Item(currentCellcol) = "0." Then
                        'do nothing
                    Else
                        row.Item(currentCellcol) = 0
                    End If

                End If
            End If
        Catch ex As Exception
        End Try

        Dim txt As String
        txt = row.Item(currentCellcol).ToString
        txtCustomDiscount.Text = txtCustomDiscount.Text & text2Ins

        ' Drops a leading zero unless it starts a decimal: "0" plus "7" gives "07", which becomes
        ' "7", while "0." is kept.
        If txtCustomDiscount.Text.Substring(0, 1) = "0" And txtCustomDiscount.Text.Substring(1, 1) <> "." Then
            txtCustomDiscount.Text = txtCustomDiscount.Text.Substring(1)
        End If

        txt = txtCustomDiscount.Text
        row.Item(currentCellcol) = txt

        calcDisc(currentCellcol, currentCellrow)

        txtCustomDiscount.Focus()
    End Sub

    ''' <summary>
    ''' Recomputes one row after its disc cell (an amount) or its percentage cell changes, keeping
    ''' both in step through price × qty. Any other column only triggers pos_cls.calcAll.
    ''' </summary>
    Private Sub calcDisc(ByVal col As Integer, ByVal row As Integer)
        Dim row2 As System.Data.DataRow = frmPOS25x.gvPOS.GetDataRow(row)
        If frmPOS25x.gvPOS.Columns(col).Name = "coldisc" Then
            ' Amount to percent: price 20, qty 2 and disc 4 give 4 / 40 × 100 = 10.
            Dim discPercent As Decimal = (row2.Item("disc") / (row2.Item("price") * row2.Item("qty"))) * 100

            ' Limits are in percent, so an item limit of 0 sends every positive discount to this
            ' branch.
            If discPercent > max_allowed_disc Or discPercent > max_allowed_disc_item Then
                If discPercent <= 100 And discPercent <= max_allowed_disc And discPercent <= max_allowed_disc_item Then
                    row2.Item("disc_ori_value") = row2.Item("disc")
                    Dim disc_ori_percent As Double = (row2.Item("disc") / (row2.Item("price") * row2.Item("qty"))) * 100
                    row2.Item("disc_ori_percent") = disc_ori_percent.ToString
                    row2.Item("percentage") = Val(row2.Item("disc_ori_percent").ToString(WELSALIXAdmin3x.setDecimal))
                Else
                    If submitResult = False Then
                        ' This assigns the Boolean result of comparing submitResult with False,
                        ' which is True here, so while typing an over-limit value is accepted
                        ' without a prompt and is checked again on submit.
                        frmPassword3x.permission_authenticated = submitResult = False
                    Else
                        frmPassword3x.permission_to_verify = ""
                        frmPassword3x.permission_to_verify2 = "give discount"
                        ' With submitResult True, a modal password check for "give discount" runs;
                        ' its permission_authenticated flag decides the branch below.
                        frmPassword3x.ShowDialog()
                    End If

                    If frmPassword3x.permission_authenticated = True Then
                        row2.Item("disc_ori_value") = row2.Item("disc")
                        Dim disc_ori_percent As Double = (row2.Item("disc") / (row2.Item("price") * row2.Item("qty"))) * 100
                        row2.Item("disc_ori_percent") = disc_ori_percent
                        row2.Item("percentage") = Val(row2.Item("disc_ori_percent").ToString(WELSALIXAdmin3x.setDecimal))
                    Else
                        ' Refused: all discount fields are zeroed and amount goes back to the
                        ' undiscounted price × qty.
                        row2.Item("disc_ori_value") = 0
                        row2.Item("disc_ori_percent") = 0
                        row2.Item("disc") = 0
                        row2.Item("percentage") = 0
                        row2.Item("amount") = row2.Item("price") * row2.Item("qty")
                    End If
                End If
            Else
                ' Within both limits, an amount larger than price × qty is still rejected by the
                ' else branch, which zeroes the discount.
                If row2.Item("disc") <= row2.Item("price") * row2.Item("qty") Then
                    row2.Item("disc_ori_value") = row2.Item("disc")
                    Dim disc_ori_percent As Double = (row2.Item("disc") / (row2.Item("price") * row2.Item("qty"))) * 100
                    row2.Item("disc_ori_percent") = disc_ori_percent
                    row2.Item("percentage") = Val(row2.Item("disc_ori_percent")).ToString(WELSALIXAdmin3x.setDecimal)

                    If disc_ori_percent <= 100 And disc_ori_percent <= max_allowed_disc And disc_ori_percent <= max_allowed_disc_item Then
                    Else
                        If submitResult = False Then
                            frmPassword3x.permission_authenticated = submitResult = False
                        Else
                            frmPassword3x.permission_to_verify = ""
                            frmPassword3x.permission_to_verify2 = "give discount"
                            frmPassword3x.ShowDialog()
                        End If

                        If frmPassword3x.permission_authenticated = True Then
                        Else
                            row2.Item("disc_ori_value") = 0
                            ' Refused here, the fields are set to empty strings rather than 0,
                            ' unlike the other refusal branches.
                            row2.Item("disc_ori_percent") = ""
                            row2.Item("disc") = ""
                            row2.Item("percentage") = ""
                            row2.Item("amount") = row2.Item("price") * row2.Item("qty")
                        End If
                    End If

                Else
                    row2.Item("disc_ori_value") = 0
                    row2.Item("disc_ori_percent") = 0
                    row2.Item("disc") = 0
                    row2.Item("percentage") = ""
                    row2.Item("amount") = row2.Item("price") * row2.Item("qty")
                End If
            End If
        End If

        If frmPOS25x.gvPOS.Columns(col).Name = "colpercentage" Then
            ' Percent to amount: price 50, qty 3 and percentage 10 give disc 50 × 3 × 0.10 = 15.
            If row2.Item("percentage") <= 100 And row2.Item("percentage") <= max_allowed_disc And row2.Item("percentage") <= max_allowed_disc_item Then
                row2.Item("disc_ori_percent") = row2.Item("percentage")
                row2.Item("disc_ori_value") = row2.Item("price") * row2.Item("qty") * (row2.Item("disc_ori_percent") / 100)
                row2.Item("disc") = row2.Item("disc_ori_value")
            Else
                If submitResult = False Then
                    frmPassword3x.permission_authenticated = submitResult = False
                Else
                    frmPassword3x.permission_to_verify = ""
                    frmPassword3x.permission_to_verify2 = "give discount"
                    frmPassword3x.ShowDialog()
                End If

                If frmPassword3x.permission_authenticated = True Then
                    ' Approval lifts the limit only up to the authenticating admin's own limit; a
                    ' percentage above it is zeroed.
                    max_allowed_disc_auth = pos_cls.getAdminMaxAllowedGiveDisc(WELSALIX3x.getAdminUUID(WELSALIX3x.getAdminIDFromAdminUsercode(frmPassword3x.verified_admin)))
                    If row2.Item("percentage") <= max_allowed_disc_auth Then
                        row2.Item("disc_ori_percent") = row2.Item("percentage")
                        row2.Item("disc_ori_value") = row2.Item("price") * row2.Item("qty") * (row2.Item("disc_ori_percent") / 100)
                        row2.Item("disc") = Val(row2.Item("disc_ori_value").ToString(WELSALIXAdmin3x.setDecimal))
                    Else
                        row2.Item("disc_ori_value") = 0
                        row2.Item("disc_ori_percent") = 0
                        row2.Item("disc") = 0
                        row2.Item("percentage") = 0
                        row2.Item("amount") = Math.Round(row2.Item("price") * row2.Item("qty"), 2)
                    End If
                Else
                    row2.Item("disc_ori_value") = 0
                    row2.Item("disc_ori_percent") = ""
                    row2.Item("disc") = ""
                    row2.Item("percentage") = ""
                    row2.Item("amount") = Math.Round(row2.Item("price") * row2.Item("qty"), 2)
                End If
            End If
        End If

        ' Reached for any column, so pos_cls.calcAll follows every change calcDisc makes.
        pos_cls.calcAll()
    End Sub

    Private Sub btnNo1_Click(sender As Object, e As EventArgs) Handles btnNo1.Click
        changeText("1")
    End Sub

    Private Sub btnNo2_Click(sender As Object, e As EventArgs) Handles btnNo2.Click
        changeText("2")
    End Sub

    Private Sub btnNo3_Click(sender As Object, e As EventArgs) Handles btnNo3.Click
        changeText("3")
    End Sub

    Private Sub btnNo4_Click(sender As Object, e As EventArgs) Handles btnNo4.Click
        changeText("4")
    End Sub

    Private Sub btnNo5_Click(sender As Object, e As EventArgs) Handles btnNo5.Click
        changeText("5")
    End Sub

    Private Sub btnNo6_Click(sender As Object, e As EventArgs) Handles btnNo6.Click
        changeText("6")
    End Sub

    Private Sub btnNo7_Click(sender As Object, e As EventArgs) Handles btnNo7.Click
        changeText("7")
    End Sub

    Private Sub btnNo8_Click(sender As Object, e As EventArgs) Handles btnNo8.Click
        changeText("8")
    End Sub

    Private Sub btnNo9_Click(sender As Object, e As EventArgs) Handles btnNo9.Click
        changeText("9")
    End Sub

    Private Sub btnNoDot_Click(sender As Object, e As EventArgs) Handles btnNoDot.Click
        changeText(".")
    End Sub

    Private Sub btnNo0_Click(sender As Object, e As EventArgs) Handles btnNo0.Click
        changeText("0")
    End Sub

    ''' <summary>
    ''' Sets the current row's disc and percentage to DBNull and closes without calcDisc or
    ''' pos_cls.calcAll, so disc_ori_* and amount keep their previous values.
    ''' </summary>
    Private Sub btnLogout_Click(sender As Object, e As EventArgs) Handles btnLogout.Click
        Dim row As System.Data.DataRow = frmPOS25x.gvPOS.GetDataRow(currentCellrow)

        row.Item("disc") = DBNull.Value
        row.Item("percentage") = DBNull.Value

        Me.Close()
    End Sub

    Private Sub btnBS_Click(sender As Object, e As EventArgs) Handles btnBS.Click
        Try
            Dim row As System.Data.DataRow = frmPOS25x.gvPOS.GetDataRow(currentCellrow)
            ' Removes the last character, so "12.5" becomes "12.". On empty text, Mid gets a
            ' length of -1 and throws; the Catch swallows it and the text is reset to "0" below.
            txtCustomDiscount.Text = Mid(txtCustomDiscount.Text, 1, txtCustomDiscount.Text.Length - 1)

            row.Item(currentCellcol) = txtCustomDiscount.Text
            calcDisc(currentCellcol, currentCellrow)
        Catch ex As Exception
        End Try

        If txtCustomDiscount.Text = "" Then txtCustomDiscount.Text = "0"
        txtCustomDiscount.Focus()
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        Dim row As System.Data.DataRow = frmPOS25x.gvPOS.GetDataRow(currentCellrow)
        ' Empties the cell and recalculates, but txtCustomDiscount keeps its text.
        row.Item(currentCellcol) = Nothing
        calcDisc(currentCellcol, currentCellrow)
    End Sub

    ''' <summary>
    ''' Zeroes disc_ori_value, disc and percentage on every grid row, then recalculates totals once;
    ''' disc_ori_percent is not touched.
    ''' </summary>
    Private Sub btnAllClear_Click(sender As Object, e As EventArgs) Handles btnAllClear.Click
        Dim row2 As System.Data.DataRow

        For i As Integer = 0 To frmPOS25x.gvPOS.RowCount - 1
            row2 = frmPOS25x.gvPOS.GetDataRow(i)
            row2.Item("disc_ori_value") = 0
            row2.Item("disc") = 0
            row2.Item("percentage") = 0
        Next

        pos_cls.calcAll()
    End Sub

    ''' <summary>
    ''' percentage is a fraction, so a 10% button passes 0.1 and the checks multiply by 100. The
    ''' cashier limit can be raised by an authenticating admin, up to that admin's own limit; the
    ''' item limit cannot.
    ''' </summary>
    Private Sub DiscountPercent(ByVal percentage As Double, Optional ByVal OneorAll As Integer = 0)
        If percentage * 100 > max_allowed_disc Then
            ' Unlike calcDisc, this sets permission_to_verify to "W" and always shows the dialog
            ' when over the cashier limit, whatever the value of submitResult.
            frmPassword3x.permission_to_verify = "W"
            frmPassword3x.permission_to_verify2 = "give discount"
            frmPassword3x.ShowDialog()

            If frmPassword3x.permission_authenticated = True Then
                max_allowed_disc_auth = pos_cls.getAdminMaxAllowedGiveDisc(WELSALIX3x.getAdminUUID(WELSALIX3x.getAdminIDFromAdminUsercode(frmPassword3x.verified_admin)))
                If percentage * 100 > max_allowed_disc_auth Then
                    MsgBox("Authenticated admin is not allowed to give discount of more than " & max_allowed_disc_auth & "%")
                    Exit Sub
                End If
            Else
                MsgBox("You are not allowed to give discount of more than " & max_allowed_disc & "%")
                Exit Sub
            End If
        End If

        ' When the item limit is 0, every positive preset is refused here.
        If percentage * 100 > max_allowed_disc_item Then
            MsgBox("Item discount exceeded max allowed discount")
            Exit Sub
        End If

        Dim row As System.Data.DataRow
        ' Yes applies the preset to the current row only and No applies it to every row. Cancel
        ' writes nothing, but the form still recalculates and closes.
        Dim msgResult As Integer = MsgBox("Apply discount only to this item?", MsgBoxStyle.YesNoCancel)
        If msgResult = vbYes Then
            Dim i As Integer = currentCellrow
            row = frmPOS25x.gvPOS.GetDataRow(currentCellrow)
            ' Example: price 12.50, qty 2 and 0.1 give disc_ori_value 2.5; disc holds it formatted
            ' with WELSALIXAdmin3x.setDecimal.
            row.Item("disc_ori_value") = (Val(row.Item("price") * row.Item("qty")) * percentage).ToString
            row.Item("Disc") = Val(row.Item("disc_ori_value")).ToString(WELSALIXAdmin3x.setDecimal)

            If Val(row.Item("Disc")) <= 0 Then
                row.Item("disc_ori_value") = row.Item("price") * row.Item("qty") * percentage
                row.Item("disc") = Val(row.Item("disc_ori_value")).ToString(WELSALIXAdmin3x.setDecimal)
            End If

            ' Back to percent from the unrounded value: 2.5 / 25 × 100 = 10.
            row.Item("disc_ori_percent") = (Val(row.Item("disc_ori_value")) / Val(row.Item("price") * row.Item("qty"))) * 100
            row.Item("percentage") = Val(row.Item("disc_ori_percent")).ToString(WELSALIXAdmin3x.setDecimal)
        ElseIf msgResult = vbNo Then
            Dim i As Integer
            Dim row2 As System.Data.DataRow
            ' All rows get the same fraction; only the limits read at load for the focused item
            ' and the cashier were checked.
            For i = 0 To frmPOS25x.gvPOS.RowCount - 1
                row2 = frmPOS25x.gvPOS.GetDataRow(i)
                row2.Item("disc_ori_value") = row2.Item("price") * row2.Item("qty") * percentage
                row2.Item("Disc") = Val(row2.Item("disc_ori_value").ToString(WELSALIXAdmin3x.setDecimal))
                row2.Item("disc_ori_percent") = ((Val(row2.Item("disc_ori_value")) / Val(row2.Item("price") * row2.Item("qty"))) * 100).ToString
                row2.Item("percentage") = Val(row2.Item("disc_ori_percent")).ToString(WELSALIXAdmin3x.setDecimal)
            Next
        End If

        pos_cls.calcAll()
        Me.Close()
    End Sub

    Private Sub btmDisc5p_Click(sender As Object, e As EventArgs) Handles btmDisc5p.Click
        DiscountPercent(WELSALIXAdmin3x.varDiscBtn5 / 100)
    End Sub

    Private Sub btmDisc10p_Click(sender As Object, e As EventArgs) Handles btmDisc10p.Click
        DiscountPercent(WELSALIXAdmin3x.varDiscBtn10 / 100)
    End Sub

    Private Sub btmDisc20p_Click(sender As Object, e As EventArgs) Handles btmDisc20p.Click
        DiscountPercent(WELSALIXAdmin3x.varDiscBtn20 / 100)
    End Sub

    Private Sub btmDisc25p_Click(sender As Object, e As EventArgs) Handles btmDisc25p.Click
        DiscountPercent(WELSALIXAdmin3x.varDiscBtn25 / 100)
    End Sub

    Private Sub btmDisc50p_Click(sender As Object, e As EventArgs) Handles btmDisc50p.Click
        DiscountPercent(WELSALIXAdmin3x.varDiscBtn50 / 100)
    End Sub

    Private Sub btnCustomDisc_Click(sender As Object, e As EventArgs) Handles btnCustomDisc.Click
        ' Marks the final submit so calcDisc may now prompt for a password on an over-limit value.
        submitResult = True
        Dim row As System.Data.DataRow
        row = frmPOS25x.gvPOS.GetDataRow(currentCellrow)

        If txtCustomDiscount.Text = "" Then
            Try
                If Val(row.Item(currentCellcol)) = 0 Then
                    row.Item(currentCellcol) = 0
                    calcDisc(currentCellcol, currentCellrow)
                End If
            Catch ex As Exception
            End Try
        Else
            Dim txt As String
            ' Starts from the cell's current value and replaces it only when the typed text is
            ' positive. A negative entry, already written to the cell by the minus key, is
            ' therefore kept as is.
            txt = row.Item(currentCellcol).ToString

            If Val(txtCustomDiscount.Text) > 0 Then
                txt = txtCustomDiscount.Text
            End If

            If txt = "" Then txt = "0"
            row.Item(currentCellcol) = txt

            calcDisc(currentCellcol, currentCellrow)
            txtCustomDiscount.Text = ""
        End If

        Me.Close()
        ' The second display is refreshed after the grid row has been recalculated.
        frm2ndDisplay3x.refresh2nddisplay()
    End Sub

    Private Sub txtCustomDiscount_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCustomDiscount.KeyPress
        ' Allows only the character codes 48–57 (digits), 46 (.), 8 (backspace) and 45 (-). Enter
        ' submits, and every other key is swallowed.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 And Asc(e.KeyChar) <> 45 Then
            If Asc(e.KeyChar) = 13 Then
                btnCustomDisc_Click(sender, e)
            End If
            e.Handled = True
        Else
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

            ' Marked handled because changeText already appended the character; otherwise the text
            ' box would insert it a second time.
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Resets only the text box; the grid cell keeps its last value until the next key or the
    ''' submit.
    ''' </summary>
    Private Sub btnC_Click(sender As Object, e As EventArgs) Handles btnC.Click
        txtCustomDiscount.Text = "0"
        txtCustomDiscount.Focus()
    End Sub

End Class
