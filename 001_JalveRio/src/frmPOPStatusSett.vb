''' <summary>
''' Edits the receipt-status settings held in shared WELSALIXAdmin3x values and saves them. On load,
''' the form copies those values into its controls and turns the comma-separated OCC list into
''' per-status "Yes" choices and sequence numbers. It then calls populateEnum to fill the two auto
''' status combos. Saving writes the controls back, rebuilds the OCC list in sequence order and
''' persists everything through saveSetting_Adhoc.
''' </summary>
Public Class frmPOPStatusSett

    Private Sub frmPOPStatusSett_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost

        txtStatNone.Text = WELSALIXAdmin3x.varReceiptStatusTextNone
        txtStatTakeAway.Text = WELSALIXAdmin3x.varReceiptStatusTextTakeAway
        txtStatDineIn.Text = WELSALIXAdmin3x.varReceiptStatusTextDineIn
        txtStatNotPaid.Text = WELSALIXAdmin3x.varReceiptStatusTextNotPaid
        txtStatClose.Text = WELSALIXAdmin3x.varReceiptStatusTextClose
        txtStatDelivery.Text = WELSALIXAdmin3x.varReceiptStatusTextDelivery
        ' Boolean flags are shown as "Yes"/"No" combo text; saving turns them back into 1 or 0.
        cboReceiptStatusSrvcTakeAway.Text = If(WELSALIXAdmin3x.varReceiptStatusSrvcTakeAway = True, "Yes", "No")
        cboReceiptStatusSrvcDineIn.Text = If(WELSALIXAdmin3x.varReceiptStatusSrvcDineIn = True, "Yes", "No")
        cboReceiptStatusSrvcDelivery.Text = If(WELSALIXAdmin3x.varReceiptStatusSrvcDelivery = True, "Yes", "No")

        chkReceiptStatusEnableOCC.Checked = WELSALIXAdmin3x.varReceiptStatusEnableOCC

        ' Each name's 1-based position in the list becomes its sequence number, so
        ' "Take_Away,Dine_In" sets nuSTakeAway to 1 and nuSDineIn to 2. Array.IndexOf returns the
        ' first match, so a repeated name keeps its first position. Names that match no case are
        ' ignored, and statuses missing from the list keep their designer defaults.
        Dim tmp() As String = WELSALIXAdmin3x.varReceiptStatusOCC.Split(","c)


        For Each tmp2 As String In tmp
            Select Case tmp2
                Case ReceiptStatus.Dine_In.ToString
                    cboStatusOCCDineIn.Text = "Yes"
                    nuSDineIn.Value = Array.IndexOf(tmp, tmp2) + 1
                Case ReceiptStatus.None.ToString
                    cboStatusOCCNone.Text = "Yes"
                    nuSNone.Value = Array.IndexOf(tmp, tmp2) + 1
                Case ReceiptStatus.Take_Away.ToString
                    cboStatusOCCTakeAway.Text = "Yes"
                    nuSTakeAway.Value = Array.IndexOf(tmp, tmp2) + 1
                Case ReceiptStatus.Not_Paid.ToString
                    cboStatusOCCNotPaid.Text = "Yes"
                    nuSNotPaid.Value = Array.IndexOf(tmp, tmp2) + 1
                Case ReceiptStatus.Delivery.ToString
                    cboStatusOCCDelivery.Text = "Yes"
                    nuSDelivery.Value = Array.IndexOf(tmp, tmp2) + 1
            End Select
        Next

        populateEnum()
    End Sub

    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        WELSALIXAdmin3x.varReceiptStatusTextNone = txtStatNone.Text
        WELSALIXAdmin3x.varReceiptStatusTextTakeAway = txtStatTakeAway.Text
        WELSALIXAdmin3x.varReceiptStatusTextDineIn = txtStatDineIn.Text
        WELSALIXAdmin3x.varReceiptStatusTextNotPaid = txtStatNotPaid.Text
        WELSALIXAdmin3x.varReceiptStatusTextClose = txtStatClose.Text
        WELSALIXAdmin3x.varReceiptStatusTextDelivery = txtStatDelivery.Text
        ' Only the exact text "Yes" gives 1; anything else, including empty text, gives 0.
        WELSALIXAdmin3x.varReceiptStatusSrvcTakeAway = If(cboReceiptStatusSrvcTakeAway.Text = "Yes", 1, 0)
        WELSALIXAdmin3x.varReceiptStatusSrvcDineIn = If(cboReceiptStatusSrvcDineIn.Text = "Yes", 1, 0)
        WELSALIXAdmin3x.varReceiptStatusSrvcDelivery = If(cboReceiptStatusSrvcDelivery.Text = "Yes", 1, 0)

        WELSALIXAdmin3x.varAutoPosStatusOrder = cboAutoPosStatusOrder.Text
        WELSALIXAdmin3x.varAutoPosStatusCash = cboAutoPosStatusCash.Text

        WELSALIXAdmin3x.varReceiptStatusEnableOCC = chkReceiptStatusEnableOCC.Checked

        Dim tmp1(5) As String 'array problem found, if more than 5 enum exisited
        ' The Hashtable only catches repeated sequence numbers, because Add throws when the key
        ' already exists. Any exception here ends the method before the OCC list is rebuilt and
        ' saveSetting_Adhoc runs. The values assigned above stay changed in memory but are not
        ' persisted.
        Dim sequenceNum As New Hashtable
        Try
            ' A status joins the list only when it is "Yes" and its sequence is above 0, and it
            ' goes into slot sequence-1. For example, nuSDineIn = 3 stores "Dine_In" in tmp1(2).
            ' Sequences 1 to 6 map to slots 0 to 5.
            If cboStatusOCCDineIn.Text = "Yes" And nuSDineIn.Value > 0 Then
                sequenceNum.Add(nuSDineIn.Value, "")
                tmp1(nuSDineIn.Value - 1) = ReceiptStatus.Dine_In.ToString
            End If

            If cboStatusOCCNone.Text = "Yes" And nuSNone.Value > 0 Then
                sequenceNum.Add(nuSNone.Value, "")
                tmp1(nuSNone.Value - 1) = ReceiptStatus.None.ToString
            End If

            If cboStatusOCCNotPaid.Text = "Yes" And nuSNotPaid.Value > 0 Then
                sequenceNum.Add(nuSNotPaid.Value, "")
                tmp1(nuSNotPaid.Value - 1) = ReceiptStatus.Not_Paid.ToString
            End If

            If cboStatusOCCTakeAway.Text = "Yes" And nuSTakeAway.Value > 0 Then
                sequenceNum.Add(nuSTakeAway.Value, "")
                tmp1(nuSTakeAway.Value - 1) = ReceiptStatus.Take_Away.ToString
            End If

            If cboStatusOCCDelivery.Text = "Yes" And nuSDelivery.Value > 0 Then
                sequenceNum.Add(nuSDelivery.Value, "")
                tmp1(nuSDelivery.Value - 1) = ReceiptStatus.Delivery.ToString
            End If

        Catch ex As Exception
            MsgBox("Sequence cannot duplicate")
            Exit Sub
        End Try

        ' Only known status names pass the filter, so empty slots left by gaps drop out and order
        ' is kept. Dine_In at 1 and Delivery at 4 give "Dine_In,Delivery", which reloads as
        ' sequences 1 and 2.
        tmp1 = tmp1.Where(Function(str) {ReceiptStatus.Dine_In.ToString, ReceiptStatus.None.ToString, ReceiptStatus.Not_Paid.ToString, ReceiptStatus.Take_Away.ToString, ReceiptStatus.Delivery.ToString}.Contains(str)).ToArray()
        WELSALIXAdmin3x.varReceiptStatusOCC = String.Join(",", tmp1)

        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Settings Saved")
    End Sub

    ''' <summary>
    ''' Clearing first stops repeated calls from duplicating items. Both combos get every
    ''' ReceiptStatus name, and then their saved text is restored, which tsBtnSave_Click reads back.
    ''' </summary>
    Sub populateEnum()
        cboAutoPosStatusOrder.Items.Clear()
        cboAutoPosStatusCash.Items.Clear()

        Dim tmp As String
        For Each tmp In [Enum].GetNames(GetType(ReceiptStatus))
            cboAutoPosStatusOrder.Items.Add(tmp)
            cboAutoPosStatusCash.Items.Add(tmp)
        Next

        cboAutoPosStatusOrder.Text = WELSALIXAdmin3x.varAutoPosStatusOrder
        cboAutoPosStatusCash.Text = WELSALIXAdmin3x.varAutoPosStatusCash
    End Sub
End Class
