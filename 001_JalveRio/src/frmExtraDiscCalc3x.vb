''' <summary>
''' Lets the cashier set an extra discount on the current receipt, either as an amount or as a
''' percentage of the grand total, and shows the total left after the discount. On load it reads the
''' receipt totals and sets a cap from the admin's allowed percentage. It lowers that cap when
''' needed so the discounted total cannot drop below the sum of item minimum prices. Typed keys and
''' the on-screen keypad both edit the two text boxes, and their TextChanged handlers keep the
''' amount and the percentage in step. On confirm, a percentage above the cap needs password
''' authorization before the discount is written back to the receipt.
''' </summary>
Public Class frmExtraDiscCalc3x
    ''' <summary>
    ''' Each flag is set while one TextChanged handler runs, so the other handler, fired by its
    ''' write, does not write back; without the flags, each field's update would set the other again
    ''' and again.
    ''' </summary>
    Private disc_p_changing As Boolean = False
    Private disc_v_changing As Boolean = False
    ''' <summary>
    ''' Holds the name of the box the keypad edits; it is set on focus and when the form is shown.
    ''' For any other value the digit and backspace buttons do nothing, while the quick-amount
    ''' buttons fall back to the amount box.
    ''' </summary>
    Public selectedCtrl As String = ""
    ''' <summary>
    ''' The cap values are computed once in Load and used by the label and by the confirm check.
    ''' </summary>
    Private maxDiscPercent As Double = 0
    Private maxDiscValue As Double = 0

    Private Sub frmExtraDiscCalc_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        txtGrandTotal.Text = frmPOS25x.posReceipt.grandTotal.ToString("0.00")
        txtDiscValue.Text = frmPOS25x.posReceipt.extraDisc.ToString("0.00")
        txtExtraDisc.Text = frmPOS25x.posReceipt.extraDisc.ToString("0.00")

        maxDiscPercent = pos_cls.getAdminMaxAllowedExtraDisc(WELSALIX3x.currentAdminUUID)
        ' Example: a grand total of 200 with an allowed 10 gives a cap of 20.
        maxDiscValue = Val(txtGrandTotal.Text) * maxDiscPercent / 100

        Dim minPriceTotal As Double = 0
        ' Adds up each grid row's minimum price times its quantity to get the lowest total the
        ' sale may reach.
        For i As Integer = 0 To frmPOS25x.gvPOS.RowCount - 1
            Dim row As DataRow = frmPOS25x.gvPOS.GetDataRow(i)
            minPriceTotal += invItem_dll.getItemMinPrice(row("priceuuid").ToString) * Val(row("qty").ToString)
        Next

        ' If the room above the minimum prices is smaller than the cap, the cap shrinks to that
        ' room. Example: total 200 and minimums 190 give a cap of 10 and 5%.
        If (Val(txtGrandTotal.Text) - minPriceTotal) < maxDiscValue Then
            maxDiscValue = Val(txtGrandTotal.Text) - minPriceTotal
            maxDiscPercent = maxDiscValue / Val(txtGrandTotal.Text) * 100
        End If
        lblMaxAllowed.Text = maxDiscValue.ToString("0.00") & " - " & maxDiscPercent.ToString("0.00") & "%"
        Call calc()
    End Sub

    Private Sub txtExtraDisc_GotFocus(sender As Object, e As EventArgs) Handles txtExtraDisc.GotFocus
        selectedCtrl = "txtExtraDisc"
        ' The five quick buttons show amount presets while the amount box has focus, and
        ' percentage presets while the percent box has focus.
        btmD1.Text = WELSALIXAdmin3x.varDollarBtn1.ToString
        btmD5.Text = WELSALIXAdmin3x.varDollarBtn5.ToString
        btmD10.Text = WELSALIXAdmin3x.varDollarBtn10.ToString
        btmD20.Text = WELSALIXAdmin3x.varDollarBtn20.ToString
        btmD50.Text = WELSALIXAdmin3x.varDollarBtn50.ToString

    End Sub

    Private Sub txtExtraDisc_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtExtraDisc.KeyPress
        ' Lets through only the digits (48 to 57), minus (45), dot (46) and backspace (8); every
        ' other key is swallowed. Val later stops reading at anything it cannot parse, such as a
        ' second dot.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 45 And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub calc()
        ' Val gives 0 for empty or non-numeric text, so clearing a field shows the full grand
        ' total.
        txtAfterDiscValue.Text = (Val(txtGrandTotal.Text) - Val(txtDiscValue.Text)).ToString("0.00")
    End Sub

    Private Sub txtExtraDisc_TextChanged(sender As Object, e As EventArgs) Handles txtExtraDisc.TextChanged
        disc_v_changing = True
        txtDiscValue.Text = txtExtraDisc.Text
        If disc_p_changing = False Then
            Try
                ' Example: 15 off 200 gives "7.5000000". The NaN and Infinity checks catch a zero
                ' grand total, where the division has no finite result.
                Dim p As String = (Val(txtExtraDisc.Text) / Val(txtGrandTotal.Text) * 100).ToString("0.0000000")
                If p = "NaN" Or p = "Infinity" Then
                    txtExtraDiscPercent.Text = "0"
                Else
                    txtExtraDiscPercent.Text = p
                End If
            Catch ex As Exception
                txtExtraDiscPercent.Text = "0"
            End Try
        End If
        Call calc()
        disc_v_changing = False
    End Sub

    Private Sub txtExtraDiscPercent_GotFocus(sender As Object, e As EventArgs) Handles txtExtraDiscPercent.GotFocus
        selectedCtrl = "txtExtraDiscPercent"
        btmD1.Text = WELSALIXAdmin3x.varDiscBtn5.ToString
        btmD5.Text = WELSALIXAdmin3x.varDiscBtn10.ToString
        btmD10.Text = WELSALIXAdmin3x.varDiscBtn20.ToString
        btmD20.Text = WELSALIXAdmin3x.varDiscBtn25.ToString
        btmD50.Text = WELSALIXAdmin3x.varDiscBtn50.ToString
    End Sub

    Private Sub txtExtraDiscPercent_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtExtraDiscPercent.KeyPress
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 45 And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub txtExtraDiscPercent_TextChanged(sender As Object, e As EventArgs) Handles txtExtraDiscPercent.TextChanged
        disc_p_changing = True
        ' Derives the amount from the percentage, rounded to two decimals. Example: 7.5% of 200
        ' gives 15.00. Because this runs inside the amount handler's write, it also overwrites
        ' txtDiscValue with the rounded value.
        txtDiscValue.Text = (Val(txtGrandTotal.Text) * Val(txtExtraDiscPercent.Text) / 100).ToString("0.00")
        If disc_v_changing = False Then
            Try
                txtExtraDisc.Text = txtDiscValue.Text
            Catch ex As Exception

            End Try
        End If
        Call calc()
        disc_p_changing = False
    End Sub

    Private Sub btnClearExtraDisc_Click(sender As Object, e As EventArgs) Handles btnClearExtraDisc.Click
        txtExtraDisc.Text = ""
        txtExtraDisc.Focus()
    End Sub

    Private Sub btnClearExtraDiscPercent_Click(sender As Object, e As EventArgs) Handles btnClearExtraDiscPercent.Click
        txtExtraDiscPercent.Text = ""
        txtExtraDiscPercent.Focus()
    End Sub

    Private Sub btnCustomDisc_Click(sender As Object, e As EventArgs) Handles btnCustomDisc.Click
        ' Both entry paths update the percentage box, so comparing the percentage alone covers
        ' discounts typed as amounts too.
        If Val(txtExtraDiscPercent.Text) > maxDiscPercent Then
            frmPassword3x.permission_to_verify = ""
            frmPassword3x.permission_to_verify2 = "give extra discount"
            ' ShowDialog blocks until the password form closes; its permission_authenticated then
            ' decides whether the discount is applied.
            frmPassword3x.ShowDialog()
            If frmPassword3x.permission_authenticated = True Then
                Me.Close()
                ' The receipt takes txtDiscValue, the amount derived from whichever box was edited
                ' last.
                frmPOS25x.posReceipt.extraDisc = Val(txtDiscValue.Text)
            Else
                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "You are not allowed to give extra discount more than " & maxDiscPercent & "%", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            Me.Close()
            frmPOS25x.posReceipt.extraDisc = Val(txtDiscValue.Text)
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#Region "KeyBoard"
    ''' <summary>
    ''' With text selected, String.Replace swaps every occurrence of the selected string, not only
    ''' the selection. Example: "1212" with "12" selected and 3 pressed becomes "33". With no
    ''' selection, the character is appended.
    ''' </summary>
    Private Sub ChangeText(ByVal text2Ins As String)
        Dim c As String

        Select Case selectedCtrl
            Case "txtExtraDisc"
                c = txtExtraDisc.Text
                If txtExtraDisc.SelectedText <> "" Then
                    c = c.Replace((txtExtraDisc.SelectedText), text2Ins)
                Else
                    c &= text2Ins
                End If
                txtExtraDisc.Text = c
            Case "txtExtraDiscPercent"
                c = txtExtraDiscPercent.Text
                If txtExtraDiscPercent.SelectedText <> "" Then
                    c = c.Replace((txtExtraDiscPercent.SelectedText), text2Ins)
                Else
                    c &= text2Ins
                End If
                txtExtraDiscPercent.Text = c
        End Select
    End Sub

    Private Sub btnNo1_Click(sender As Object, e As EventArgs) Handles btnNo1.Click
        ChangeText("1")
    End Sub

    Private Sub btnNo2_Click(sender As Object, e As EventArgs) Handles btnNo2.Click
        ChangeText("2")
    End Sub

    Private Sub btnNo3_Click(sender As Object, e As EventArgs) Handles btnNo3.Click
        ChangeText("3")
    End Sub

    Private Sub btnNo4_Click(sender As Object, e As EventArgs) Handles btnNo4.Click
        ChangeText("4")
    End Sub

    Private Sub btnNo5_Click(sender As Object, e As EventArgs) Handles btnNo5.Click
        ChangeText("5")
    End Sub

    Private Sub btnNo6_Click(sender As Object, e As EventArgs) Handles btnNo6.Click
        ChangeText("6")
    End Sub

    Private Sub btnNo7_Click(sender As Object, e As EventArgs) Handles btnNo7.Click
        ChangeText("7")
    End Sub

    Private Sub btnNo8_Click(sender As Object, e As EventArgs) Handles btnNo8.Click
        ChangeText("8")
    End Sub

    Private Sub btnNo9_Click(sender As Object, e As EventArgs) Handles btnNo9.Click
        ChangeText("9")
    End Sub

    Private Sub btnNoDot_Click(sender As Object, e As EventArgs) Handles btnNoDot.Click
        ChangeText(".")
    End Sub

    Private Sub btnNo0_Click(sender As Object, e As EventArgs) Handles btnNo0.Click
        ChangeText("0")
    End Sub

    Private Sub btnBS_Click(sender As Object, e As EventArgs) Handles btnBS.Click
        Try
            Select Case selectedCtrl
                Case "txtExtraDisc"
                    ' On an empty box the length becomes -1 and Mid$ throws; the empty Catch turns
                    ' that into no change.
                    txtExtraDisc.Text = Mid$(txtExtraDisc.Text, 1, txtExtraDisc.Text.Length - 1)
                Case "txtExtraDiscPercent"
                    txtExtraDiscPercent.Text = Mid$(txtExtraDiscPercent.Text, 1, txtExtraDiscPercent.Text.Length - 1)
            End Select
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Adds the preset to the box's current numeric value. Example: 12.5 plus 10 gives 22.5.
    ''' </summary>
    Private Sub tenderedText(ByVal text2Ins As Integer)
        Select Case selectedCtrl
            Case "txtExtraDisc"
                txtExtraDisc.Text = Val(txtExtraDisc.Text) + text2Ins
            Case "txtExtraDiscPercent"
                txtExtraDiscPercent.Text = Val(txtExtraDiscPercent.Text) + text2Ins
            Case Else
                txtExtraDisc.Text = Val(txtExtraDisc.Text) + text2Ins
        End Select
    End Sub

    Private Sub btmD1_Click(sender As Object, e As EventArgs) Handles btmD1.Click
        ' The button text is converted to Integer implicitly, so a fractional preset is rounded,
        ' and non-numeric text throws.
        tenderedText(btmD1.Text)
    End Sub

    Private Sub btmD5_Click(sender As Object, e As EventArgs) Handles btmD5.Click
        tenderedText(btmD5.Text)
    End Sub

    Private Sub btmD10_Click(sender As Object, e As EventArgs) Handles btmD10.Click
        tenderedText(btmD10.Text)
    End Sub

    Private Sub btmD20_Click(sender As Object, e As EventArgs) Handles btmD20.Click
        tenderedText(btmD20.Text)
    End Sub

    Private Sub btmD50_Click(sender As Object, e As EventArgs) Handles btmD50.Click
        tenderedText(btmD50.Text)
    End Sub

#End Region

    Private Sub frmExtraDiscCalc_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Setting selectedCtrl here as well makes the keypad target the amount box from the start.
        txtExtraDisc.Focus()
        selectedCtrl = "txtExtraDisc"
    End Sub

End Class
