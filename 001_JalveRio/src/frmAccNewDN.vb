''' <summary>
''' A/R debit note: a customer, a date, a remark and the lines (account, description, amount)
''' charged to the customer. selectedDNuuid opens a saved note; empty starts a new one. The note
''' and its ledger lines are saved through clsDebitNote.saveDN, like the A/P debit note form.
''' </summary>
Public Class frmAccNewDN

    Public selectedDNuuid As String = ""
    Dim dn_cls As New clsDebitNote

    Private Sub frmAccNewDN_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        Try
            Dim dtCust As New DataTable
            getAdp("Select c.customeruuid, c.comname From customer c where (DATEPART(year, c.datedelete) < 2010 or c.datedelete is null) order by comname").Fill(dtCust)
            cboParty.DataSource = dtCust
            cboParty.ValueMember = "customeruuid"
            cboParty.DisplayMember = "comname"
            layoutDtl()

            If selectedDNuuid = "" Then
                txtNo.Text = dn_cls.getnewDebitNoteNo(False)
                dtpDate.Value = Today
            Else
                Dim dn As ardebitnote = dn_cls.getDN(selectedDNuuid)
                cboParty.SelectedValue = dn.customeruuid
                txtNo.Text = dn.dnno
                dtpDate.Value = dn.dndate
                txtRemark.Text = dn.remark
                ' The lines are the ledger rows of the note other than the customer's own account line.
                Dim adp As SqlClient.SqlDataAdapter = getAdp("select glaccuuid, description, dr from generalledger where refuuid = @refuuid and journaltype = 'DN' and dr > 0 and (offline is null or offline != '3')")
                adp.SelectCommand.Parameters.AddWithValue("@refuuid", selectedDNuuid)
                Dim dt As New DataTable
                adp.Fill(dt)
                For Each r As DataRow In dt.Rows
                    dgvDtl.Rows.Add(r("glaccuuid").ToString, r("description").ToString, Format(Val(r("dr").ToString), "0.00"))
                Next
                calcTotal()
            End If
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub layoutDtl()
        Dim dtAcc As New DataTable
        getAdp("select glaccuuid, glacc as GLacc, accdesc from glacc where (offline is null or offline != '3') and (deleted is null or deleted = 0) order by glacc").Fill(dtAcc)
        Dim accCol As New DataGridViewComboBoxColumn
        accCol.Name = "glaccuuid"
        accCol.HeaderText = "Account"
        accCol.DataSource = dtAcc
        accCol.ValueMember = "glaccuuid"
        accCol.DisplayMember = "GLacc"
        accCol.Width = 200
        dgvDtl.Columns.Clear()
        dgvDtl.Columns.Add(accCol)
        dgvDtl.Columns.Add("description", "Description")
        dgvDtl.Columns.Add("amount", "Amount")
        dgvDtl.Columns("description").Width = 260
    End Sub

    Private Function calcTotal() As Double
        Dim total As Double = 0
        For Each rw As DataGridViewRow In dgvDtl.Rows
            If Not rw.IsNewRow Then total += Val(rw.Cells("amount").Value & "")
        Next
        lblTotal.Text = "Total: " & Format(total, "0.00")
        Return total
    End Function

    Private Sub dgvDtl_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvDtl.CellEndEdit
        calcTotal()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim msg As New frmTopMsgBox
        If cboParty.SelectedValue Is Nothing OrElse cboParty.SelectedValue.ToString = "" Then
            msg.showMsg("Please select a customer", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        Try
            Dim dn As New ardebitnote
            dn.dnuuid = selectedDNuuid
            dn.customeruuid = cboParty.SelectedValue.ToString
            dn.branchuuid = WELSALIX3x.currentBranchUUID & ""
            dn.dnno = txtNo.Text
            dn.dndate = dtpDate.Value
            dn.duedate = dtpDate.Value
            dn.remark = txtRemark.Text
            dn.invoiceuuid = "" : dn.attn = "" : dn.add1 = "" : dn.add2 = "" : dn.add3 = "" : dn.termcon = ""
            dn.currencyuuid = "" : dn.dntype = ""
            dn.currency_rate = 1
            dn.salesperson = Val(WELSALIX3x.currentAdminID & "")
            dn.insertby = Val(WELSALIX3x.currentAdminID & "")
            dn.updateby = dn.insertby
            dn.companyid = Val(WELSALIX3x.companyid & "")
            dn.totalamount = calcTotal()

            Dim gl As New List(Of clsAccounting.generalledger)
            For Each rw As DataGridViewRow In dgvDtl.Rows
                If rw.IsNewRow OrElse rw.Cells("glaccuuid").Value Is Nothing Then Continue For
                Dim g As New clsAccounting.generalledger
                g.gluuid = Guid.NewGuid.ToString
                g.glaccuuid = rw.Cells("glaccuuid").Value.ToString
                g.refdate = dtpDate.Value
                g.refno = txtNo.Text
                g.journaltype = "DN"
                g.cashbook = "DN"
                g.description = rw.Cells("description").Value & ""
                g.dr = Val(rw.Cells("amount").Value & "")
                g.cr = 0
                gl.Add(g)
            Next
            Dim saved As ardebitnote = dn_cls.saveDN(dn, gl.ToArray)
            selectedDNuuid = saved.dnuuid
            txtNo.Text = saved.dnno
            msg.showMsg("Debit note saved", 1300)
        Catch ex As Exception
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
