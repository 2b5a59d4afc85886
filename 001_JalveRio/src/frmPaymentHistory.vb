' Shows payment history records in a DevExpress grid, filters them by receipt number, date range
' and payment type, and lets an authorised admin edit the focused record. Load fills the lookup
' combos and the grid for the current posuuid. Clicking a row copies its values into the edit
' controls and selects its type in both type combos, and btnUpdate_Click reads those controls. An
' update rewrites the pos_payment_hist row and the pos_payment rows of the receipt, may post
' petty-cash ledger entries, stamps the pos row through receiptupdate and reloads the grid. Every
' reload is followed by layoutPayHist and calculateTotal, which restore the column setup and the
' summary boxes.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Public Class frmPaymentHistory
    ''' <summary>
    ''' Receipt key used to load the grid on open and after edits; each row click overwrites it with
    ''' the clicked row's posuuid, so later updates target the last clicked receipt.
    ''' </summary>
    Public posuuid As String = ""
    ''' <summary>
    ''' Cleared before the frmTransRemark dialog opens and tested after it closes; only a non-empty
    ''' value leads to a remark update.
    ''' </summary>
    Public remark As String = ""
    Public receiptNo As String = ""
    ''' <summary>
    ''' True while Load binds the combos, so the SelectedValueChanged handlers return at once
    ''' instead of resetting the edit controls.
    ''' </summary>
    Private populating As Boolean = False

    Private Sub frmPaymentHistory_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = modGlobals.WELSALIXAdmin3x.varTopMost
        populating = True
        dtpReceiptFrom.CustomFormat = "dd MMM yyyy hh:mm tt"
        dtpReceiptTo.CustomFormat = "dd MMM yyyy hh:mm tt"
        ' The strings with 00:00 and 23:59 convert to Date values, so the default search range
        ' runs from today's midnight to 23:59.
        dtpReceiptFrom.Value = Date.Now.ToString("dd MMM yyyy 00:00")
        dtpReceiptTo.Value = Date.Now.ToString("dd MMM yyyy 23:59")
        Dim dtPayType As New DataTable
        Dim dtPayTypeChange As New DataTable
        Dim sqlPayType As String = ""
        '---------------------------------------------------------------
        sqlPayType = "Select p.payment_type_id, p.payment_type From pos_payment_type p where payment_type_id > '0' order by p.payment_type"
        Dim adpPaytype As SqlDataAdapter = modGlobals.getAdp(sqlPayType)
        '---------------------------------------------------------------
        sqlPayType = "Select p.payment_type_id, p.payment_type From pos_payment_type p where payment_type_id != '0' and payment_type_id != '5' and payment_type_id != '8' and payment_type_id != '9' and payment_type_id != '100' and payment_type_id != '101' order by p.payment_type"
        Dim adpPaytypeChange As SqlDataAdapter = modGlobals.getAdp(sqlPayType)

        adpPaytype.Fill(dtPayType)
        adpPaytypeChange.Fill(dtPayTypeChange)
        cboPaymentType.DataSource = dtPayType
        cboPaymentType.DisplayMember = "payment_type"
        cboPaymentType.ValueMember = "payment_type_id"
        ' Index -1 leaves no type preselected; populating keeps the change handlers from reacting
        ' to these assignments.
        cboPaymentType.SelectedIndex = -1
        cboPaymentTypeChange.DataSource = dtPayTypeChange
        cboPaymentTypeChange.DisplayMember = "payment_type"
        cboPaymentTypeChange.ValueMember = "payment_type_id"
        cboPaymentTypeChange.SelectedIndex = -1

        Dim dtOther As New DataTable
        Dim dtOtherChange As New DataTable

        sqlPayType = "Select payment_type_other as payment_type_other2, payment_type_other from pos_payment_type_other where companyid = '" & modGlobals.WELSALIX3x.companyid & "' and (offline is null or offline <> '3');"
        Dim adpOther As SqlDataAdapter = modGlobals.getAdp(sqlPayType)
        adpOther.Fill(dtOther)
        Dim myValue As String() = {"", ""}

        Dim myRow As DataRow
        myRow = dtOther.NewRow()
        myRow.ItemArray = myValue
        ' A blank row at index 0 lets the search combo select "" to mean no "other" filter; the
        ' change list gets no blank row, so its index 0 is the first real entry.
        dtOther.Rows.InsertAt(myRow, 0)

        cboOther.DataSource = dtOther
        cboOther.DisplayMember = "payment_type_other"
        cboOther.ValueMember = "payment_type_other"
        cboOther.SelectedValue = ""

        Dim adpOtherChange As SqlDataAdapter = modGlobals.getAdp(sqlPayType)
        adpOtherChange.Fill(dtOtherChange)
        cboOtherChange.DataSource = dtOtherChange
        cboOtherChange.DisplayMember = "payment_type_other"
        cboOtherChange.ValueMember = "payment_type_other"
        cboOtherChange.SelectedIndex = -1

        pos_cls.populateBankCbo(cboBankName)
        pos_cls.populateCardTypeCbo(cboCardType)

        ' Initial load by posuuid alone, with an empty receipt number, Date.MinValue for both
        ' dates, type 0 and an empty "other" value; btnSearch instead passes an empty posuuid and
        ' the filter controls.
        Dim dt As DataTable = runningReceipt3x.populatePaymentHistory(posuuid, "", Date.MinValue, Date.MinValue, 0, "")
        gcPayHist.DataSource = dt
        gcPayHist.RefreshDataSource()
        gvPayHist.RefreshData()
        gvPayHist.OptionsView.ShowAutoFilterRow = True
        layoutPayHist()
        calculateTotal()
        populating = False
    End Sub

    ''' <summary>
    ''' Hides every column and removes it from the customization form, then shows only the listed
    ''' fields with captions, so any other column the table returns stays hidden. It runs after each
    ''' rebinding so a new table gets the same layout.
    ''' </summary>
    Private Sub layoutPayHist()
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvPayHist.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "transno"
                    col.Caption = "Receipt No."
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "payment_type"
                    col.Caption = "Type"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "paidamount"
                    col.Caption = "Paid"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "tendered"
                    col.Caption = "Tendered"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "cc_no"
                    col.Caption = "CC No."
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "card_type"
                    col.Caption = "Card"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "bank_name"
                    col.Caption = "Bank Name"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "cc_service_percent"
                    col.Caption = "Bank %"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "cc_service_amount"
                    col.Caption = "Bank Amt"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "cc_trace_no"
                    col.Caption = "Trace #"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "cc_approval_code"
                    col.Caption = "Approval Code"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "check_no"
                    col.Caption = "Cheque No."
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "cc_expiration"
                    ' cc_expiration is shown as the cheque date because btnUpdate_Click writes
                    ' dtpChequeDate into that field.
                    col.Caption = "Cheque Date"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "insertdate"
                    col.Caption = "Date"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.Width = 125
                Case "remark"
                    col.Caption = "Remark"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "privilege_card_no"
                    col.Caption = "Privilege Card No."
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "other_percent"
                    col.Caption = "Other Extra %"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "other_amount"
                    col.Caption = "Other Extra Amt"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Order of steps: expiry check, non-empty grid, admin password, pos_payment_hist update with
    ''' petty-cash entries, pos_payment update, receiptupdate, alert, then reload.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If gvPayHist.RowCount <= 0 Then Exit Sub
        frmPassword3x.permission_to_verify = ""
        frmPassword3x.permission_to_verify2 = "edit payment history"
        frmPassword3x.ShowDialog()
        ' The dialog reports back through permission_authenticated; verified_admin supplies the
        ' name used in the petty-cash remark.
        If frmPassword3x.permission_authenticated = False Then Exit Sub

        Dim sqlComm As SqlCommand = modGlobals.getCmd
        sqlComm.Connection.Open()
        Dim selRow As DataRow
        ' The focused row supplies keys and previous values, while the new values come from the
        ' edit controls that RowCellClick filled.
        selRow = gvPayHist.GetFocusedDataRow

        Dim remark As String = txtRemarkEdit.Text
        Dim paid As String = txtPaidEdit.Text
        Dim adminuser As String = frmPassword3x.verified_admin

        Dim transno As String = selRow("transno")
        Dim paymenttype As String = selRow("payment_type")
        Dim amouttoreceiptStr As String
        Dim paidToPettyCash As Double
        Dim paymentTypeName As String
        Dim amouttoreceipt As String = Val(selRow("amount").ToString).ToString("0.00")
        Dim prevpaidamount As String = Val(selRow("paidamount").ToString).ToString("0.00")
        ' For example "admin update receipt(R1) via payment history (Type: A > B; Paid: 100.00 >
        ' 80.00)".
        Dim pettyCashRemark As String = adminuser & " update receipt(" & transno & ") via payment history (Type: " & paymenttype & " > " & cboPaymentTypeChange.Text & "; Paid: " & prevpaidamount & " > " & Val(txtPaidEdit.Text).ToString("0.00") & ")"
        Dim datenow As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")

        amouttoreceiptStr = ""
        ' Old minus new paid amount: 100 paid before and 80 now gives 20; 120 now gives -20.
        paidToPettyCash = Val(selRow("paidamount")) - Val(paid)
        amouttoreceiptStr = amouttoreceiptStr & ", payment_type= '" & cboPaymentTypeChange.SelectedValue & "'"
        amouttoreceiptStr = amouttoreceiptStr & ", bank_name= @bank_name"
        amouttoreceiptStr = amouttoreceiptStr & ", card_type= @card_type"
        amouttoreceiptStr = amouttoreceiptStr & ", cc_service_percent= @cc_service_percent"

        If cboPaymentTypeChange.SelectedValue = 3 Or cboPaymentTypeChange.SelectedValue = 4 Then
            ' The service amount is the bank-charge percent times the new paid amount: 2.5 and 400
            ' give (2.5 / 100) * 400 = 10.
            amouttoreceiptStr = amouttoreceiptStr & ", cc_service_amount= '" & (txtBankCharge.Text / 100) * txtPaidEdit.Text & "'"
        Else
            amouttoreceiptStr = amouttoreceiptStr & ", cc_service_amount= '0'"
        End If

        amouttoreceiptStr = amouttoreceiptStr & ", paidamount= '" & Val(paid) & "'"

        ' cboPaymentType holds the row's original type, set in RowCellClick. Moving away from type
        ' 1 posts the full previous amount out of petty cash, and moving to type 1 posts it in.
        If cboPaymentType.SelectedValue <> cboPaymentTypeChange.SelectedValue Then
            If cboPaymentType.SelectedValue = 1 Then
                pettycash3x_dll.insertPettyCashOutGLedger(prevpaidamount, pettyCashRemark, selRow("pos_payment_hist_uuid"), datenow, "", transno)
            ElseIf cboPaymentTypeChange.SelectedValue = 1 Then
                pettycash3x_dll.insertPettyCashInGLedger(prevpaidamount, pettyCashRemark, selRow("pos_payment_hist_uuid"), datenow, "", transno)
            End If
        End If
        ' When the new type is 1, the change in paid amount is also posted. For example, 100 to 80
        ' posts 20 out; 100 to 120 gives -20, negated to 20 in.
        If cboPaymentTypeChange.SelectedValue = 1 Then
            If Val(prevpaidamount) > Val(txtPaidEdit.Text) Then
                pettycash3x_dll.insertPettyCashOutGLedger(paidToPettyCash, pettyCashRemark, selRow("pos_payment_hist_uuid"), datenow, "", transno)
            ElseIf Val(prevpaidamount) < Val(txtPaidEdit.Text) Then
                pettycash3x_dll.insertPettyCashInGLedger(paidToPettyCash * -1, pettyCashRemark, selRow("pos_payment_hist_uuid"), datenow, "", transno)
            End If
        End If

        amouttoreceiptStr = amouttoreceiptStr & ", check_no = @check_no, cc_expiration = '" & dtpChequeDate.Value.ToString("yyyy-MM-dd") & "' "
        amouttoreceiptStr = amouttoreceiptStr & ", tendered= '" & Val(txtTenderedEdit.Text) & "'"

        ' Type 18 stores the chosen "other" name as payment_type_name; any other type stores its
        ' own display text.
        If cboPaymentTypeChange.SelectedValue = 18 Then
            paymentTypeName = cboOtherChange.Text
        Else
            paymentTypeName = cboPaymentTypeChange.Text
        End If
        amouttoreceiptStr = amouttoreceiptStr & ", payment_type_name= @payment_type_name"

        Dim sqlupdatetrans As String = ""

        sqlupdatetrans = "update pos_payment_hist set remark = @remark" & amouttoreceiptStr & " where pos_payment_hist_uuid = @pos_payment_hist_uuid;"
        sqlComm.CommandText = sqlupdatetrans
        ' Clearing removes parameters left from any earlier command before this statement binds
        ' its own.
        sqlComm.Parameters.Clear()
        sqlComm.Parameters.AddWithValue("@remark", remark)
        sqlComm.Parameters.AddWithValue("@bank_name", cboBankName.Text)
        sqlComm.Parameters.AddWithValue("@card_type", cboCardType.Text)
        sqlComm.Parameters.AddWithValue("@cc_service_percent", txtBankCharge.Text)
        sqlComm.Parameters.AddWithValue("@check_no", txtChequeNo.Text)
        sqlComm.Parameters.AddWithValue("@payment_type_name", paymentTypeName)
        sqlComm.Parameters.AddWithValue("@pos_payment_hist_uuid", selRow("pos_payment_hist_uuid").ToString)
        sqlComm.ExecuteNonQuery()

        ' The second statement reuses the same command without clearing Parameters, so @bank_name
        ' and @card_type from the first update stay bound and only @posuuid is added. Clearing
        ' here would leave those two names unbound.
        amouttoreceiptStr = ""
        amouttoreceiptStr = amouttoreceiptStr & " payment_type= '" & cboPaymentTypeChange.SelectedValue & "'"
        amouttoreceiptStr = amouttoreceiptStr & ", bank_name= @bank_name"
        amouttoreceiptStr = amouttoreceiptStr & ", card_type= @card_type"

        ' Updates every pos_payment row sharing the receipt's posuuid, not just the edited history
        ' row.
        sqlupdatetrans = "Update pos_payment set " & amouttoreceiptStr & " where posuuid = @posuuid"
        sqlComm.CommandText = sqlupdatetrans
        sqlComm.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        sqlComm.ExecuteNonQuery()

        sqlComm.Connection.Close()


        ' Stamps the parent pos row before the grid is reloaded for the same posuuid.
        receiptupdate(posuuid)
        modGlobals.alert_dll.insertAlert("", "", "pos_payment_hist", "Payment history edited", ixlavel.clsAlert3x.alertType.DataChanged, WELSALIX3x.currentAdminUUID, "", 1, False)
        Dim dt As DataTable = runningReceipt3x.populatePaymentHistory(posuuid, "", Date.MinValue, Date.MinValue, 0, "")
        gcPayHist.DataSource = dt
        gcPayHist.RefreshDataSource()
        gvPayHist.RefreshData()
        gvPayHist.OptionsView.ShowAutoFilterRow = True
        layoutPayHist()
        calculateTotal()
    End Sub

    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click
        ' SelectedValue is Nothing when no type is chosen, and "" for the blank "other" row.
        Dim dt As DataTable = runningReceipt3x.populatePaymentHistory("", txtReceiptNo.Text, dtpReceiptFrom.Value, dtpReceiptTo.Value, cboPaymentType.SelectedValue, cboOther.SelectedValue)
        gcPayHist.DataSource = dt
        gcPayHist.RefreshDataSource()
        gvPayHist.RefreshData()
        gvPayHist.OptionsView.ShowAutoFilterRow = True
        layoutPayHist()
        calculateTotal()

    End Sub

    ''' <summary>
    ''' Sums the grid rows in view order. Amount is counted once per posuuid because the rows of one
    ''' receipt repeat the receipt amount, while tendered, paid and both charges are summed over
    ''' every row. For example, two rows of one receipt with amount 500, paid 200 and 300, and no
    ''' charges give total 500, paid 500 and balance 0.00.
    ''' </summary>
    Private Sub calculateTotal()
        Dim total As Double = 0
        Dim tendered As Double = 0
        Dim paid As Double = 0
        Dim bankCharge As Double = 0
        Dim otherCharge As Double = 0
        Dim transstr As New Dictionary(Of String, Integer)
        For i As Integer = 0 To gvPayHist.RowCount - 1
            Dim row As DataRow
            row = gvPayHist.GetDataRow(i)
            If transstr.ContainsKey(row("posuuid")) = False Then
                total = total + Val(row("amount"))
                transstr.Add(row("posuuid"), 1)
            End If
            tendered = tendered + Val(row("tendered"))
            paid = paid + Val(row("paidamount"))
            bankCharge = bankCharge + Val(row("cc_service_amount"))
            otherCharge = otherCharge + Val(row("other_amount"))
        Next
        ' Bank and other charges raise the total due, and the balance is that total minus
        ' everything paid.
        txtTotal.Text = (total + bankCharge + otherCharge).ToString("0.00")
        txtPaid.Text = paid.ToString("0.00")
        txtTendered.Text = tendered.ToString("0.00")
        txtBalance.Text = (total + bankCharge + otherCharge - paid).ToString("0.00")
    End Sub

    Private Sub btnPrintList_Click(sender As System.Object, e As System.EventArgs) Handles btnPrintList.Click
        If gvPayHist.RowCount <= 0 Then Exit Sub
        gvPayHist.ShowPrintPreview()
    End Sub

    Private Sub cboBankName_MouseHover(sender As System.Object, e As System.EventArgs) Handles cboBankName.MouseHover
        ToolTip1.SetToolTip(cboBankName, "Bank Name")
    End Sub

    Private Sub cboCardType_MouseHover(sender As System.Object, e As System.EventArgs) Handles cboCardType.MouseHover
        ToolTip1.SetToolTip(cboCardType, "Card Type")
    End Sub

    Private Sub txtBankCharge_MouseHover(sender As System.Object, e As System.EventArgs) Handles txtBankCharge.MouseHover
        ToolTip1.SetToolTip(txtBankCharge, "Bank Charge(%)")
    End Sub

    ''' <summary>
    ''' Resets all type-specific controls, then enables only those the newly chosen type uses.
    ''' </summary>
    Private Sub cboPaymentTypeChange_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles cboPaymentTypeChange.SelectedValueChanged
        If populating = True Then Exit Sub
        cboBankName.Enabled = False
        cboCardType.Enabled = False
        cboBankName.SelectedIndex = -1
        cboCardType.SelectedIndex = -1

        txtBankCharge.Text = 0

        txtLastFourDigits.Enabled = False
        txtChequeNo.Enabled = False
        txtLastFourDigits.Text = ""
        txtChequeNo.Text = ""
        txtTenderedEdit.Enabled = False
        dtpChequeDate.Enabled = False
        cboOtherChange.Enabled = False
        cboOtherChange.SelectedIndex = -1

        If populating = True Then Exit Sub

        ' Types 3 and 4 enable bank, card and the last four digits, load the default card charge
        ' percent and copy paid into tendered.
        If cboPaymentTypeChange.SelectedValue = 3 Or cboPaymentTypeChange.SelectedValue = 4 Then

            cboBankName.Enabled = True
            cboCardType.Enabled = True
            txtBankCharge.Text = WELSALIXAdmin3x.varCCCharges
            txtLastFourDigits.Enabled = True
            txtTenderedEdit.Text = txtPaidEdit.Text

        ElseIf cboPaymentTypeChange.SelectedValue = 2 Then
            txtChequeNo.Enabled = True
            txtTenderedEdit.Text = txtPaidEdit.Text
            dtpChequeDate.Enabled = True

        ElseIf cboPaymentTypeChange.SelectedValue = 18 Then

            ' Type 18 needs at least one "other" entry; without one, a message is shown and the
            ' change combo is set back to 0.
            If cboOtherChange.Items.Count <= 0 Then
                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "No other payment defined.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                cboPaymentTypeChange.SelectedValue = 0
                Exit Sub
            End If

            cboOtherChange.Enabled = True
            ' Index 0 is the first real "other" entry, since this list has no blank row.
            cboOtherChange.SelectedIndex = 0
            txtTenderedEdit.Enabled = True

        Else
            txtTenderedEdit.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Sets the pos row's updatedate to now and offline to '2' for the given posuuid, on its own
    ''' open and close of the connection.
    ''' </summary>
    Private Sub receiptupdate(posuuid As String)
        Dim sqlComm As SqlCommand = modGlobals.getCmd
        sqlComm.Connection.Open()
        sqlComm.CommandText = "update pos set updatedate = '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', offline = '2' where posuuid = @posuuid"
        sqlComm.Parameters.Clear()
        sqlComm.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        sqlComm.ExecuteNonQuery()
        sqlComm.Connection.Close()
    End Sub

    ''' <summary>
    ''' Clears filters, edit controls and summary boxes; the grid keeps its current rows.
    ''' </summary>
    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        txtReceiptNo.Text = ""
        dtpReceiptFrom.Value = Date.Now.ToString("yyyy-MM-dd 00:00:00")
        dtpReceiptTo.Value = Date.Now.ToString("yyyy-MM-dd 23:59:59")
        cboPaymentType.SelectedIndex = -1
        txtPaidEdit.Text = ""
        txtRemarkEdit.Text = ""
        cboPaymentTypeChange.SelectedIndex = -1
        cboBankName.SelectedIndex = -1
        cboCardType.SelectedIndex = -1

        txtBalance.Text = 0
        txtTotal.Text = ""
        txtPaid.Text = ""
        txtTendered.Text = ""
        txtBalance.Text = ""

    End Sub

    Private Sub cboPaymentType_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles cboPaymentType.SelectedValueChanged
        If populating = True Then Exit Sub
        If IsNothing(cboPaymentType.SelectedValue) Then Exit Sub
        ' Returns while SelectedValue still yields a DataRowView during binding, so the comparison
        ' with 18 below only sees real ids.
        If cboPaymentType.SelectedValue.ToString = "System.Data.DataRowView" Then Exit Sub

        cboOther.SelectedValue = ""

        ' The "other" filter is usable only for type 18, and any change of type clears it.
        If cboPaymentType.SelectedValue = 18 Then
            cboOther.Enabled = True
        Else
            cboOther.Enabled = False
        End If
    End Sub

    Private Sub txtPaidEdit_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPaidEdit.TextChanged
        ' Tendered follows paid as it is typed; RowCellClick sets tendered after paid, so a
        ' clicked row keeps its stored tendered value.
        txtTenderedEdit.Text = txtPaidEdit.Text
    End Sub

    Private Sub gvPayHist_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As RowIndicatorCustomDrawEventArgs) Handles gvPayHist.CustomDrawRowIndicator
        ' Numbers rows from 1; negative handles, such as the auto filter row, keep their default
        ' indicator text.
        If (e.RowHandle > -1) Then e.Info.DisplayText = (e.RowHandle + 1).ToString
    End Sub

    ''' <summary>
    ''' Loads the clicked row into the edit controls and selects its type; a click in the remark
    ''' column also edits the remark in place.
    ''' </summary>
    Public Sub gvPayHist_RowCellClick(ByVal sender As Object, ByVal e As RowCellClickEventArgs) Handles gvPayHist.RowCellClick
        If gvPayHist.FocusedRowHandle >= 0 Then
            Dim row As DataRow = gvPayHist.GetFocusedDataRow
            posuuid = row("posuuid").ToString
            txtPaidEdit.Text = row("paidamount").ToString
            txtRemarkEdit.Text = row("remark").ToString
            txtTenderedEdit.Text = row("tendered").ToString
            Dim selectedPaymentType As Boolean = False

            ' The grid's payment_type is matched by display name against column 1 of the change
            ' list, and the matching id is selected in both type combos.
            For Each pt As DataRowView In cboPaymentTypeChange.Items
                If pt.Item(1) = row("payment_type").ToString Then
                    cboPaymentType.SelectedValue = pt.Item(0)
                    cboPaymentTypeChange.SelectedValue = pt.Item(0)
                    selectedPaymentType = True
                    Exit For
                End If
            Next

            If selectedPaymentType = False Then
                ' Names not in the change list, including the excluded ids, are looked up in the
                ' "other" list. A match selects type 18 and that "other" entry in both the search
                ' and change combos.
                For Each pt As DataRowView In cboOtherChange.Items
                    If pt.Item(1) = row("payment_type").ToString Then
                        cboPaymentType.SelectedValue = 18
                        cboPaymentTypeChange.SelectedValue = 18
                        cboOther.SelectedValue = pt.Item(1)
                        cboOtherChange.SelectedValue = pt.Item(1)
                        selectedPaymentType = True
                        Exit For
                    End If
                Next
            End If

            ' Card details are copied only for types 3 and 4, after the type change handler has
            ' reset those controls.
            If cboPaymentTypeChange.SelectedValue = 3 Or cboPaymentTypeChange.SelectedValue = 4 Then
                cboCardType.Text = row("card_type").ToString
                cboBankName.Text = row("bank_name").ToString
                txtBankCharge.Text = row("cc_service_percent").ToString
            End If

            If e.Column.FieldName = "remark" Then
                remark = ""
                frmTransRemark.remark = row("remark").ToString
                frmTransRemark.ShowDialog()

                ' A non-empty remark is saved to the history row, the receipt is stamped, and the
                ' grid reloads for this posuuid, replacing any search results.
                If remark <> "" Then
                    Dim sqlupdatetrans As String = ""
                    Dim sqlComm As SqlCommand = modGlobals.getCmd
                    sqlComm.Connection.Open()
                    sqlupdatetrans = "update pos_payment_hist set remark = @remark where pos_payment_hist_uuid = @pos_payment_hist_uuid;"
                    sqlComm.CommandText = sqlupdatetrans
                    sqlComm.Parameters.Clear()
                    sqlComm.Parameters.AddWithValue("@remark", remark)
                    sqlComm.Parameters.AddWithValue("@pos_payment_hist_uuid", row("pos_payment_hist_uuid").ToString)
                    sqlComm.ExecuteNonQuery()
                    sqlComm.Connection.Close()

                    receiptupdate(posuuid)
                    Dim dt As DataTable = runningReceipt3x.populatePaymentHistory(posuuid, "", Date.MinValue, Date.MinValue, 0, "")
                    gcPayHist.DataSource = dt
                    gcPayHist.RefreshDataSource()
                    gvPayHist.RefreshData()
                    gvPayHist.OptionsView.ShowAutoFilterRow = True
                    layoutPayHist()
                    calculateTotal()
                End If
            End If
        End If

    End Sub
End Class
