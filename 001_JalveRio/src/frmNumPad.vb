''' <summary>
''' Serves as an on-screen numeric keypad whose group box caption, gbonumpad.Text, decides which
''' control on another form receives the input. The caption is read on every click and keystroke, so
''' it must be set before the form is shown. Digit, dot, backspace and clear go to the login boxes,
''' the current petty cash grid cell, the on-the-fly price box or the pax box; any other caption
''' sends the input to pos_cls. Load uses the same caption to place and size the pad and to decide
''' whether the denomination buttons stay visible. OK and Enter either close the pad or click the
''' confirm button on the price or pax form.
''' </summary>
Public Class frmNumPad
    ''' <summary>
    ''' Appends one character to the end of the target's current text, so typing always adds to the
    ''' right and the caret position is ignored; for example "12" followed by "5" gives "125".
    ''' </summary>
    Private Sub changeText(ByVal text2Ins As String)
        'add all textbox criterias here
     

        If gbonumpad.Text = "Username" Then
            Dim temp As String = frmLogin3x.txtUserName.Text
            temp = temp + text2Ins
            frmLogin3x.txtUserName.Text = temp

        ElseIf gbonumpad.Text = "Password" Then
            Dim temp As String = frmLogin3x.txtPassword.Text
            temp = temp + text2Ins
            frmLogin3x.txtPassword.Text = temp

        ElseIf gbonumpad.Text = "Petty Cash" Then
            ' Reads the grid's current cell by column and row index, so a cell must be selected or
            ' CurrentCell is Nothing and this line throws, since changeText has no Try.
            Dim temp As String = frmPettyCashOperation3x.dgwPettyCashNotes(frmPettyCashOperation3x.dgwPettyCashNotes.CurrentCell.ColumnIndex, frmPettyCashOperation3x.dgwPettyCashNotes.CurrentCell.RowIndex).Value
            temp = temp + text2Ins
            frmPettyCashOperation3x.dgwPettyCashNotes(frmPettyCashOperation3x.dgwPettyCashNotes.CurrentCell.ColumnIndex, frmPettyCashOperation3x.dgwPettyCashNotes.CurrentCell.RowIndex).Value = temp

        ElseIf gbonumpad.Text = "Edit Price On The Fly" Then
            Dim temp As String = frmItemOnTheFlyPrice.txtItemPrice.Text
            temp = temp + text2Ins
            frmItemOnTheFlyPrice.txtItemPrice.Text = temp

        ElseIf gbonumpad.Text = "Edit Pax" Then
            Dim temp As String = frmPax.txtPax.Text
            temp = temp + text2Ins
            frmPax.txtPax.Text = temp
        Else
            ' For every caption not matched above, the character goes to pos_cls.ChangeText
            ' instead of a control on this form.
            pos_cls.ChangeText(text2Ins)
        End If

        ' Moves focus to OK after each entry, so Enter pressed afterwards acts on that button
        ' rather than on the last digit button pressed.
        btnOK.Select()
    End Sub
    ''' <summary>
    ''' The ten digit buttons and the dot button differ only in the character they pass to
    ''' changeText.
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

    ''' <summary>
    ''' The dot is appended like any digit; nothing here checks that the text stays a single valid
    ''' number, so "1.2." can be built.
    ''' </summary>
    Private Sub btnNoDot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNoDot.Click
        changeText(".")
    End Sub

    Private Sub btnNo0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo0.Click
        changeText("0")
    End Sub

    ''' <summary>
    ''' Removes the last character from the same target that changeText writes to. Any exception
    ''' inside the Try is swallowed, so a failed backspace leaves the text as it was.
    ''' </summary>
    Private Sub btnBS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBS.Click
        Try
        If gbonumpad.Text = "Username" Then
            ' Mid keeps the first Length - 1 characters: "123" has length 3, so Mid(..., 1, 2)
            ' gives "12". On an empty box the length argument is -1, Mid throws, and the Catch
            ' below absorbs it.
            frmLogin3x.txtUserName.Text = Mid(frmLogin3x.txtUserName.Text, 1, frmLogin3x.txtUserName.Text.Length - 1)

        ElseIf gbonumpad.Text = "Password" Then
            frmLogin3x.txtPassword.Text = Mid(frmLogin3x.txtPassword.Text, 1, frmLogin3x.txtPassword.Text.Length - 1)

        ElseIf gbonumpad.Text = "Petty Cash" Then
            ' If the cell's Value is Nothing, temp is Nothing and temp.Length throws, which the
            ' Catch also absorbs.
            Dim temp As String = frmPettyCashOperation3x.dgwPettyCashNotes(frmPettyCashOperation3x.dgwPettyCashNotes.CurrentCell.ColumnIndex, frmPettyCashOperation3x.dgwPettyCashNotes.CurrentCell.RowIndex).Value
            frmPettyCashOperation3x.dgwPettyCashNotes(frmPettyCashOperation3x.dgwPettyCashNotes.CurrentCell.ColumnIndex, frmPettyCashOperation3x.dgwPettyCashNotes.CurrentCell.RowIndex).Value = Mid(temp, 1, temp.Length - 1)

        ElseIf gbonumpad.Text = "Edit Price On The Fly" Then
            Dim temp As String = frmItemOnTheFlyPrice.txtItemPrice.Text
            frmItemOnTheFlyPrice.txtItemPrice.Text = Mid(temp, 1, temp.Length - 1)
        ElseIf gbonumpad.Text = "Edit Pax" Then
                Dim temp As String = frmPax.txtPax.Text
                frmPax.txtPax.Text = Mid(temp, 1, temp.Length - 1)
            Else
            ' The text "BS" is passed to pos_cls.ChangeText as a backspace token rather than typed
            ' as characters.
            pos_cls.ChangeText("BS")
        End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Empties the target. Unlike backspace this has no Try, so the Petty Cash branch throws when
    ''' the grid has no current cell.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        If gbonumpad.Text = "Username" Then
            frmLogin3x.txtUserName.Text = ""

        ElseIf gbonumpad.Text = "Password" Then
            frmLogin3x.txtPassword.Text = ""

        ElseIf gbonumpad.Text = "Petty Cash" Then
            frmPettyCashOperation3x.dgwPettyCashNotes(frmPettyCashOperation3x.dgwPettyCashNotes.CurrentCell.ColumnIndex, frmPettyCashOperation3x.dgwPettyCashNotes.CurrentCell.RowIndex).Value = ""

        ElseIf gbonumpad.Text = "Edit Price On The Fly" Then
            frmItemOnTheFlyPrice.txtItemPrice.Text = ""
        ElseIf gbonumpad.Text = "Edit Pax" Then
            frmPax.txtPax.Text = ""
        Else
            ' An empty string is the clear request for pos_cls.ChangeText.
            pos_cls.ChangeText("")
        End If
    End Sub

    ''' <summary>
    ''' For the price and pax captions the pad stays open and confirmation is left to that form's
    ''' own button; every other caption just closes the pad.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If gbonumpad.Text = "Edit Price On The Fly" Then
            frmItemOnTheFlyPrice.btnEdit.PerformClick()
        ElseIf gbonumpad.Text = "Edit Pax" Then
            frmPax.btnDone.PerformClick()
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Enter is acted on only for the price and pax captions and is marked Handled there; for other
    ''' captions Enter does nothing in this handler.
    ''' </summary>
    Private Sub frmNumPad_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            If gbonumpad.Text = "Edit Price On The Fly" Then
                frmItemOnTheFlyPrice.btnEdit.PerformClick()
                e.Handled = True
            ElseIf gbonumpad.Text = "Edit Pax" Then
                frmPax.btnDone.PerformClick()
                e.Handled = True
            End If
        Else
            ' Both the top-row digit keys and the numeric keypad keys map to the same character.
            If (e.KeyCode = Windows.Forms.Keys.D0 Or e.KeyCode = Windows.Forms.Keys.NumPad0) Then
                changeText("0")
            ElseIf (e.KeyCode = Windows.Forms.Keys.D1 Or e.KeyCode = Windows.Forms.Keys.NumPad1) Then
                changeText("1")
            ElseIf (e.KeyCode = Windows.Forms.Keys.D2 Or e.KeyCode = Windows.Forms.Keys.NumPad2) Then
                changeText("2")
            ElseIf (e.KeyCode = Windows.Forms.Keys.D3 Or e.KeyCode = Windows.Forms.Keys.NumPad3) Then
                changeText("3")
            ElseIf (e.KeyCode = Windows.Forms.Keys.D4 Or e.KeyCode = Windows.Forms.Keys.NumPad4) Then
                changeText("4")
            ElseIf (e.KeyCode = Windows.Forms.Keys.D5 Or e.KeyCode = Windows.Forms.Keys.NumPad5) Then
                changeText("5")
            ElseIf (e.KeyCode = Windows.Forms.Keys.D6 Or e.KeyCode = Windows.Forms.Keys.NumPad6) Then
                changeText("6")
            ElseIf (e.KeyCode = Windows.Forms.Keys.D7 Or e.KeyCode = Windows.Forms.Keys.NumPad7) Then
                changeText("7")
            ElseIf (e.KeyCode = Windows.Forms.Keys.D8 Or e.KeyCode = Windows.Forms.Keys.NumPad8) Then
                changeText("8")
            ElseIf (e.KeyCode = Windows.Forms.Keys.D9 Or e.KeyCode = Windows.Forms.Keys.NumPad9) Then
                changeText("9")
            ElseIf (e.KeyCode = Windows.Forms.Keys.Decimal) Then
                ' Only the numeric keypad's decimal key is mapped here, not the period key on the
                ' main keyboard.
                changeText(".")
            ElseIf (e.KeyCode = Windows.Forms.Keys.C) Then
                ' The C key and Backspace go through PerformClick, so they share the exact logic
                ' of the Clear and backspace buttons.
                btnClear.PerformClick()
            ElseIf (e.KeyCode = Windows.Forms.Keys.Back) Then
                btnBS.PerformClick()
            End If
        End If
    End Sub

    ''' <summary>
    ''' TopMost follows the WELSALIXAdmin3x setting, and the caption picks one of four layouts.
    ''' </summary>
    Private Sub frmNumPad_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' This branch covers Petty Cash and every caption not named in the condition. Username and
        ' Password fail both parts and fall through to the Else branch.
        If (gbonumpad.Text <> "Username" And gbonumpad.Text <> "Password" And gbonumpad.Text <> "Edit Price On The Fly" And gbonumpad.Text <> "Edit Pax") Or gbonumpad.Text = "Petty Cash" Then
            ' The pad is placed relative to the POS form's X position: a POS form at X = 100 puts
            ' the pad at (650, 200).
            Me.Location = New Point(getPOSfrm.Location.X + 550, 200)
            Me.Focus()
        ElseIf gbonumpad.Text = "Edit Price On The Fly" Then 'Edit Price On The Fly
            Me.Location = New Point(getPOSfrm.Location.X + 650, 200)
            ' The price and pax layouts narrow the form and group box to 364 and 337 and hide the
            ' five denomination buttons.
            Me.Width = 364
            gbonumpad.Width = 337
            btmD1.Visible = False
            btmD5.Visible = False
            btmD10.Visible = False
            btmD20.Visible = False
            btmD50.Visible = False
            Me.Focus()
        ElseIf gbonumpad.Text = "Edit Pax" Then
            Me.Location = New Point(getPOSfrm.Location.X + 510, 200)
            Me.Width = 364
            gbonumpad.Width = 337
            btmD1.Visible = False
            btmD5.Visible = False
            btmD10.Visible = False
            btmD20.Visible = False
            btmD50.Visible = False
            Me.Focus()
        Else
            ' Username and Password reach this branch. They hide the denomination buttons but keep
            ' the designer's location and width.
            btmD1.Visible = False
            btmD5.Visible = False
            btmD10.Visible = False
            btmD20.Visible = False
            btmD50.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Each denomination handler calls tenderedText with an amount, the POS form's selCtrl and the
    ''' receipt's tendered value, then calls formatText(False).
    ''' </summary>
    Private Sub btmD1_Click(sender As System.Object, e As System.EventArgs) Handles btmD1.Click
        ' The amount added comes from the WELSALIXAdmin3x setting, not from the button's label.
        pos_cls.tenderedText(WELSALIXAdmin3x.varDollarBtn1, getPOSfrm.selCtrl, getPOSfrm.posReceipt.tendered)
        pos_cls.formatText(False)
    End Sub

    Private Sub btmD5_Click(sender As System.Object, e As System.EventArgs) Handles btmD5.Click
        pos_cls.tenderedText(WELSALIXAdmin3x.varDollarBtn5, getPOSfrm.selCtrl, getPOSfrm.posReceipt.tendered)
        pos_cls.formatText(False)
    End Sub

    Private Sub btmD10_Click(sender As System.Object, e As System.EventArgs) Handles btmD10.Click
        pos_cls.tenderedText(WELSALIXAdmin3x.varDollarBtn10, getPOSfrm.selCtrl, getPOSfrm.posReceipt.tendered)
        pos_cls.formatText(False)
    End Sub

    Private Sub btmD20_Click(sender As System.Object, e As System.EventArgs) Handles btmD20.Click
        ' The D20 and D50 handlers take the tendered value from frmPOS25x directly, while the D1
        ' to D10 handlers read it through getPOSfrm.
        pos_cls.tenderedText(WELSALIXAdmin3x.varDollarBtn20, getPOSfrm.selCtrl, frmPOS25x.posReceipt.tendered)
        pos_cls.formatText(False)
    End Sub

    Private Sub btmD50_Click(sender As System.Object, e As System.EventArgs) Handles btmD50.Click
        pos_cls.tenderedText(WELSALIXAdmin3x.varDollarBtn50, getPOSfrm.selCtrl, frmPOS25x.posReceipt.tendered)
        pos_cls.formatText(False)
    End Sub

    
End Class
