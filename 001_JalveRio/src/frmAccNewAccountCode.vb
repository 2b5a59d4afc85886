' Creates a general-ledger account code, or edits an existing one, and can record its opening
' balance. On load the form fills the account type, tax code and parent account lists. It then
' either copies the fields of a passed-in acccode (edit mode, with the save button relabelled
' "Edit") or clears the inputs and applies any preselected account type and parent. The
' special-account list depends on the chosen account type, so it is filled only after the type is
' set. Saving builds an accCode from the controls, updates or inserts the GL account, and then
' inserts or updates one OPENING general ledger row when the amount is positive.
Imports DevExpress.XtraGrid.Columns
Imports Zen.Barcode
Imports JalveRio.modGlobals
Public Class frmAccNewAccountCode
    ''' <summary>
    ''' Zero means no account type is preselected; this is read only when the form opens without an
    ''' acccode.
    ''' </summary>
    Public preselected_acctype As Integer = 0
    ''' <summary>
    ''' An empty string means no parent account is preselected.
    ''' </summary>
    Public preselected_parent_glaccuuid As String = ""
    ''' <summary>
    ''' A non-Nothing value before load puts the form in edit mode. After a successful insert it is
    ''' reassigned with the stored account, read back by its GLacc code.
    ''' </summary>
    Public acccode As clsAccounting.accCode

    Private Sub frmAccNewAccountCode_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim acc As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        acc.populateAccountType(cboAccType)
        populateTaxCode()
        acc.populateGLAccLE(leParentAccCode, "")

        If Not acccode Is Nothing Then
            cboAccType.SelectedValue = acccode.acctypeid
            leParentAccCode.EditValue = acccode.parent_code_uuid
            ' This must run after cboAccType is set, because populateSpecialAcc filters on
            ' cboAccType.SelectedValue rather than on its argument.
            populateSpecialAcc(cboAccType.SelectedValue)
            ' Nothing uuids are turned into an empty string before they are assigned as the
            ' selected value.
            cboSpecialAcc.SelectedValue = IIf(acccode.accspecialuuid Is Nothing, "", acccode.accspecialuuid)
            cboTaxCode.SelectedValue = IIf(acccode.taxcodeuuid Is Nothing, "", acccode.taxcodeuuid)
            txtGLAcc.Text = acccode.GLacc
            txtAccDesc.Text = acccode.accdesc
            txtOpenBalAmt.Text = acccode.gl_opening_balance
            txtRemark.Text = acccode.remark
            ' When gl_refdate equals Nothing, the default value of its type, the picker shows the
            ' current time instead.
            dtpOpenBalDate.Value = CDate(IIf(acccode.gl_refdate = Nothing, Now, acccode.gl_refdate))
            txttaxratepcs.Text = acccode.taxratepcs
            txtindustrial_code.Text = acccode.industrial_code
            txtindustrial_code_desc.Text = acccode.industrial_code_desc
            btnSave.Text = "Edit"
        Else

            dtpOpenBalDate.CustomFormat = "dd MMM yyyy hh:mm tt"

            If Not acccode Is Nothing Then
                populateGLAcc()
            Else
                clear()
            End If

            ' Zero and the empty string act as the "no preselection" markers for the two public
            ' fields.
            If preselected_acctype = 0 Then
            Else
                cboAccType.SelectedValue = preselected_acctype
            End If

            If preselected_parent_glaccuuid = "" Then
            Else
                leParentAccCode.EditValue = preselected_parent_glaccuuid
            End If
            ' This runs after any preselected type is applied, so the special-account list matches
            ' that type.
            populateSpecialAcc(cboAccType.SelectedValue)
        End If
    End Sub

    ''' <summary>
    ''' Binds the tax code combo with taxcodeuuid as its value member, so SelectedValue gives the
    ''' uuid that btnSave_Click stores.
    ''' </summary>
    Private Sub populateTaxCode()

        Dim dt As New DataTable
        Dim sSql As String = "Select taxcodeuuid, taxcode from taxcode"
        Dim cmd As SqlClient.SqlDataAdapter
        cmd = getAdp(sSql)
        cmd.Fill(dt)

        With cboTaxCode
            .DataSource = dt
            .DisplayMember = "taxcode"
            .ValueMember = "taxcodeuuid"
        End With
    End Sub

    ''' <summary>
    ''' The query filters on cboAccType.SelectedValue, and selecteduuid is used only to pick an
    ''' entry after binding. When no type is selected, or the type is an empty string, the list is
    ''' left as it was.
    ''' </summary>
    Private Sub populateSpecialAcc(selecteduuid As String)
        If Not cboAccType.SelectedValue Is Nothing Then
            If cboAccType.SelectedValue.ToString = "" Then
            Else
                Dim dt As New DataTable
                Dim sSql As String = "Select accspecialuuid, description from acctype_special where acctypeid = @acctypeid"
                Dim cmd As SqlClient.SqlDataAdapter
                cmd = getAdp(sSql)
                cmd.SelectCommand.Parameters.AddWithValue("@acctypeid", cboAccType.SelectedValue)
                cmd.Fill(dt)

                With cboSpecialAcc
                    .DataSource = dt
                    .DisplayMember = "description"
                    .ValueMember = "accspecialuuid"
                    ' An empty selecteduuid keeps whatever selection the new binding produced.
                    If selecteduuid = "" Then
                    Else
                        .SelectedValue = selecteduuid
                    End If
                End With
            End If
        End If
    End Sub


    ''' <summary>
    ''' Needs acccode to be non-Nothing, because it looks up acccode.glaccuuid. Fields are filled
    ''' only when exactly one glacc row matches; the opening date and amount are filled only when
    ''' exactly one OPENING ledger row exists.
    ''' </summary>
    Private Sub populateGLAcc()
        Dim sSql As String = ""
        Dim cmd As SqlClient.SqlDataAdapter
        Dim dt As DataTable

        sSql = "select * from glacc where glaccuuid = @glaccuuid;"
        cmd = getAdp(sSql)
        cmd.SelectCommand.Parameters.AddWithValue("@glaccuuid", acccode.glaccuuid)
        dt = New DataTable
        cmd.Fill(dt)
        If dt.Rows.Count = 1 Then
            txtGLAcc.Text = dt(0)("GLacc")
            txtAccDesc.Text = dt(0)("accdesc")
            cboAccType.SelectedValue = dt(0)("acctypeid")
            leParentAccCode.EditValue = dt(0)("parent_code")
            txtRemark.Text = dt(0)("remark")
            Dim dtOpenJournal As New DataTable
            sSql = "SELECT cr,dr,refdate,balance FROM generalledger WHERE glaccuuid = @glaccuuid AND journaltype='OPENING';"
            cmd = getAdp(sSql)
            cmd.SelectCommand.Parameters.AddWithValue("@glaccuuid", acccode.glaccuuid)
            cmd.Fill(dtOpenJournal)
            If dtOpenJournal.Rows.Count = 1 Then
                dtpOpenBalDate.Value = dtOpenJournal(0)("refdate")
                txtOpenBalAmt.Text = dtOpenJournal(0)("balance")
            End If

        Else
            MsgBox("GL Account not found")
        End If

    End Sub

    ''' <summary>
    ''' Edit or insert is decided by whether acccode carries a non-empty glaccuuid, not by the
    ''' button text.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim acc As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

        Dim mod_acc As New clsAccounting.accCode
        mod_acc.GLacc = txtGLAcc.Text
        mod_acc.acctypeid = cboAccType.SelectedValue
        mod_acc.parent_code_uuid = leParentAccCode.EditValue
        mod_acc.accdesc = txtAccDesc.Text
        mod_acc.accspecialuuid = cboSpecialAcc.SelectedValue
        mod_acc.remark = txtRemark.Text
        mod_acc.taxcodeuuid = cboTaxCode.SelectedValue
        mod_acc.taxratepcs = txttaxratepcs.Text
        mod_acc.industrial_code = txtindustrial_code.Text
        mod_acc.industrial_code_desc = txtindustrial_code_desc.Text
        mod_acc.accspecialuuid = cboSpecialAcc.SelectedValue
        mod_acc.status = "ACTIVE"

        Dim gluuid As String = ""
        If Not acccode Is Nothing Then
            gluuid = acccode.glaccuuid
        End If
        If gluuid <> "" Then
            mod_acc.glaccuuid = gluuid
            acc.updateGLAcc(mod_acc)

            ' Val reads the leading number, so "1200.50" gives 1200.5 and writes the ledger row,
            ' while "abc", "0" or "-50" skip the ledger step. In edit mode, any existing opening
            ' row is then left unchanged.
            If Val(txtOpenBalAmt.Text) <= 0 Then

            Else
                Dim cndCheck As SqlClient.SqlCommand
                Dim iOpeningItemCount As Integer
                Dim sSqlCheckCount As String

                ' The number of OPENING rows for this account decides whether a new opening row is
                ' inserted or the existing one is updated.
                cndCheck = getCmd()
                cndCheck.Connection.Open()
                sSqlCheckCount = "select count(glaccuuid) from generalledger where glaccuuid = @glaccuuid AND journaltype = 'OPENING';"
                cndCheck.CommandText = sSqlCheckCount
                cndCheck.Parameters.AddWithValue("@glaccuuid", gluuid)

                iOpeningItemCount = 0
                iOpeningItemCount = cndCheck.ExecuteScalar
                cndCheck.Connection.Close()
                ' The opening row holds the amount only in balance; dr and cr stay 0, and the
                ' blank references tie it to no customer, vendor or item.
                Dim g As New clsAccounting.generalledger
                g.dr = 0
                g.cr = 0
                g.balance = Val(txtOpenBalAmt.Text)
                g.glaccuuid = gluuid
                g.description = ""
                g.qty = 0
                g.uprice = 0
                g.journaltype = "OPENING"
                g.customeruuid = ""
                g.vendoruuid = ""
                g.itemuuid = ""
                g.refno = ""
                g.refdate = dtpOpenBalDate.Value
                g.refuuid = ""

                If iOpeningItemCount = 0 Then
                    clsAccounting.setGeneralLedger(g)
                Else

                    'update general ledger for opening balance
                    Dim ac As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

                    Dim gluuid2 As String = ""
                    ' Fetches the uuid of the existing OPENING row, loads that row, then
                    ' overwrites only its balance, reference date and update time before writing
                    ' it back.
                    gluuid2 = ac.getGeneralLedger_gluuid(gluuid, "OPENING")

                    Dim genLedger As clsAccounting.generalledger = ac.getGeneralLedger(gluuid2)
                    genLedger.balance = Val(txtOpenBalAmt.Text)
                    genLedger.refdate = dtpOpenBalDate.Value
                    genLedger.updateon = Now
                    clsAccounting.updateGeneralLedger(genLedger)
                End If
            End If
            MsgBox("Account code updated successfully")
            Me.Close()
        Else
            ' insertGLAcc returns the new account's uuid, which the opening ledger row below is
            ' linked to.
            gluuid = acc.insertGLAcc(mod_acc)

            If Val(txtOpenBalAmt.Text) <= 0 Then

            Else
                Dim gl2 As New clsAccounting.generalledger
                gl2.dr = 0
                gl2.cr = 0
                gl2.balance = Val(txtOpenBalAmt.Text)
                gl2.glaccuuid = gluuid
                gl2.description = ""
                gl2.qty = 0
                gl2.uprice = 0
                gl2.journaltype = "OPENING"
                gl2.customeruuid = ""
                gl2.vendoruuid = ""
                gl2.itemuuid = ""
                gl2.refno = ""
                gl2.refdate = dtpOpenBalDate.Value
                gl2.refuuid = ""
                clsAccounting.setGeneralLedger(gl2)
            End If
            ' Reloads the saved account by its GLacc code so acccode holds the stored record once
            ' the form closes.
            acccode = acc.getGLAcc(mod_acc.GLacc)
            MsgBox("Account code added successfully")
            Me.Close()
        End If
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        clear()
    End Sub

    ''' <summary>
    ''' Resets the inputs for a fresh entry. The tax code combo and the opening date picker keep
    ''' their current values, and the opening amount becomes "0", so a save right after reset writes
    ''' no ledger row.
    ''' </summary>
    Private Sub clear()
        txtGLAcc.Text = ""
        txtAccDesc.Text = ""
        cboAccType.SelectedIndex = -1
        leParentAccCode.EditValue = Nothing
        cboSpecialAcc.SelectedIndex = -1
        txtRemark.Text = ""
        txtOpenBalAmt.Text = 0
        txttaxratepcs.Text = ""
        txtindustrial_code.Text = ""
        txtindustrial_code_desc.Text = ""
    End Sub

    ''' <summary>
    ''' Shows the raw EditValue of the parent account lookup in a message box.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs)
        MsgBox(leParentAccCode.EditValue)
    End Sub

    ''' <summary>
    ''' With the parent cleared, the next save stores a Nothing parent_code_uuid, so the account has
    ''' no parent.
    ''' </summary>
    Private Sub btnClearParent_Click(sender As Object, e As EventArgs) Handles btnClearParent.Click
        leParentAccCode.EditValue = Nothing
    End Sub
End Class
