Public Class frmTaxCalc3x

    ''' <summary>
    ''' Row and column of the grid cell that the keypad edits. They must be set before any keypad,
    ''' backspace, clear or custom-discount button is used, because every edit reads the row from
    ''' frmPOS25x.gvPOS at these indexes.
    ''' </summary>
    Public currentCellcol As Integer
    Public currentCellrow As Integer

    Private Sub changeText(ByVal text2Ins As String)

        Dim r1 As DataRow = frmPOS25x.gvPOS.GetDataRow(currentCellrow)

        ' Val on a cell that can't be read may throw, and the catch lets the append go ahead
        ' anyway.
        Try
            If Val(r1.Item(currentCellcol)) = 0 Then
                If text2Ins = "." Then
                    r1.Item(currentCellcol) = "0."
                    Exit Sub
                ElseIf r1.Item(currentCellcol).ToString = "0." Then

                Else
                    r1.Item(currentCellcol) = "0"
                End If
            End If

        Catch ex As Exception

        End Try

        ' Examples: "0." followed by "5" gives "0.5", "0" followed by "5" gives "5" rather than
        ' "05", and "12" followed by "3" gives "123".
        Dim str As String = r1.Item(currentCellcol).ToString
        If str = "0" Then str = ""
        str = str & text2Ins

        r1.Item(currentCellcol) = str

        calcDisc(currentCellcol, currentCellrow)


    End Sub

    ''' <summary>
    ''' Keeps column 6 (an amount) and column 7 (a percent of item(2) times item(3)) consistent
    ''' after either one is edited, then recomputes through pos_cls.calcAll. Any exception is
    ''' swallowed, and it also skips calcAll.
    ''' </summary>
    Private Sub calcDisc(ByVal col As Integer, ByVal row As Integer)
        Dim r11 As DataRow = frmPOS25x.gvPOS.GetDataRow(row)

        Try
            If col = 6 Then
                ' Example: item(2)=2 and item(3)=10 give a base of 20, so an amount of 5 gives
                ' 25.0000 percent. An amount above the base clears both columns and sets column 4
                ' back to the base.
                If Val(r11.Item(6)) <= Val(r11.Item(2) * r11.Item(3)) Then
                    r11.Item(7) = ((Val(r11.Item(6)) / Val(r11.Item(2) * r11.Item(3))) * 100).ToString("0.0000")
                Else
                    r11.Item(6) = ""
                    r11.Item(7) = ""
                    r11.Item(4) = r11.Item(2) * r11.Item(3)
                End If
            End If

            If col = 7 Then
                ' Example: a base of 20 with 15 percent gives an amount of 3.0000. A percent over
                ' 100 clears both columns and sets column 4 to the base rounded to 2 decimals.
                If r11.Item(7) <= 100 Then
                    r11.Item(6) = (Val(r11.Item(2) * r11.Item(3)) * (Val(r11.Item(7)) / 100)).ToString("0.0000")
                Else
                    r11.Item(6) = ""
                    r11.Item(7) = ""
                    r11.Item(4) = Math.Round(r11.Item(2) * r11.Item(3), 2)
                End If
            End If

            pos_cls.calcAll()
        Catch ex As Exception

        End Try

    End Sub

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

    Private Sub btnLogout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogout.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Removes the last character of the current cell and recalculates. On an empty cell the length
    ''' passed to Mid is -1, so Mid throws, the exception is caught and nothing changes.
    ''' </summary>
    Private Sub btnBS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBS.Click
        Try

            Dim row1 As DataRow = frmPOS25x.gvPOS.GetDataRow(currentCellrow)

            row1.Item(currentCellcol) = Mid(row1.Item(currentCellcol).ToString, 1, row1.Item(currentCellcol).ToString.Length - 1)
            calcDisc(currentCellcol, currentCellrow)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Empties the current cell, and the recalculation runs against that empty value.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Dim row1 As DataRow = frmPOS25x.gvPOS.GetDataRow(currentCellrow)
        row1.Item(currentCellcol) = ""
        calcDisc(currentCellcol, currentCellrow)
    End Sub

    ''' <summary>
    ''' Resets every grid row (column 6 to 0, column 7 to empty), then recomputes totals once after
    ''' the loop.
    ''' </summary>
    Private Sub btnAllClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllClear.Click
        For i = 0 To (frmPOS25x.gvPOS.RowCount) - 1
            Dim row As DataRow = frmPOS25x.gvPOS.GetDataRow(i)
            row.Item(6) = 0
            row.Item(7) = ""
        Next
        pos_cls.calcAll()

    End Sub

    ''' <summary>
    ''' The percentage is a fraction, so 0.05 means 5 percent. Yes applies it to the current row
    ''' only. No applies it to every row whose column 0 compares unequal to Nothing. Cancel changes
    ''' no rows.
    ''' </summary>
    Private Sub DiscountPercent(ByVal percentage As Double, Optional ByVal OneorAll As Integer = 0)

        Dim mRes As MsgBoxResult
        mRes = MsgBox("Apply discount only to this item?", MsgBoxStyle.YesNoCancel)
        If mRes = MsgBoxResult.Yes Then
            Dim row1 As DataRow = frmPOS25x.gvPOS.GetDataRow(currentCellrow)

            ' Example: a base of 20 at 0.1 gives an amount of 2.0000 and a percent of 10.00.
            ' Column 7 is derived back from the amount rather than taken from the percentage
            ' directly.
            row1.Item(6) = (Val(row1.Item(2) * row1.Item(3)) * percentage).ToString("0.0000")
            If Val(row1.Item(6)) > 0 Then
            Else
                row1.Item(6) = (Val(row1.Item(2) * row1.Item(3)) * percentage).ToString("0.0000")
            End If
            row1.Item(7) = ((Val(row1.Item(6)) / Val(row1.Item(2) * row1.Item(3))) * 100).ToString("0.00")
        ElseIf mRes = MsgBoxResult.No Then

            For i = 0 To (frmPOS25x.gvPOS.RowCount) - 1
                Dim row As DataRow = frmPOS25x.gvPOS.GetDataRow(i)
                If row.Item(0) <> Nothing Then
                    row.Item(6) = (Val(row.Item(2) * row.Item(3)) * percentage).ToString("0.0000")
                    row.Item(7) = ((Val(row.Item(6)) / Val(row.Item(2) * row.Item(3))) * 100).ToString("0.00")
                End If
            Next i

        End If
        ' Runs for all three answers, so even Cancel recalculates and closes the form.
        pos_cls.calcAll()
        Me.Close()

    End Sub

    Private Sub btmDisc5p_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btmDisc5p.Click
        DiscountPercent(0.05, 0)
    End Sub

    Private Sub btmDisc10p_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btmDisc10p.Click
        DiscountPercent(0.1, 0)
    End Sub

    Private Sub btmDisc20p_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btmDisc20p.Click
        DiscountPercent(0.2, 0)
    End Sub

    Private Sub btmDisc25p_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btmDisc25p.Click
        DiscountPercent(0.25, 0)
    End Sub

    Private Sub btmDisc50p_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btmDisc50p.Click
        DiscountPercent(0.5, 0)
    End Sub

    ''' <summary>
    ''' With an empty text box, a current cell whose value is 0 is set to numeric 0 and
    ''' recalculated. Otherwise a positive text-box value replaces the cell, and an empty cell
    ''' becomes "0". In both cases the form then closes and the second display is refreshed.
    ''' </summary>
    Private Sub btnCustomDisc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomDisc.Click
        Dim row1 As DataRow = frmPOS25x.gvPOS.GetDataRow(currentCellrow)
        If txtCustomDiscount.Text = "" Then
            Try
                If Val((row1.Item(currentCellcol))) = 0 Then
                    row1.Item(currentCellcol) = 0
                    calcDisc(currentCellcol, currentCellrow)
                End If
            Catch

            End Try
        Else
            Dim str As String = row1.Item(currentCellcol)
            ' Example: "7.5" on column 7 writes "7.5" and derives the amount. "abc" has a Val of
            ' 0, so the cell keeps its existing value.
            If Val(txtCustomDiscount.Text) > 0 Then str = txtCustomDiscount.Text
            If str = "" Then str = "0"
            row1.Item(currentCellcol) = str
            calcDisc(currentCellcol, currentCellrow)
            txtCustomDiscount.Text = ""
        End If
        Me.Close()
        frm2ndDisplay3x.refresh2nddisplay()

    End Sub

    ''' <summary>
    ''' Whether the form stays on top is copied from WELSALIXAdmin3x.varTopMost each time the form
    ''' loads.
    ''' </summary>
    Private Sub frmTaxCalc3x_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
    End Sub

End Class
