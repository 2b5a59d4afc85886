''' <summary>
''' A/P credit note of the discount kind: a vendor, a date, a note and the lines (purchase account,
''' amount) credited by the vendor. selectedCNuuid opens a saved note; empty starts a new one. The
''' note is saved through clsCreditNoteAP.saveCN, which also books it.
''' </summary>
Public Class frmAccAPNewCN

    Public selectedCNuuid As String = ""
    Dim cn_cls As New clsCreditNoteAP

    Private Sub frmAccAPNewCN_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        Try
            Dim dtVendor As New DataTable
            getAdp("select vendor_uuid, vendorcode, paycomname from vendor where (offline is null or offline != '3') order by vendorcode").Fill(dtVendor)
            cboParty.DataSource = dtVendor
            cboParty.ValueMember = "vendor_uuid"
            cboParty.DisplayMember = "vendorcode"
            layoutDtl()

            If selectedCNuuid = "" Then
                txtNo.Text = cn_cls.getnewCreditNoteNo(False)
                dtpDate.Value = Today
            Else
                Dim cn As creditmemoAP = cn_cls.getCN(selectedCNuuid)
                cboParty.SelectedValue = cn.vendoruuid
                txtNo.Text = cn.cnno
                dtpDate.Value = cn.cndate
                txtRemark.Text = cn.note
                Dim adp As SqlClient.SqlDataAdapter = getAdp("select ap_cnitemuuid, purchaseglaccuuid, taxableAmount from creditmemoinvitem_ap where ap_cnuuid = @cnuuid and (offline is null or offline != '3')")
                adp.SelectCommand.Parameters.AddWithValue("@cnuuid", selectedCNuuid)
                Dim dt As New DataTable
                adp.Fill(dt)
                For Each r As DataRow In dt.Rows
                    dgvDtl.Rows.Add(r("purchaseglaccuuid").ToString, Format(Val(r("taxableAmount").ToString), "0.00"), r("ap_cnitemuuid").ToString)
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
        accCol.Width = 300
        dgvDtl.Columns.Clear()
        dgvDtl.Columns.Add(accCol)
        dgvDtl.Columns.Add("amount", "Amount")
        dgvDtl.Columns.Add("ap_cnitemuuid", "")
        dgvDtl.Columns("ap_cnitemuuid").Visible = False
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
            msg.showMsg("Please select a vendor", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        Try
            Dim cn As New creditmemoAP
            cn.cnuuid = selectedCNuuid
            cn.companyid = Val(WELSALIX3x.companyid & "")
            cn.branchuuid = WELSALIX3x.currentBranchUUID & ""
            cn.cnno = If(selectedCNuuid = "", cn_cls.getnewCreditNoteNo(True), txtNo.Text)
            cn.cndate = dtpDate.Value
            cn.vendoruuid = cboParty.SelectedValue.ToString
            cn.note = txtRemark.Text
            cn.cntype = "Discount"
            cn.currency_rate = 1
            cn.salesperson = Val(WELSALIX3x.currentAdminID & "")
            cn.insertby = cn.salesperson
            cn.updateby = cn.salesperson
            cn.totalamount = calcTotal()

            Dim dtl As New List(Of creditmemoap_dtl)
            For Each rw As DataGridViewRow In dgvDtl.Rows
                If rw.IsNewRow OrElse rw.Cells("glaccuuid").Value Is Nothing Then Continue For
                Dim d As New creditmemoap_dtl
                d.ap_cnitemuuid = rw.Cells("ap_cnitemuuid").Value & ""
                d.companyid = cn.companyid
                d.locuuid = WELSALIX3x.locuuid & ""
                d.purchaseglaccuuid = rw.Cells("glaccuuid").Value.ToString
                d.taxableAmount = Val(rw.Cells("amount").Value & "")
                d.insertby = cn.insertby
                d.tax_code = ""
                dtl.Add(d)
            Next
            Dim saved As creditmemoAP = cn_cls.saveCN(cn, dtl.ToArray)
            selectedCNuuid = saved.cnuuid
            txtNo.Text = saved.cnno
            msg.showMsg("Credit note saved", 1300)
        Catch ex As Exception
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
