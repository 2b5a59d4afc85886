' A tender dialog for the point-of-sale screen. It shows a receipt's rounded total, the
' outstanding balance and any earlier payments, and works out change as the cashier types an
' amount. loadPOS must run before the form is used, because the change calculation reads the
' balance box it fills. The cash and order buttons copy the tendered amount and change into the
' shared frmPOS25x.posReceipt and pass the POS dataset to pos_cls. On success they open
' frmTransInfo3x with that receipt, and the dialog then closes.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid

Public Class frmTenderedCalc3x
    Private Sub txtClearTendered_Click(sender As Object, e As EventArgs) Handles txtClearTendered.Click
        txtTender.Text = ""
    End Sub
    Private Sub frmTenderedCalc_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        txtTender.Focus()
    End Sub
    ''' <summary>
    ''' Function keys call PerformClick on the matching buttons, so the keyboard and mouse paths run
    ''' the same handlers.
    ''' </summary>
    Private Sub frmTenderedCalc3x_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim KeyValue As Integer = Val(e.KeyValue)

        Select Case KeyValue
            Case Keys.F1
                frmInfo3x.ShowDialog()
            Case Keys.F2
                btnOrder.PerformClick()
            Case Keys.F4
                btnCash.PerformClick()
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub
    Private Sub frmTenderedCalc_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
    End Sub

    Sub loadPOS(ByVal posuuid As String, ByVal operation As Boolean)
        ' An empty posuuid means there is no payment history, so the grid is emptied and the
        ' balance is taken directly from posReceipt.
        If posuuid = "" Then
            gcPayHist.DataSource = Nothing
            gvPayHist.Columns.Clear()
            txtRoundUp.Text = frmPOS25x.posReceipt.roundUp.ToString("0.00")
            txtbalance.Text = frmPOS25x.posReceipt.balance
        Else
            Dim cs As New clsReceipt

            Dim ds = cs.PaymentHist(posuuid, Nothing, "", Nothing, Nothing, 0, "")
            gcPayHist.DataSource = ds
            gcPayHist.DataMember = "payHistDT"
            ' Any column, in any table of the returned set, whose caption is "hide" is hidden in
            ' the grid view.
            For Each dt As DataTable In ds.Tables
                For Each col As DataColumn In dt.Columns
                    If col.Caption = "hide" Then
                        gvPayHist.Columns.Item(col.ColumnName).Visible = False
                    End If
                Next
            Next
            gcPayHist.RefreshDataSource()

            ' Tendered and Paid are summed, and the sums are read back at once; the balance is
            ' roundUp minus the paid sum, e.g. 100 - 60 gives 40.00.
            gvPayHist.Columns.Item("Tendered").SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            gvPayHist.Columns.Item("Paid").SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            gvPayHist.Columns.Item("Amount").SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Average
            Dim tenderedTotal As Double = gvPayHist.Columns.Item("Tendered").SummaryItem.SummaryValue
            Dim PaidTotal As Double = gvPayHist.Columns.Item("Paid").SummaryItem.SummaryValue
            gvPayHist.IndicatorWidth = 30

            ' Pax uses an Average summary, so repeated pax values across payment rows give back a
            ' single head count.
            gvPayHist.Columns.Item("pax").SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Average
            Dim pax As Double = gvPayHist.Columns.Item("pax").SummaryItem.SummaryValue

            'headers
            txtRoundUp.Text = frmPOS25x.posReceipt.roundUp.ToString
            txtbalance.Text = (frmPOS25x.posReceipt.roundUp - PaidTotal).ToString("0.00")

            ' The check reads the POS form's pax box, but the division uses the grid's average
            ' pax, e.g. 100 / 4 gives 25.00 per person.
            If Val(getPOSfrm.txtPax.Text) > 0 Then
                txtperPax.Text = (Val(frmPOS25x.posReceipt.roundUp / pax)).ToString("0.00")
            Else
                txtperPax.Text = ""
            End If
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnCash_Click(sender As Object, e As EventArgs) Handles btnCash.Click
        frmPOS25x.posReceipt.receiptno = frmPOS25x.txtReceiptNo.Text
        frmPOS25x.posReceipt.tendered = Val(txtTender.Text())
        frmPOS25x.posReceipt.change = Val(txtChange.Text())

        Dim rs As String = pos_cls.pos_btnCashClick(frmPOS25x.POSds, False, False, False, False, "")

        ' pos_btnCashClick reports failure with the string "False"; any other result goes on to
        ' the transaction info dialog.
        If rs = "False" Then

        Else
            frmTransInfo3x.dontClear = False
            frmTransInfo3x.pReceipt = frmPOS25x.posReceipt

            Me.TopMost = False

            'chk if transinfo is already open
            For Each checkfrm As Form In Application.OpenForms
                If TypeOf checkfrm Is frmTransInfo3x Then
                    Me.Close()
                    Exit Sub
                End If
            Next

            frmTransInfo3x.ShowDialog()
        End If

        Me.Close()
    End Sub

    Private Sub txtTendered_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTender.KeyPress
        ' Only digits, '.' and backspace reach the box; Enter (13) triggers the cash payment, and
        ' every other key is swallowed.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And (Asc(e.KeyChar) <> 46) And (Asc(e.KeyChar) <> 8) Then
            If (Asc(e.KeyChar) = 13) Then
                btnCash_Click(sender, e)
            End If
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub
    Private Sub txtTender_TextChanged(sender As Object, e As EventArgs) Handles txtTender.TextChanged
        ' Change is the tender minus the shown balance, floored at zero, e.g. 50 - 40 gives 10.00
        ' and 30 - 40 gives 0.00.
        Dim change As Decimal = Val(txtTender.Text()) - Val(txtbalance.Text())
        If change < 0 Then
            txtChange.Text = "0.00"
        Else
            txtChange.Text = change.ToString("0.00")
        End If
    End Sub

    Private Sub btnDisplay_Click(sender As Object, e As EventArgs) Handles btnDisplay.Click
        ' The balance goes to the first display every time, but to the second serial display only
        ' when its port is open; that display is cleared, then written with the balance line and a
        ' blank line.
        pos_cls.sendToDisplay1("Balance " & WELSALIXAdmin3x.varCurrency & " " & Val(txtbalance.Text).ToString("0.00"), "   ")

        If getPOSfrm.SerialPortDisplay2.IsOpen Then
            pos_cls.clearStandDisplay2(getPOSfrm.SerialPortDisplay2)
            getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2("Balance " & WELSALIXAdmin3x.varCurrency & " " & Val(txtbalance.Text).ToString("0.00")))
            getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2("   "))
        End If
    End Sub

    Private Sub frmTenderedCalc3x_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        txtTender.Focus()
        ' The on-screen keyboard is set to a numeric pad aimed at the tender box.
        XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.numPad
        XwKey1.focusCtrl = txtTender
    End Sub

    Private Sub btnOrder_Click(sender As Object, e As EventArgs) Handles btnOrder.Click
        frmPOS25x.posReceipt.receiptno = frmPOS25x.txtReceiptNo.Text
        frmPOS25x.posReceipt.tendered = Val(txtTender.Text())
        frmPOS25x.posReceipt.change = Val(txtChange.Text())

        Dim rs = pos_cls.pos_btnOrderClick(frmPOS25x.POSds, False, False, False, 0)
        ' Unlike the cash path, this path does not check whether a transaction info form is
        ' already open before showing it.
        If rs = True Then
            frmTransInfo3x.dontClear = False
            frmTransInfo3x.pReceipt = frmPOS25x.posReceipt
            Me.TopMost = False
            frmTransInfo3x.ShowDialog()
        End If

        Me.Close()
    End Sub

    Private Sub gvPayHist_CustomDrawRowIndicator(sender As Object, e As RowIndicatorCustomDrawEventArgs) _
    Handles gvPayHist.CustomDrawRowIndicator
        ' Data rows show 1-based numbers in the indicator, which loadPOS widens to 30; negative
        ' handles keep their default text.
        If (e.RowHandle > -1) Then e.Info.DisplayText = (e.RowHandle + 1).ToString
    End Sub

    Private Sub gvPayHist_MasterRowExpanded(sender As Object, e As CustomMasterRowEventArgs) Handles gvPayHist.MasterRowExpanded
        Dim MasterView As GridView = CType(sender, GridView)
        ' Detail views are created only on expand, so the "hide" caption rule is applied again
        ' here for each one.
        Dim detailView As GridView = CType(MasterView.GetDetailView(e.RowHandle, e.RelationIndex), GridView)
        For i As Integer = 0 To detailView.Columns.Count - 1 Step 1
            If detailView.Columns(i).GetTextCaption = "hide" Then detailView.Columns(i).Visible = False
        Next
    End Sub

    Private Sub gcPayHist_Click(sender As Object, e As EventArgs) Handles gcPayHist.Click

    End Sub
End Class
