' Loads the payment form's lookup combo boxes from database tables and cleans up when the form
' closes. Each populate method builds a query and gets an adapter from getAdp. It then fills a
' fresh DataTable and binds it to one or more combo boxes, leaving each box with no selection.
' Queries that take @companyid limit rows to the current WELSALIX3x.companyid. Every query drops
' rows whose offline flag is '3'. On close, Alipay polling stops and the second-screen Alipay
' display is cleared before the form disposes itself.
Imports System.Data.SqlClient
Partial Public Class frmPayment3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Tick handlers attach to these timers through Handles clauses.
    ''' </summary>
    Private WithEvents tmQueryIpay88 As Timer
    Private WithEvents tmQueryIpay88Terminal As Timer

    Private Sub frmPayment_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        ' Stopping the Alipay query timer before Dispose keeps its Tick from firing against a
        ' disposed form.
        tmQueryAlipay.Stop()
        tmQueryAlipay.Enabled = False

        ' The second display's Alipay image and panel are reset only when dual-screen mode is on.
        If WELSALIXAdmin3x.varDualScreen Then
            frm2ndDisplay3x.pbAlipay.ImageLocation = ""
            frm2ndDisplay3x.tlpAlipay.Visible = False
        End If

        ' Clearing the Alipay UUID keeps a finished transaction's value from carrying into the
        ' next payment.
        alipayposuuid = ""

        Me.Dispose()

    End Sub

    Private Sub populateCCTypeCbo()
        Dim tblPaymentType As New DataTable
        ' NULL is tested separately because NULL <> '3' is unknown in SQL and would otherwise drop
        ' rows with no offline flag.
        Dim sql As String = "Select pos_payment_cc_type from pos_payment_cc_type where (offline is null or offline <> '3');"
        Dim da As SqlDataAdapter = getAdp(sql)

        da.Fill(tblPaymentType)
        cboCreditCardType.DataSource = tblPaymentType
        cboCreditCardType.DisplayMember = "pos_payment_cc_type"
        cboCreditCardType.ValueMember = "pos_payment_cc_type"
        ' An index of -1 leaves nothing preselected, so the cashier must pick a card type.
        cboCreditCardType.SelectedIndex = -1
        cboCreditCardType.Enabled = True

        ' Both combos bind the same DataTable, so through the form's BindingContext they share one
        ' current position, and moving one moves the other.
        cboDebitCardType.DataSource = tblPaymentType
        cboDebitCardType.DisplayMember = "pos_payment_cc_type"
        cboDebitCardType.ValueMember = "pos_payment_cc_type"
        cboDebitCardType.SelectedIndex = -1
        cboDebitCardType.Enabled = True
    End Sub

    Private Sub populateCCBankCbo()
        Dim tblPaymentType As New DataTable
        ' The company id is passed as a string parameter, not concatenated into the SQL text.
        Dim sql As String = "Select pos_payment_cc_bank from pos_payment_cc_bank where companyid = @companyid and (offline is null or offline <> '3');"
        Dim da As SqlDataAdapter = getAdp(sql)
        da.SelectCommand.Parameters.AddWithValue("@companyid", CStr(WELSALIX3x.companyid))

        da.Fill(tblPaymentType)
        cboCreditCardBankName.DataSource = tblPaymentType
        cboCreditCardBankName.DisplayMember = "pos_payment_cc_bank"
        cboCreditCardBankName.ValueMember = "pos_payment_cc_bank"
        cboCreditCardBankName.SelectedIndex = -1
        cboCreditCardBankName.Enabled = True

        cboDebitCardBankName.DataSource = tblPaymentType
        cboDebitCardBankName.DisplayMember = "pos_payment_cc_bank"
        cboDebitCardBankName.ValueMember = "pos_payment_cc_bank"
        cboDebitCardBankName.SelectedIndex = -1
        cboDebitCardBankName.Enabled = True

        ' Cheque and online transfer reuse the same bank table, so all four bank combos share one
        ' binding position.
        cboChequeBankName.DataSource = tblPaymentType
        cboChequeBankName.DisplayMember = "pos_payment_cc_bank"
        cboChequeBankName.ValueMember = "pos_payment_cc_bank"
        cboChequeBankName.SelectedIndex = -1
        cboChequeBankName.Enabled = True

        cboOnlineTransferBankName.DataSource = tblPaymentType
        cboOnlineTransferBankName.DisplayMember = "pos_payment_cc_bank"
        cboOnlineTransferBankName.ValueMember = "pos_payment_cc_bank"
        cboOnlineTransferBankName.SelectedIndex = -1
        cboOnlineTransferBankName.Enabled = True
    End Sub

    Private Sub populateRoomCbo()
        Dim tblPaymentType As New DataTable
        Dim sql As String = "Select pos_payment_room from pos_payment_room where companyid = @companyid and (offline is null or offline <> '3');"
        Dim da As SqlDataAdapter = getAdp(sql)
        da.SelectCommand.Parameters.AddWithValue("@companyid", CStr(WELSALIX3x.companyid))

        da.Fill(tblPaymentType)
        cboRoom.DataSource = tblPaymentType
        cboRoom.DisplayMember = "pos_payment_room"
        cboRoom.ValueMember = "pos_payment_room"
        cboRoom.SelectedIndex = -1
        cboRoom.Enabled = True
    End Sub

    Private Sub populateMemberCard()
        Dim tblPaymentType As New DataTable
        ' Only categories whose status is 'Active' are offered.
        Dim sql As String = "Select membership_category_uuid, category_desc from membership_category where companyid = @companyid and (offline is null or offline <> '3') and status = 'Active';"
        Dim da As SqlDataAdapter = getAdp(sql)
        da.SelectCommand.Parameters.AddWithValue("@companyid", CStr(WELSALIX3x.companyid))

        da.Fill(tblPaymentType)
        cboMemCards.DataSource = tblPaymentType
        cboMemCards.DisplayMember = "category_desc"
        ' SelectedValue returns the category description, not membership_category_uuid, even
        ' though the uuid is loaded.
        cboMemCards.ValueMember = "category_desc"
        cboMemCards.SelectedIndex = -1
        cboMemCards.Enabled = True
    End Sub


    Private Sub populateOtherPaymentTypes()
        Dim tblPaymentType As New DataTable
        Dim sql As String = "Select payment_type_other_id, payment_type_other from pos_payment_type_other where companyid = @companyid and (offline is null or offline <> '3');"
        Dim da As SqlDataAdapter = getAdp(sql)
        da.SelectCommand.Parameters.AddWithValue("@companyid", CStr(WELSALIX3x.companyid))

        da.Fill(tblPaymentType)
        cboOtherPaymentTypes.DataSource = tblPaymentType
        cboOtherPaymentTypes.DisplayMember = "payment_type_other"
        ' As with member cards, SelectedValue is the type's text, and payment_type_other_id is not
        ' the bound value.
        cboOtherPaymentTypes.ValueMember = "payment_type_other"
        cboOtherPaymentTypes.SelectedIndex = -1
        cboOtherPaymentTypes.Enabled = True
    End Sub

End Class
