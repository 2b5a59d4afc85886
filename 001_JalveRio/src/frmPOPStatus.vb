Public Class frmPOPStatus
    ''' <summary>
    ''' Two-way value: the caller sets it before showing the form so Load can highlight the current
    ''' choice, and each status button overwrites it before closing so the caller can read the
    ''' choice afterwards.
    ''' </summary>
    Public r_status As ReceiptStatus
    Sub populateEnum()
        cboStatus.Items.Clear()
        Dim stringStep As String
        ' The combo holds the enum member names as text, so btnSetStatus_Click can turn the
        ' selected text back into a value with Enum.Parse.
        Dim myarray As Array = System.Enum.GetNames(GetType(ReceiptStatus))
        For Each stringStep In myarray
            cboStatus.Items.Add(stringStep)
        Next
    End Sub


    Private Sub frmPOPStatus_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Window topmost behaviour and whether the restaurant group shows both come from shared
        ' WELSALIXAdmin3x settings.
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        If WELSALIXAdmin3x.varHideRestaurantSetting = True Then
            grpRestaurantSetting.Visible = False
        End If
        
        populateEnum()

        ' Only one of the four main buttons is painted gray, and the other three take btnLogout's
        ' colour. Pick_Up and Pending, and values with no Case such as Not_Paid, leave every
        ' button in its designer colour.
        Select Case r_status
            Case ReceiptStatus.None
                btnNone.BackColor = Color.Gray
                btnDineIn.BackColor = btnLogout.BackColor
                btnTakeAway.BackColor = btnLogout.BackColor
                btnDelivery.BackColor = btnLogout.BackColor
            Case ReceiptStatus.Pick_Up
            Case ReceiptStatus.Pending
            Case ReceiptStatus.Dine_In
                btnDineIn.BackColor = Color.Gray
                btnNone.BackColor = btnLogout.BackColor
                btnTakeAway.BackColor = btnLogout.BackColor
                btnDelivery.BackColor = btnLogout.BackColor
            Case ReceiptStatus.Take_Away
                btnTakeAway.BackColor = Color.Gray
                btnDineIn.BackColor = btnLogout.BackColor
                btnNone.BackColor = btnLogout.BackColor
                btnDelivery.BackColor = btnLogout.BackColor
            Case ReceiptStatus.Delivery
                btnDelivery.BackColor = Color.Gray
                btnNone.BackColor = btnLogout.BackColor
                btnTakeAway.BackColor = btnLogout.BackColor
                btnDineIn.BackColor = btnLogout.BackColor
        End Select

        ' Captions come from shared settings. btnDelivery keeps its designer text.
        btnNone.Text = WELSALIXAdmin3x.varReceiptStatusTextNone
        btnTakeAway.Text = WELSALIXAdmin3x.varReceiptStatusTextTakeAway
        btnDineIn.Text = WELSALIXAdmin3x.varReceiptStatusTextDineIn
        btnNotPaid.Text = WELSALIXAdmin3x.varReceiptStatusTextNotPaid
        btnLogout.Text = WELSALIXAdmin3x.varReceiptStatusTextClose
    End Sub

    Private Sub btnTakeAway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTakeAway.Click
        ' Each status button follows the same pattern: store the choice in r_status, then close.
        r_status = ReceiptStatus.Take_Away
        Me.Close()
    End Sub

    Private Sub btnDineIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDineIn.Click
        r_status = ReceiptStatus.Dine_In
        Me.Close()
    End Sub

    Private Sub btnNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNone.Click
        r_status = ReceiptStatus.None
        Me.Close()
    End Sub

    Private Sub btnLogout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogout.Click
        ' Closes without writing r_status, so the caller gets back the value it passed in.
        Me.Close()
    End Sub

    Private Sub btnSetStatus_Click(sender As Object, e As EventArgs) Handles btnSetStatus.Click
        ' Empty text falls back to None. Text that is not an exact member name makes Enum.Parse
        ' throw.
        If cboStatus.Text <> "" Then
            r_status = [Enum].Parse(GetType(ReceiptStatus), cboStatus.Text)
        Else
            r_status = [Enum].Parse(GetType(ReceiptStatus), "None")
        End If
        Me.Close()
    End Sub

    Private Sub btnSetting_Click(sender As Object, e As EventArgs) Handles btnSetting.Click
        ' Opens modally. Captions set in Load are not reapplied when it returns, so changes show
        ' only the next time this form is loaded.
        frmPOPStatusSett.ShowDialog()
    End Sub

    Private Sub btnNotPaid_Click(sender As Object, e As EventArgs) Handles btnNotPaid.Click
        r_status = ReceiptStatus.Not_Paid
        Me.Close()
    End Sub

    Private Sub btnDelivery_Click(sender As Object, e As EventArgs) Handles btnDelivery.Click
        r_status = ReceiptStatus.Delivery
        Me.Close()
    End Sub
End Class
