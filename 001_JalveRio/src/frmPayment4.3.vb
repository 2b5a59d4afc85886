' Fills the payment form's lookup combo boxes from database tables and clears the form's Alipay
' polling state when the form closes. Each populate method builds a query, gets an adapter from
' getAdp, fills a new DataTable and binds it with nothing selected. Every query drops rows whose
' offline flag is '3'. All of them except the card-type query also limit rows to the current
' company. On close the form stops the Alipay timer, hides the Alipay QR on the second display
' when dual screen is on, clears alipayposuuid and disposes itself.
Imports System.Data.SqlClient
Imports JalveRio.WELSALIXAdmin3x
Imports JalveRio.modGlobals

Partial Public Class frmPayment4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses can attach to its Tick event.
    ''' </summary>
    Private WithEvents tmQueryIpay88 As System.Windows.Forms.Timer

    Private Sub frmPayment_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Stopping the polling timer first keeps any further query ticks from running while the
        ' form is torn down.
        tmQueryAlipay.Stop()
        tmQueryAlipay.Enabled = False


        ' The second-display controls exist only in dual-screen mode, so their Alipay image and
        ' panel are reset only then.
        If WELSALIXAdmin3x.varDualScreen Then
            frm2ndDisplay3x.pbAlipay.ImageLocation = ""
            frm2ndDisplay3x.tlpAlipay.Visible = False
        End If

        ' This shared value is reset to empty so later code does not see the identifier left over
        ' from this form.
        alipayposuuid = ""

        Me.Dispose()


    End Sub

    'Credit Card/Debit Card
    Private Sub populateCCTypeCbo()
        Dim mSQL As String
        Dim mDt As New DataTable
        Dim mAdapter As SqlDataAdapter

        ' Card types are not filtered by company, unlike the other lookups.
        mSQL = "Select pos_payment_cc_type from pos_payment_cc_type where (offline is null or offline <> '3');"
        mAdapter = getAdp(mSQL)
        mAdapter.Fill(mDt)
        cboCreditCardType.DataSource = mDt
        cboCreditCardType.DisplayMember = "pos_payment_cc_type"
        cboCreditCardType.ValueMember = "pos_payment_cc_type"

        ' Binding selects the first row by itself, so the index is set to -1 to make the cashier
        ' choose a type.
        cboCreditCardType.SelectedIndex = -1
        cboCreditCardType.Enabled = True

        ' Both card combos are bound to the same DataTable. Through the form's BindingContext they
        ' can share one current position, so a selection in one may move the other.
        cboDebitCardType.DataSource = mDt
        cboDebitCardType.DisplayMember = "pos_payment_cc_type"
        cboDebitCardType.ValueMember = "pos_payment_cc_type"

        cboDebitCardType.SelectedIndex = -1
        cboDebitCardType.Enabled = True

    End Sub

    Private Sub populateCCBankCbo()
        Dim mSQL As String
        Dim mDt As New DataTable
        Dim mAdapter As SqlDataAdapter

        mSQL = "Select pos_payment_cc_bank from pos_payment_cc_bank where companyid = @companyid and (offline is null or offline <> '3');"
        mAdapter = getAdp(mSQL)
        ' The company id goes in as a parameter, not as text joined into the SQL.
        mAdapter.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        mAdapter.Fill(mDt)
        cboCreditCardBankName.DataSource = mDt
        cboCreditCardBankName.DisplayMember = "pos_payment_cc_bank"
        cboCreditCardBankName.ValueMember = "pos_payment_cc_bank"

        cboCreditCardBankName.SelectedIndex = -1
        cboCreditCardBankName.Enabled = True

        cboDebitCardBankName.DataSource = mDt
        cboDebitCardBankName.DisplayMember = "pos_payment_cc_bank"
        cboDebitCardBankName.ValueMember = "pos_payment_cc_bank"

        cboDebitCardBankName.SelectedIndex = -1
        cboDebitCardBankName.Enabled = True

        ' The same bank list also serves the cheque and online-transfer combos, so all four can
        ' share one binding position.
        cboChequeBankName.DataSource = mDt
        cboChequeBankName.DisplayMember = "pos_payment_cc_bank"
        cboChequeBankName.ValueMember = "pos_payment_cc_bank"

        cboChequeBankName.SelectedIndex = -1
        cboChequeBankName.Enabled = True

        cboOnlineTransferBankName.DataSource = mDt
        cboOnlineTransferBankName.DisplayMember = "pos_payment_cc_bank"
        cboOnlineTransferBankName.ValueMember = "pos_payment_cc_bank"

        cboOnlineTransferBankName.SelectedIndex = -1
        cboOnlineTransferBankName.Enabled = True

    End Sub

    Private Sub populateRoomCbo()
        Dim mSQL As String
        Dim mDt As New DataTable
        Dim mAdapter As SqlDataAdapter

        mSQL = "Select pos_payment_room from pos_payment_room where companyid = @companyid and (offline is null or offline <> '3');"
        mAdapter = getAdp(mSQL)
        mAdapter.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        mAdapter.Fill(mDt)
        cboRoom.DataSource = mDt
        cboRoom.DisplayMember = "pos_payment_room"
        cboRoom.ValueMember = "pos_payment_room"

        cboRoom.SelectedIndex = -1
        cboRoom.Enabled = True


    End Sub

    Private Sub populateMemberCard()
        Dim mSQL As String
        Dim mDt As New DataTable
        Dim mAdapter As SqlDataAdapter

        ' Only Active categories are listed. Because ValueMember is category_desc rather than the
        ' uuid, SelectedValue returns the description.
        mSQL = "Select membership_category_uuid, category_desc from membership_category where companyid = @companyid and (offline is null or offline <> '3') and status = 'Active';"
        mAdapter = getAdp(mSQL)
        mAdapter.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        mAdapter.Fill(mDt)
        cboMemCards.DataSource = mDt
        cboMemCards.DisplayMember = "category_desc"
        cboMemCards.ValueMember = "category_desc"

        cboMemCards.SelectedIndex = -1
        cboMemCards.Enabled = True

    End Sub

    Private Sub populateOtherPaymentTypes()
        Dim mSQL As String
        Dim mDt As New DataTable
        Dim mAdapter As SqlDataAdapter

        ' The id column is loaded, but ValueMember is the name, so SelectedValue gives the
        ' payment-type text.
        mSQL = "Select payment_type_other_id, payment_type_other from pos_payment_type_other where companyid = @companyid and (offline is null or offline <> '3');"
        mAdapter = getAdp(mSQL)
        mAdapter.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        mAdapter.Fill(mDt)
        cboOtherPaymentTypes.DataSource = mDt
        cboOtherPaymentTypes.DisplayMember = "payment_type_other"
        cboOtherPaymentTypes.ValueMember = "payment_type_other"

        cboOtherPaymentTypes.SelectedIndex = -1
        cboOtherPaymentTypes.Enabled = True


    End Sub

End Class
