' Runs a payment settings form that loads values into its controls and writes them back to
' WELSALIXAdmin3x. On load, each grid and combo box is filled first, and only then are the
' controls set from the WELSALIXAdmin3x values, so those values can match items already listed.
' Saving copies every control back, rebuilds the comma list of selected contact UUIDs, and calls
' saveSetting_Adhoc once before closing. The payment type, credit card and other payment type
' lists read and write database tables directly through commands from getCmd and adapters from
' getAdp. In those tables a row whose offline value is '3' is treated as removed and left out of
' every list.
Imports System.Data.SqlClient
Partial Public Class frmPaymentSetting
    Inherits Form

    ''' <summary>
    ''' Runs the populate methods before any control is assigned, because SelectedValue on the combo
    ''' boxes can only pick an item that is already bound.
    ''' </summary>
    Private Sub frmPaymentSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text & setVersionName(Me.Text)
        ' pos_cls is created only when it is still Nothing, so reopening the form reuses any
        ' instance that already exists.
        If pos_cls Is Nothing Then
            pos_cls = New clsPOS
        End If

        populatePaymentType()
        populateCCType()
        populateCCBank()
        populateOtherPaymentTypes()
        populatePaymentTypeCbo()
        populateAlipayMerchantIndustry()
        populateContact()


        nuDefaultAllowanceOCDisc.Value = WELSALIXAdmin3x.varDefaultAllowanceOCDisc
        nuDefaultAllowanceEnterDisc.Value = WELSALIXAdmin3x.varDefaultAllowanceEnterDisc
        nuCCCharges.Value = WELSALIXAdmin3x.varCCCharges
        nuCCChargesMinPayAmount.Value = WELSALIXAdmin3x.varCCChargesMinPayAmount
        chkDefaultPaymentTypeBtn.Checked = WELSALIXAdmin3x.varDefaultPaymentTypeBtn
        chkDefaultPaymentTypeBtn2.Checked = WELSALIXAdmin3x.varDefaultPaymentTypeBtn2
        nuCCDuplicateCopyReceipt.Value = WELSALIXAdmin3x.varCCDuplicateCopyReceipt
        nuDCCharges.Value = WELSALIXAdmin3x.varDCCharges

        txtAlipayMerchantName.Text = WELSALIXAdmin3x.varAlipayMerchantName
        txtAlipayMerchantID.Text = WELSALIXAdmin3x.varAlipayMerchantID
        ' This works only because populateAlipayMerchantIndustry ran above; if the stored value
        ' matches no bound item, the combo box is left without a selection.
        cboAlipayMerchantIndustry.SelectedValue = WELSALIXAdmin3x.varAlipayMerchantIndustry
        txtAlipayStoreID.Text = WELSALIXAdmin3x.varAlipayStoreID
        txtAlipayStoreName.Text = WELSALIXAdmin3x.varAlipayStoreName
        txtAlipayPartnerID.Text = WELSALIXAdmin3x.varAlipayPartnerID
        txtAlipayRequestGateway.Text = WELSALIXAdmin3x.varAlipayRequestGateway
        txtAlipaySubject.Text = WELSALIXAdmin3x.varAlipaySubject
        txtAlipayMD5PrivateKey.Text = WELSALIXAdmin3x.varAlipayMD5Key

        chkPrepaidCtrlOnline.Checked = WELSALIXAdmin3x.varPrepaidCtrlOnline
        chkLimitPrepaidEachTrans.Checked = WELSALIXAdmin3x.varLimitPrepaidEachTrans
        nuMaxPrepaidEachTrans.Value = WELSALIXAdmin3x.varMaxPrepaidEachTrans
        cboMaxPrepaidEachTransType.Text = WELSALIXAdmin3x.varMaxPrepaidEachTransType
        chkLimitPrepaidEachDay.Checked = WELSALIXAdmin3x.varLimitPrepaidEachDay

        nuMaxPrepaidEachDay.Value = WELSALIXAdmin3x.varMaxPrepaidEachDay
        chkLimitPrepaidEachMonth.Checked = WELSALIXAdmin3x.varLimitPrepaidEachMonth
        nuMaxPrepaidEachMonth.Value = WELSALIXAdmin3x.varMaxPrepaidEachMonth
        chkLimitRedeemEachDay.Checked = WELSALIXAdmin3x.varLimitRedeemEachDay
        nuMaxRedeemEachDay.Value = WELSALIXAdmin3x.varMaxRedeemEachDay

        txtPrepaidKeypadButtons.Text = WELSALIXAdmin3x.varPrepaidKeypadButtons
        chkPrepaidExactButton.Checked = WELSALIXAdmin3x.varPrepaidExactButton
        chkPrepaidAllButton.Checked = WELSALIXAdmin3x.varPrepaidAllButton
        chkPrepaidAcceptButton.Checked = WELSALIXAdmin3x.varPrepaidAcceptButton

        chkPrepaidBlockPartialPay.Checked = WELSALIXAdmin3x.varPrepaidBlockPartialPay
        chkAllowPrepaidCreditOnReload.Checked = WELSALIXAdmin3x.varAllowPrepaidCreditOnReload

        chkLimitRedeemEachTrans.Checked = WELSALIXAdmin3x.varLimitRedeemEachTrans
        nuMaxRedeemEachTrans.Value = WELSALIXAdmin3x.varMaxRedeemEachTrans
        cboMaxRedeemEachTransType.Text = WELSALIXAdmin3x.varMaxRedeemEachTransType

        chkPrepaidMinReceiptTotal.Checked = WELSALIXAdmin3x.varPrepaidMinReceiptTotal
        nuPrepaidMinReceiptTotalValue.Value = WELSALIXAdmin3x.varPrepaidMinReceiptTotalValue
        chkRedeemMinReceiptTotal.Checked = WELSALIXAdmin3x.varRedeemMinReceiptTotal
        nuRedeemMinReceiptTotalValue.Value = WELSALIXAdmin3x.varRedeemMinReceiptTotalValue

        chkPrepaidBlockInsertAmt.Checked = WELSALIXAdmin3x.varPrepaidBlockInsertAmt

        chkPrepaidInsufficientEnabled.Checked = WELSALIXAdmin3x.varPrepaidInsufficientEnabled

        'PaymentIssue 20180502 Start
        chkRFIDPayKeepOpen.Checked = WELSALIXAdmin3x.varRFIDPayKeepOpen
        chkSetRFIDAllowedTime.Checked = WELSALIXAdmin3x.varSetRFIDAllowedTime
        ' Runs after the checkbox is set, so the layout reflects the loaded state rather than the
        ' designer default.
        layoutRFIDAllowedTime()

        Dim agmVarRFIDByPassAllowedTime As String = WELSALIXAdmin3x.varRFIDByPassAllowedTime
        Dim agmArrRFIDByPassAllowedTime() As String
        Dim rfidtime As String
        Dim i As Integer

        ' The stored value is a comma list of customeruuid values, for example "A,B". Split on an
        ' empty string yields one empty entry, which can only match a row whose customeruuid is
        ' empty.
        agmArrRFIDByPassAllowedTime = agmVarRFIDByPassAllowedTime.Split(",")

        ' For each stored UUID, the grid is scanned and the first row with that customeruuid is
        ' selected. Exit For leaves only the inner loop, so the next UUID is still processed.
        ' UUIDs with no matching row are silently dropped.
        For Each rfidtime In agmArrRFIDByPassAllowedTime
            For i = 0 To gvContact.RowCount - 1
                ' This needs populateContact to have bound gvContact already, with a customeruuid
                ' column.
                If gvContact.GetDataRow(i).Item("customeruuid") = rfidtime Then
                    gvContact.SelectRow(i)
                    Exit For
                End If
            Next
        Next
        'PaymentIssue 20180502 End

        txtIpay88MerchantKey.Text = WELSALIXAdmin3x.varIpay88MerchantKey
        txtIpay88MerchantCode.Text = WELSALIXAdmin3x.varIpay88MerchantCode

        ' The bulk payment combo box is filled by the shared loader on frmBulkPayment instead of a
        ' local populate method.
        Call frmBulkPayment.cboBulkPaymentTypeLoad(cboDefaultBulkPaymentType)

    End Sub

    ''' <summary>
    ''' Control values are written into WELSALIXAdmin3x fields one by one. They are only persisted
    ''' when saveSetting_Adhoc runs near the end, so an exception before that point leaves the
    ''' in-memory fields changed but nothing saved.
    ''' </summary>
    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        ' ToString is called on SelectedValue, so each of these combo boxes must have a selection
        ' when Save is clicked.
        WELSALIXAdmin3x.varDefaultPaymentType = cboDefaultPaymentType.SelectedValue.ToString
        WELSALIXAdmin3x.varDefaultPaymentTypeBtn = chkDefaultPaymentTypeBtn.Checked
        WELSALIXAdmin3x.varDefaultPaymentType2 = cboDefaultPaymentType2.SelectedValue.ToString
        WELSALIXAdmin3x.varDefaultPaymentTypeBtn2 = chkDefaultPaymentTypeBtn2.Checked
        WELSALIXAdmin3x.varDefaultBulkPaymentType = cboDefaultBulkPaymentType.SelectedValue
        WELSALIXAdmin3x.varDefaultAllowanceOCDisc = nuDefaultAllowanceOCDisc.Value
        WELSALIXAdmin3x.varDefaultAllowanceEnterDisc = nuDefaultAllowanceEnterDisc.Value
        WELSALIXAdmin3x.varCCCharges = nuCCCharges.Value
        WELSALIXAdmin3x.varCCChargesMinPayAmount = nuCCChargesMinPayAmount.Value
        WELSALIXAdmin3x.varCCDuplicateCopyReceipt = nuCCDuplicateCopyReceipt.Value
        WELSALIXAdmin3x.varDCCharges = nuDCCharges.Value

        WELSALIXAdmin3x.varAlipayMerchantName = txtAlipayMerchantName.Text
        WELSALIXAdmin3x.varAlipayMerchantID = txtAlipayMerchantID.Text
        WELSALIXAdmin3x.varAlipayMerchantIndustry = cboAlipayMerchantIndustry.SelectedValue
        ' An empty combo box gives Nothing, and it is stored as an empty string so later string
        ' handling never receives Nothing.
        If WELSALIXAdmin3x.varAlipayMerchantIndustry Is Nothing Then
            WELSALIXAdmin3x.varAlipayMerchantIndustry = ""
        End If
        WELSALIXAdmin3x.varAlipayStoreID = txtAlipayStoreID.Text
        WELSALIXAdmin3x.varAlipayStoreName = txtAlipayStoreName.Text
        WELSALIXAdmin3x.varAlipayPartnerID = txtAlipayPartnerID.Text
        WELSALIXAdmin3x.varAlipayRequestGateway = txtAlipayRequestGateway.Text
        WELSALIXAdmin3x.varAlipaySubject = txtAlipaySubject.Text
        WELSALIXAdmin3x.varAlipayMD5Key = txtAlipayMD5PrivateKey.Text

        WELSALIXAdmin3x.varPrepaidCtrlOnline = chkPrepaidCtrlOnline.Checked
        WELSALIXAdmin3x.varLimitPrepaidEachTrans = chkLimitPrepaidEachTrans.Checked
        WELSALIXAdmin3x.varMaxPrepaidEachTrans = nuMaxPrepaidEachTrans.Value
        WELSALIXAdmin3x.varMaxPrepaidEachTransType = cboMaxPrepaidEachTransType.Text
        WELSALIXAdmin3x.varLimitPrepaidEachDay = chkLimitPrepaidEachDay.Checked
        WELSALIXAdmin3x.varMaxPrepaidEachDay = nuMaxPrepaidEachDay.Value
        WELSALIXAdmin3x.varLimitPrepaidEachMonth = chkLimitPrepaidEachMonth.Checked
        WELSALIXAdmin3x.varMaxPrepaidEachMonth = nuMaxPrepaidEachMonth.Value
        WELSALIXAdmin3x.varLimitRedeemEachDay = chkLimitRedeemEachDay.Checked
        WELSALIXAdmin3x.varMaxRedeemEachDay = nuMaxRedeemEachDay.Value

        WELSALIXAdmin3x.varPrepaidKeypadButtons = txtPrepaidKeypadButtons.Text
        WELSALIXAdmin3x.varPrepaidExactButton = chkPrepaidExactButton.Checked
        WELSALIXAdmin3x.varPrepaidAllButton = chkPrepaidAllButton.Checked
        WELSALIXAdmin3x.varPrepaidAcceptButton = chkPrepaidAcceptButton.Checked

        WELSALIXAdmin3x.varPrepaidBlockPartialPay = chkPrepaidBlockPartialPay.Checked
        WELSALIXAdmin3x.varAllowPrepaidCreditOnReload = chkAllowPrepaidCreditOnReload.Checked

        WELSALIXAdmin3x.varLimitRedeemEachTrans = chkLimitRedeemEachTrans.Checked
        WELSALIXAdmin3x.varMaxRedeemEachTrans = nuMaxRedeemEachTrans.Value
        WELSALIXAdmin3x.varMaxRedeemEachTransType = cboMaxRedeemEachTransType.Text

        WELSALIXAdmin3x.varPrepaidMinReceiptTotal = chkPrepaidMinReceiptTotal.Checked
        WELSALIXAdmin3x.varPrepaidMinReceiptTotalValue = nuPrepaidMinReceiptTotalValue.Value
        WELSALIXAdmin3x.varRedeemMinReceiptTotal = chkRedeemMinReceiptTotal.Checked
        WELSALIXAdmin3x.varRedeemMinReceiptTotalValue = nuRedeemMinReceiptTotalValue.Value

        WELSALIXAdmin3x.varPrepaidBlockInsertAmt = chkPrepaidBlockInsertAmt.Checked

        WELSALIXAdmin3x.varPrepaidInsufficientEnabled = chkPrepaidInsufficientEnabled.Checked
        WELSALIXAdmin3x.varPrepaidInsufficient = cboPrepaidInsufficient.SelectedValue.ToString

        'PaymentIssue 20180502 Start
        gvContact.CloseEditor()

        WELSALIXAdmin3x.varRFIDPayKeepOpen = chkRFIDPayKeepOpen.Checked
        WELSALIXAdmin3x.varSetRFIDAllowedTime = chkSetRFIDAllowedTime.Checked

        ' Called after the two RFID flags are copied, so it can read the updated values.
        saveRFIDAllowedTime()

        ' The list is reset and rebuilt from the current grid selection, so rows that were
        ' deselected are dropped.
        WELSALIXAdmin3x.varRFIDByPassAllowedTime = ""

        ' Joins the customeruuid of each selected row with commas, adding a comma only after the
        ' first entry. For example, selected rows with UUIDs X and Y give "X,Y", which Load splits
        ' back apart.
        If Me.gvContact.SelectedRowsCount > 0 Then
            For i = 0 To Me.gvContact.SelectedRowsCount - 1
                If WELSALIXAdmin3x.varRFIDByPassAllowedTime <> "" Then
                    WELSALIXAdmin3x.varRFIDByPassAllowedTime = WELSALIXAdmin3x.varRFIDByPassAllowedTime & ","
                End If

                WELSALIXAdmin3x.varRFIDByPassAllowedTime = WELSALIXAdmin3x.varRFIDByPassAllowedTime & gvContact.GetDataRow(gvContact.GetSelectedRows(i)).Item("customeruuid")
            Next
        End If
        'PaymentIssue 20180502 End

        WELSALIXAdmin3x.varIpay88MerchantKey = txtIpay88MerchantKey.Text
        WELSALIXAdmin3x.varIpay88MerchantCode = txtIpay88MerchantCode.Text
        ' Persists every WELSALIXAdmin3x field set above in one call. The message and Close run
        ' only if this call returns without an exception.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)

        MsgBox("Settings saved.")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the editable hide/shortcut grid with one row per payment type. The left join keeps
    ''' types that have no pos_payment_type_hide row, and such rows get an empty ptc_uuid.
    ''' btnShow_Click relies on that empty value to decide between an insert and an update.
    ''' </summary>
    Private Sub populatePaymentType()
        Dim dtTmp As New DataTable
        Dim mySQL As String = ""
        Dim adp As SqlDataAdapter
        Dim dr As DataRow
        Dim dtTmp2 As DataTable

        ' A hide row marked offline '3' fails the join condition, so its payment type appears as
        ' if no hide row existed. Saving that type then inserts a fresh row. coalesce turns
        ' missing hide and shortcut values into 0.
        mySQL = "select coalesce(b.ptc_uuid, '') as ptc_uuid, a.payment_type_id, a.payment_type, coalesce(b.payment_type_id, -1) as [status], coalesce(offline, 0) as offline, coalesce(b.hide, 0) as hide, coalesce(b.shortcut, 0) as shortcut from pos_payment_type a left join pos_payment_type_hide b on (b.payment_type_id = a.payment_type_id and (b.offline != '3' or b.offline is null));"
        ' The query text is passed through ixlavel.tsql_mysql.t_my_select before it is run.
        mySQL = ixlavel.tsql_mysql.t_my_select(mySQL)

        adp = getAdp(mySQL)
        adp.Fill(dtTmp)

        ' The rows are copied into a second table whose hide and shortcut columns are Boolean, so
        ' the grid edits them as true/false values that btnShow_Click tests directly.
        dtTmp2 = New DataTable
        dtTmp2.Columns.Add("ptc_uuid")
        dtTmp2.Columns.Add("payment_type_id")
        dtTmp2.Columns.Add("payment_type")
        dtTmp2.Columns.Add("hide", GetType(Boolean))
        dtTmp2.Columns.Add("shortcut", GetType(Boolean))

        If dtTmp.Rows.Count > 0 Then
            For Each dr In dtTmp.Rows
                dtTmp2.Rows.Add(dr.Item("ptc_uuid"), dr.Item("payment_type_id"), dr.Item("payment_type"), dr.Item("hide"), dr.Item("shortcut"))
            Next
        End If

        ' Replacing the data source on every call lets btnShow_Click reload the grid after saving
        ' without stale rows.
        gcPaymentTypes.DataSource = dtTmp2.DefaultView
        gcPaymentTypes.RefreshDataSource()
        gvPaymentTypes.RefreshData()

        ' ptc_uuid and payment_type_id are hidden and kept out of the customization form, but they
        ' stay in each data row for btnShow_Click to read.
        gvPaymentTypes.Columns("ptc_uuid").Visible = False
        gvPaymentTypes.Columns("ptc_uuid").OptionsColumn.ShowInCustomizationForm = False


        gvPaymentTypes.Columns("payment_type_id").Visible = False
        gvPaymentTypes.Columns("payment_type_id").OptionsColumn.ShowInCustomizationForm = False

        gvPaymentTypes.Columns("payment_type").Width = 100
        gvPaymentTypes.Columns("payment_type").Caption = "Payment Type"
        gvPaymentTypes.Columns("payment_type").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        ' Only the hide and shortcut columns are editable, so the payment type names cannot be
        ' changed here.
        gvPaymentTypes.Columns("payment_type").OptionsColumn.AllowEdit = False

        gvPaymentTypes.Columns("hide").Width = 50
        gvPaymentTypes.Columns("hide").Caption = "Hide"
        gvPaymentTypes.Columns("hide").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvPaymentTypes.Columns("hide").OptionsColumn.AllowEdit = True


        gvPaymentTypes.Columns("shortcut").Width = 50
        gvPaymentTypes.Columns("shortcut").Caption = "Shortcut"
        gvPaymentTypes.Columns("shortcut").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvPaymentTypes.Columns("shortcut").OptionsColumn.AllowEdit = True
    End Sub

    ''' <summary>
    ''' Clears both columns and rows before rebuilding, so the repeated calls after insert, update
    ''' and delete never duplicate columns.
    ''' </summary>
    Private Sub populateCCType()
        dgwCCType.Columns.Clear()
        dgwCCType.Rows.Clear()

        dgwCCType.Columns.Add("pos_payment_cc_type_uuid", "pos_payment_cc_type_uuid")
        dgwCCType.Columns(0).Width = 40
        dgwCCType.Columns(0).ReadOnly = True
        ' The UUID column is hidden but keeps index 0 and its name, so the button handlers can
        ' find the record for the current row.
        dgwCCType.Columns(0).Visible = False

        dgwCCType.Columns.Add("pos_payment_cc_type", "Credit Card")
        dgwCCType.Columns(1).Width = 100
        dgwCCType.Columns(1).ReadOnly = True
        dgwCCType.Columns(1).Visible = True

        Dim dr As DataRow
        Dim dtTmp As New DataTable
        Dim mySQL As String = ""
        Dim adp As SqlDataAdapter

        ' Credit card types marked offline '3' by btnDelete_Click are left out, which removes them
        ' from the list.
        mySQL = "select pos_payment_cc_type_uuid, pos_payment_cc_type from pos_payment_cc_type where (offline is null or offline <> '3') order by pos_payment_cc_type;"

        adp = getAdp(mySQL)
        adp.Fill(dtTmp)

        Dim row() As Object
        If dtTmp.Rows.Count > 0 Then
            For Each dr In dtTmp.Rows
                row = {dr.Item("pos_payment_cc_type_uuid"), dr.Item("pos_payment_cc_type")}
                Me.dgwCCType.Rows.Add(row)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Writes the hide and shortcut flags of each grid row to pos_payment_type_hide over one opened
    ''' connection. A row with no ptc_uuid gets an insert with a new GUID and offline '1'. A row
    ''' with a ptc_uuid gets an update that sets offline '2'.
    ''' </summary>
    Private Sub btnShow_Click(sender As Object, e As EventArgs) Handles btnShow.Click
        Dim cmd As SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        For i = 0 To gvPaymentTypes.RowCount - 1
            Dim dr As DataRow
            dr = gvPaymentTypes.GetDataRow(i)


            Dim tmp_hide As String
            Dim tmp_shortcut As String
            Dim tmp_id As String
            tmp_hide = "0"
            ' Each Boolean flag is turned into the string '1' or '0' before it goes into the SQL.
            If dr("hide") Then
                tmp_hide = "1"
            End If

            tmp_shortcut = "0"
            If dr("shortcut") Then
                tmp_shortcut = "1"
            End If

            ' Parameters are cleared on each pass because the same command object is reused for
            ' every row.
            cmd.Parameters.Clear()
            If dr("ptc_uuid").ToString = "" Then
                tmp_id = Guid.NewGuid.ToString
                cmd.CommandText = "insert into pos_payment_type_hide(ptc_uuid, payment_type_id, companyid, offline, hide, shortcut) values (@ptc_uuid, @payment_type_id, @companyid, '1', '" & tmp_hide & "', '" & tmp_shortcut & "');"
                cmd.Parameters.AddWithValue("@ptc_uuid", tmp_id)
                cmd.Parameters.AddWithValue("@payment_type_id", dr("payment_type_id").ToString)
                cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            Else
                cmd.CommandText = "update pos_payment_type_hide set hide = '" & tmp_hide & "', shortcut = '" & tmp_shortcut & "', offline = '2' where ptc_uuid = @ptc_uuid;"
                cmd.Parameters.AddWithValue("@ptc_uuid", dr("ptc_uuid").ToString)
            End If


            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
        ' The grid is reloaded so inserted rows now carry their new ptc_uuid. Without this, a
        ' second click would insert duplicate rows for the same payment types.
        populatePaymentType()
    End Sub

    ''' <summary>
    ''' An empty text box does nothing. Otherwise a row is inserted with a new GUID and offline '1',
    ''' the text box is cleared, and the list is rebuilt so the new type appears in name order.
    ''' </summary>
    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click
        Dim cmd As SqlCommand
        If txtCreditCard.Text <> "" Then
            cmd = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "insert into pos_payment_cc_type(companyid, pos_payment_cc_type_uuid, pos_payment_cc_type, offline) values(@companyid, @uuid, @cc_type, '1');"
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd.Parameters.AddWithValue("@uuid", System.Guid.NewGuid.ToString)
            cmd.Parameters.AddWithValue("@cc_type", txtCreditCard.Text)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            txtCreditCard.Text = ""
            populateCCType()
        End If
    End Sub

    ''' <summary>
    ''' Marks the current row offline '3' instead of deleting it, so populateCCType drops it from
    ''' the list. The RowCount check keeps CurrentRow from being read on an empty grid.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim cmd As SqlCommand
        If dgwCCType.RowCount > 0 Then
            cmd = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update pos_payment_cc_type set offline = '3' where pos_payment_cc_type_uuid = @uuid;"
            cmd.Parameters.AddWithValue("@uuid", dgwCCType.Item("pos_payment_cc_type_uuid", dgwCCType.CurrentRow.Index).Value.ToString)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            txtCreditCard.Text = ""
            populateCCType()
        End If
    End Sub

    ''' <summary>
    ''' Copies the clicked row's name into the text box, so btnUpdate_Click can rename that row.
    ''' </summary>
    Private Sub dgwCCType_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwCCType.CellClick
        txtCreditCard.Text = dgwCCType.Item("pos_payment_cc_type", dgwCCType.CurrentRow.Index).Value.ToString
    End Sub

    ''' <summary>
    ''' Renames whichever row is current using its hidden UUID and sets offline '2'. A blank text
    ''' box skips the update, so a name cannot be cleared this way.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Dim cmd As SqlCommand
        If txtCreditCard.Text <> "" Then
            cmd = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update pos_payment_cc_type set pos_payment_cc_type = @cc_type, offline = '2' where pos_payment_cc_type_uuid = @uuid;"
            cmd.Parameters.AddWithValue("@cc_type", txtCreditCard.Text)
            cmd.Parameters.AddWithValue("@uuid", dgwCCType.Item("pos_payment_cc_type_uuid", dgwCCType.CurrentRow.Index).Value.ToString)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            txtCreditCard.Text = ""
            populateCCType()
        End If
    End Sub

    ''' <summary>
    ''' Fills a read-only grid of the other payment types for the current companyid, with removed
    ''' rows (offline '3') left out. The flag columns are shown as Yes or No rather than their
    ''' stored values.
    ''' </summary>
    Private Sub populateOtherPaymentTypes()
        dgwOtherPaymentTypes.Columns.Clear()
        dgwOtherPaymentTypes.Rows.Clear()

        dgwOtherPaymentTypes.Columns.Add("payment_type_other_uuid", "payment_type_other_uuid")
        dgwOtherPaymentTypes.Columns("payment_type_other_uuid").Visible = False

        dgwOtherPaymentTypes.Columns.Add("payment_type_other", "Payment Type")
        dgwOtherPaymentTypes.Columns("payment_type_other").Width = 100
        dgwOtherPaymentTypes.Columns("payment_type_other").ReadOnly = True
        dgwOtherPaymentTypes.Columns("payment_type_other").Visible = True

        dgwOtherPaymentTypes.Columns.Add("payment_type_other_pettycash", "Petty Cash")
        dgwOtherPaymentTypes.Columns("payment_type_other_pettycash").Width = 35
        dgwOtherPaymentTypes.Columns("payment_type_other_pettycash").ReadOnly = True
        dgwOtherPaymentTypes.Columns("payment_type_other_pettycash").Visible = True

        dgwOtherPaymentTypes.Columns.Add("payment_type_other_percent", "Extra Charge Percent")
        dgwOtherPaymentTypes.Columns("payment_type_other_percent").Width = 50
        dgwOtherPaymentTypes.Columns("payment_type_other_percent").ReadOnly = True
        dgwOtherPaymentTypes.Columns("payment_type_other_percent").Visible = True

        dgwOtherPaymentTypes.Columns.Add("payment_type_other_shortcut", "Shortcut")
        dgwOtherPaymentTypes.Columns("payment_type_other_shortcut").Width = 35
        dgwOtherPaymentTypes.Columns("payment_type_other_shortcut").ReadOnly = True
        dgwOtherPaymentTypes.Columns("payment_type_other_shortcut").Visible = True

        Dim dr As DataRow
        Dim dtTmp As New DataTable
        Dim mySQL As String = ""
        Dim adp As SqlDataAdapter

        mySQL = "select payment_type_other_uuid, payment_type_other, coalesce(payment_type_other_pettycash, 0) as payment_type_other_pettycash, coalesce(payment_type_other_percent, 0) as payment_type_other_percent, coalesce(payment_type_other_shortcut, 0) as payment_type_other_shortcut from pos_payment_type_other where companyid = @companyid and (offline is null or offline <> '3') order by payment_type_other;"

        adp = getAdp(mySQL)
        ' The @companyid parameter is added to the adapter's select command before Fill, since the
        ' query filters on it.
        adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        adp.Fill(dtTmp)

        Dim row() As Object
        If dtTmp.Rows.Count > 0 Then
            For Each dr In dtTmp.Rows
                ' A stored value of 1 displays as Yes, and anything else displays as No. Nulls
                ' were already turned into 0 by coalesce, so they show No. The percent is shown as
                ' stored, or 0 when it is null.
                row = {dr.Item("payment_type_other_uuid"), dr.Item("payment_type_other"), If(dr.Item("payment_type_other_pettycash") = "1", "Yes", "No"), dr.Item("payment_type_other_percent"), If(dr.Item("payment_type_other_shortcut") = "1", "Yes", "No")}
                Me.dgwOtherPaymentTypes.Rows.Add(row)
            Next
        End If
    End Sub

End Class
