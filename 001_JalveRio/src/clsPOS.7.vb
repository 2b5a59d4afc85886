' Builds the payment record for a receipt, refreshes the petty cash button caption and fills the
' customer pickers on the POS form. insertpaymenttype takes its payment type from the payment
' form's tree selection when that form is visible, looking up the type's id by name in
' pos_payment_type, and otherwise maps a code already stored on getPOSfrm to a fixed name. The two
' populateContacttoCbo overloads run the same active-customer query and add a blank first row.
' They bind the result to a ComboBox or a GridLookUpEdit and restore the earlier selection,
' setting getPOSfrm.populatingContact to True during the rebinding and False after it.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraTreeList.Nodes
Imports System.Deployment.Application
Imports DevExpress.Charts.Native
Imports JalveRio.clsReceipt3x
Imports DevExpress.XtraVerticalGrid.Rows
Imports JalveRio.modfrmPOS3x
Imports DevExpress.Data
Imports JalveRio.modGeneral2x
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class clsPOS

    ''' <summary>
    ''' Returns a new recptPayment whose payment_type holds an id as text and whose
    ''' payment_type_name holds a display name; the other fields are filled only for the types that
    ''' use them.
    ''' </summary>
    Public Function insertpaymenttype() As Object
        Dim newPayment = New recptPayment
        With newPayment

            Dim paymenttype As String = ""
            Dim tempSelectedID As Integer

            ' With the payment form open its selection decides the type; when it is hidden, only
            ' the code in getPOSfrm.frmPaymentSelectedPaymentType is used, and any code not
            ' matched below falls back to Cash.
            If frmPayment3x.Visible = True Then
                ' Only the first selected node is read, so with nothing selected paymenttype stays
                ' empty and the Cash branch further down is taken.
                Dim tempSelection As DevExpress.XtraTreeList.TreeListMultiSelection = frmPayment3x.treePaymentType.Selection
                paymenttype = ""
                If tempSelection.Count > 0 Then
                    paymenttype = tempSelection.Item(0).GetValue("PaymentType").ToString
                End If
                ' Unified scans are replaced by the name from frmPayment3x.returnPaymentType
                ' before the id lookup, so the Unified case below is reached only if
                ' returnPaymentType itself returns one of those two names.
                If paymenttype = "Unified Merchant Scan" Or paymenttype = "Unified Customer Scan" Then
                    paymenttype = frmPayment3x.returnPaymentType
                End If

                tempSelectedID = 0

                ' The lookup runs even for an empty name; when no row matches, ExecuteScalar gives
                ' Nothing, which VB converts to 0 for the Integer.
                Dim tempCmd As SqlClient.SqlCommand = getCmd()
                tempCmd.CommandText = "select payment_type_id from pos_payment_type where payment_type = @payment_type"
                tempCmd.Parameters.AddWithValue("@payment_type", paymenttype)

                tempCmd.Connection.Open()
                tempSelectedID = tempCmd.ExecuteScalar()
                tempCmd.Connection.Close()

                If paymenttype <> "" Then
                    Select Case paymenttype
                        Case "Credit Card"
                            .payment_type = tempSelectedID.ToString
                            .cc_no = frmPayment3x.txtLastFourDigits.Text
                            .bank_name = frmPayment3x.cboCreditCardBankName.SelectedValue

                            .card_type = frmPayment3x.cboCreditCardType.Text
                            .cc_amount = Val(frmPayment3x.txtCreditCardAmt.Text)
                            .cc_service_percent = Val(frmPayment3x.txtCCBankChargesPercent.Text)
                            .cc_service_amount = Val(frmPayment3x.txtCCBankChargesValue.Text)
                            .cc_trace_no = frmPayment3x.txtCCTraceNo.Text
                            .cc_approval_code = frmPayment3x.txtCCAppCode.Text

                            ' Val returns 0 for an empty or non-numeric amount box, and the amount
                            ' then defaults to the unpaid balance: roundUp 50.00 with tendered
                            ' 20.00 gives 30.00.
                            If .cc_amount = 0 Then
                                .cc_amount = frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.tendered
                            End If
                        Case "Cheque"
                            .payment_type = tempSelectedID.ToString
                            .check_no = frmPayment3x.txtCheckNo.Text
                            .bank_name = frmPayment3x.cboChequeBankName.SelectedValue
                            .cc_amount = Val(frmPayment3x.txtChequeAmt.Text)
                            ' The cheque date is stored in cc_expiration as year-month-day text,
                            ' and the cheque amount shares the cc_amount field with the card
                            ' types.
                            .cc_expiration = frmPayment3x.dtpChequeDate.Value.ToString("yyyy-MM-dd")
                            If .cc_amount = 0 Then
                                .cc_amount = frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.tendered
                            End If
                        Case "Debit Card"
                            .payment_type = tempSelectedID.ToString
                            .cc_no = frmPayment3x.txtLast4DebitCard.Text
                            .bank_name = frmPayment3x.cboDebitCardBankName.SelectedValue
                            .card_type = frmPayment3x.cboDebitCardType.Text
                            .cc_amount = Val(frmPayment3x.txtDebitCardAmt.Text)
                            .cc_service_percent = Val(frmPayment3x.txtDCBankChargesPercent.Text)
                            .cc_service_amount = Val(frmPayment3x.txtDCBankChargesValue.Text)
                            .cc_trace_no = frmPayment3x.txtDCTraceNo.Text
                            .cc_approval_code = frmPayment3x.txtDCAppCode.Text
                            If .cc_amount = 0 Then
                                .cc_amount = frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.tendered
                            End If
                        ' The allowance, Room Service and QR Payment types take their id and extra
                        ' detail from values held on the POS form, not from the looked-up id.
                        Case "Allowance (OC)"
                            .payment_type = getPOSfrm.frmPaymentSelectedPaymentType
                            .allowance_customeruuid = getPOSfrm.frmPaymentSelectedExtraInfo
                        Case "Allowance (Entertainment)"
                            .payment_type = getPOSfrm.frmPaymentSelectedPaymentType
                            .allowance_customeruuid = getPOSfrm.frmPaymentSelectedExtraInfo
                        Case "Room Service"
                            .payment_type = getPOSfrm.frmPaymentSelectedPaymentType
                            .room_no = getPOSfrm.frmPaymentSelectedExtraInfo
                        Case "Member Card"
                            .payment_type = tempSelectedID.ToString
                            .card_type = frmPayment3x.cboMemCards.Text

                        Case "Privilege Card"
                            .payment_type = tempSelectedID.ToString
                            .cc_amount = Val(frmPayment3x.txtPriCardAmt.Text)
                            .privilege_card = frmPayment3x.txtPriCardNo.Text
                            ' Besides filling the returned payment, this writes the remark onto
                            ' the shared receipt's transRemark, replacing any remark already
                            ' there.
                            frmPOS25x.posReceipt.transRemark = frmPayment3x.txtPriCardRemark.Text

                            If .cc_amount = 0 Then
                                .cc_amount = frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.tendered
                            End If

                        Case "Online Transfer"
                            .payment_type = tempSelectedID.ToString
                            .bank_name = frmPayment3x.cboOnlineTransferBankName.SelectedValue
                            ' Online Transfer records only the bank; no amount is set here.
                            frmPOS25x.posReceipt.transRemark = frmPayment3x.txtOnlineTransferRemark.Text

                        Case "Other"
                            .payment_type = tempSelectedID.ToString
                            ' The extra percent and amount typed for "Other" are stored as
                            ' numbers, with empty boxes becoming 0.
                            .other_percent = Val(frmPayment3x.txtOtherPaymentTypesExtraPercent.Text)
                            .other_amount = Val(frmPayment3x.txtOtherPaymentTypesExtraAmount.Text)

                        ' Every wallet scan case, including the grouped ones below, copies the
                        ' same two ipay88 reference boxes, so those boxes must hold the current
                        ' transaction's values.
                        Case "Boost Merchant Scan"
                            .payment_type = tempSelectedID.ToString
                            .ipay88_refno = frmPayment3x.txtIpay88RefNo.Text
                            .ipay88_transid = frmPayment3x.txtIpay88TransID.Text

                        Case "Touch N Go Merchant Scan"
                            .payment_type = tempSelectedID.ToString
                            .ipay88_refno = frmPayment3x.txtIpay88RefNo.Text
                            .ipay88_transid = frmPayment3x.txtIpay88TransID.Text

                        Case "MCash Merchant Scan"
                            .payment_type = tempSelectedID.ToString
                            .ipay88_refno = frmPayment3x.txtIpay88RefNo.Text
                            .ipay88_transid = frmPayment3x.txtIpay88TransID.Text

                        Case "Wechat Merchant Scan"
                            .payment_type = tempSelectedID.ToString
                            .ipay88_refno = frmPayment3x.txtIpay88RefNo.Text
                            .ipay88_transid = frmPayment3x.txtIpay88TransID.Text

                        Case "Alipay Merchant Scan", "UnionPay Merchant Scan", "MBB Merchant Scan", "Grabpay Merchant Scan", "PrestoPay Merchant Scan", "ShopeePay Merchant Scan", "MyRapidTap Merchant Scan", _
                              "Boost Customer Scan", "Touch N Go Customer Scan", "MCash Customer Scan", "Wechat Customer Scan", "Alipay Customer Scan", "UnionPay Customer Scan", "MBB Customer Scan", "Grabpay Customer Scan", "MyRapidTap Customer Scan"
                            .payment_type = tempSelectedID.ToString
                            .ipay88_refno = frmPayment3x.txtIpay88RefNo.Text
                            .ipay88_transid = frmPayment3x.txtIpay88TransID.Text

                        Case "Unified Merchant Scan", "Unified Customer Scan"
                            .payment_type = tempSelectedID.ToString
                            .ipay88_refno = frmPayment3x.txtIpay88RefNo.Text
                            .ipay88_transid = frmPayment3x.txtIpay88TransID.Text

                        Case "QR Payment"
                            .payment_type = getPOSfrm.frmPaymentSelectedPaymentType
                            .ipay88_refno = getPOSfrm.frmPaymentSelectedExtraInfo
                            .payment_type_name = "QR Payment"

                        ' A type not listed above stores only its looked-up id.
                        Case Else
                            .payment_type = tempSelectedID.ToString
                    End Select

                    ' "Other" takes its display name from the extra info held on the POS form, so
                    ' the receipt shows the specific type rather than the word Other.
                    If paymenttype = "Other" Then
                        .payment_type_name = getPOSfrm.frmPaymentSelectedExtraInfo
                    Else
                        .payment_type_name = paymenttype
                    End If
                Else
                    ' An empty selection is recorded as Cash with id 1, the same result as the
                    ' default at the end of the chain.
                    .payment_type = 1
                    .payment_type_name = "Cash"
                End If

            ElseIf getPOSfrm.frmPaymentSelectedPaymentType = "5" Or getPOSfrm.frmPaymentSelectedPaymentType = "9" Then
                ' Codes 5 and 9 share one branch, and the name is chosen by which of the two was
                ' stored.
                .payment_type = getPOSfrm.frmPaymentSelectedPaymentType
                If .payment_type = "5" Then
                    .payment_type_name = "Redeem"
                Else
                    .payment_type_name = "Prepaid Credit"
                End If
            ElseIf getPOSfrm.frmPaymentSelectedPaymentType = "11" Or getPOSfrm.frmPaymentSelectedPaymentType = "12" Then
                .payment_type = getPOSfrm.frmPaymentSelectedPaymentType
                ' For both allowance codes the extra info is taken as the customer uuid.
                .allowance_customeruuid = getPOSfrm.frmPaymentSelectedExtraInfo
                If .payment_type = "11" Then
                    .payment_type_name = "Allowance (OC)"
                Else
                    .payment_type_name = "Allowance (Entertainment)"
                End If
            ElseIf getPOSfrm.frmPaymentSelectedPaymentType = "13" Then
                .payment_type = getPOSfrm.frmPaymentSelectedPaymentType
                ' For code 13 the extra info is taken as the room number.
                .room_no = getPOSfrm.frmPaymentSelectedExtraInfo
                .payment_type_name = "Room Service"
            ElseIf getPOSfrm.frmPaymentSelectedPaymentType = "14" Then
                .payment_type = getPOSfrm.frmPaymentSelectedPaymentType
                .payment_type_name = "Coupon"

            ElseIf getPOSfrm.frmPaymentSelectedPaymentType = "17" Then
                .payment_type = getPOSfrm.frmPaymentSelectedPaymentType
                .payment_type_name = "3rd Party Voucher"
            ElseIf getPOSfrm.frmPaymentSelectedPaymentType = "8" Then
                .payment_type = getPOSfrm.frmPaymentSelectedPaymentType
                .payment_type_name = "Voucher"
            ElseIf getPOSfrm.frmPaymentSelectedPaymentType = "18" Then
                .payment_type = getPOSfrm.frmPaymentSelectedPaymentType
                ' Code 18 has no fixed name; the extra info stored on the POS form is used as the
                ' name.
                .payment_type_name = getPOSfrm.frmPaymentSelectedExtraInfo
            ElseIf getPOSfrm.frmPaymentSelectedPaymentType = "47" Then
                .payment_type = getPOSfrm.frmPaymentSelectedPaymentType
                ' Code 47 mirrors the "QR Payment" case above, storing the extra info as the
                ' ipay88 reference.
                .ipay88_refno = getPOSfrm.frmPaymentSelectedExtraInfo
                .payment_type_name = "QR Payment"
            Else
                .payment_type = 1 'cash by default
                .payment_type_name = "Cash"
            End If
        End With

        Return newPayment

    End Function

    ''' <summary>
    ''' The caption changes only when the user has the permission. The total from getTotalPettyCash
    ''' is shown on a second line with two decimals, so 125.5 appears as "(125.50)".
    ''' </summary>
    Public Sub updatePettyCashDisplay()
        If WELSALIX3x.getPermission("201305311121") Then

            getPOSfrm.btnPTCash.Text = WELSALIXAdmin3x.languageSwitcher("P.T.Cash", "P.T.Cash", "零用现金") & vbCrLf & "(" & pettycash3x_dll.getTotalPettyCash("", "").ToString("0.00") & ")"
        End If
    End Sub
    ''' <summary>
    ''' Fills a plain ComboBox with active customers, showing comname and using customeruuid as the
    ''' value.
    ''' </summary>
    Public Sub populateContacttoCbo(ByRef populatingContact As Boolean, ByRef cboContacts As ComboBox)
        getPOSfrm.populatingContact = True
        Dim companyuuid As String = ""
        ' The current value is read before DataSource is replaced, because rebinding discards the
        ' selection; it is restored at the end.
        If cboContacts.SelectedValue <> "" Then
            companyuuid = cboContacts.SelectedValue
        End If
        Dim dt As DataTable = New DataTable()

        Dim query As String = ""
        ' A customer is listed when its datedelete is null or in a year before 2010 and its status
        ' is empty, null or Active, sorted by name.
        query = "Select c.comname,c.customeruuid From customer c where (DATEPART(year, c.datedelete) < 2010 or c.datedelete is null) and (c.[status] = '' or c.[status] is null or c.[status] = 'Active') order by comname"
        query = ixlavel.tsql_mysql.t_my_select(query)
        Dim Adp As SqlClient.SqlDataAdapter = getAdp(query)
        Adp.Fill(dt)
        ' The blank first row, with empty name and id, lets the box show no customer; index 0
        ' selects it when nothing was chosen before.
        Dim firstvalues As String() = {"", ""}
        Dim firstrow As DataRow
        firstrow = dt.NewRow
        firstrow.ItemArray = firstvalues
        dt.Rows.InsertAt(firstrow, 0)

        cboContacts.SuspendLayout()
        cboContacts.DataSource = dt
        cboContacts.ValueMember = "customeruuid"
        cboContacts.DisplayMember = "comname"
        cboContacts.ResumeLayout()

        If companyuuid <> "" Then
            cboContacts.SelectedValue = companyuuid
        Else
            cboContacts.SelectedIndex = 0
        End If

        getPOSfrm.populatingContact = False
    End Sub
    ''' <summary>
    ''' Fills a GridLookUpEdit the same way but also loads the contact person and office number for
    ''' the dropdown grid.
    ''' </summary>
    Public Sub populateContacttoCbo(ByRef populatingContact As Boolean, ByRef leContacts As DevExpress.XtraEditors.GridLookUpEdit, ByRef GridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView)
        getPOSfrm.populatingContact = True
        Dim companyuuid As String = ""
        If leContacts.EditValue <> "" Then
            companyuuid = leContacts.EditValue
        End If
        Dim dt As DataTable = New DataTable()

        Dim query As String = ""
        query = "Select c.comname, c.customeruuid, contact_person, office_no From customer c where (DATEPART(year, c.datedelete) < 2010 or c.datedelete is null) and (c.[status] = '' or c.[status] is null or c.[status] = 'Active') order by comname"
        query = ixlavel.tsql_mysql.t_my_select(query)
        Dim Adp As SqlClient.SqlDataAdapter = getAdp(query)
        ' This fill may wait up to 600 seconds for the query before timing out.
        Adp.SelectCommand.CommandTimeout = 600
        Adp.Fill(dt)
        Dim firstvalues As String() = {"", "", "", ""}
        Dim firstrow As DataRow
        firstrow = dt.NewRow
        firstrow.ItemArray = firstvalues
        dt.Rows.InsertAt(firstrow, 0)


        Dim e As DevExpress.XtraEditors.GridLookUpEdit = leContacts
        e.Properties.DataSource = Nothing
        ' The table is bound only after the old source is cleared, and the display and value
        ' members match the query's column names.
        e.Properties.DataSource = dt
        e.Properties.DisplayMember = "comname"
        e.Properties.ValueMember = "customeruuid"

        ' Contains filtering with an immediate popup lets typed text match anywhere in a name and
        ' show results at once.
        e.Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
        e.Properties.ImmediatePopup = True
        e.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
        ' PopulateViewColumns creates the grid columns from the new table, so it must run after
        ' DataSource is set and before the loop below adjusts them.
        e.Properties.PopulateViewColumns()
        e.Properties.NullText = ""

        ' Typed text that matches no row can be kept as the edit value, so EditValue may hold free
        ' text rather than a customer uuid.
        e.Properties.AcceptEditorTextAsNewValue = True
        e.Properties.PopupFormSize = New Size(500, 250)
        e.Properties.AutoComplete = False
        e = Nothing

        GridLookUpEdit1View.RefreshData()
        GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        GridLookUpEdit1View.OptionsView.RowAutoHeight = True

        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        ' Each column is hidden first, so only name, person in charge and office number stay
        ' visible; customeruuid remains hidden even though it is the value member.
        For Each col In GridLookUpEdit1View.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "comname"
                    col.Visible = True
                    col.Caption = "Customer"
                    col.Width = 200
                Case "contact_person"
                    col.Visible = True
                    col.Caption = "P.I.C"
                Case "office_no"
                    col.Visible = True
                    col.Caption = "Mobile No."
            End Select
        Next


        ' Unlike the ComboBox overload, there is no fallback to the blank row, so with no earlier
        ' value EditValue is left as it was.
        If companyuuid <> "" Then
            leContacts.EditValue = companyuuid
        End If

        getPOSfrm.populatingContact = False
    End Sub
End Class
