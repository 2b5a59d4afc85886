''' <summary>
''' One member consignment: the member, the date, a remark and the items handed over (item,
''' quantity, price). An empty selectedmember_consignmentuuid starts a new one; otherwise the list
''' calls openMemberConsignment first. Saving goes through clsMemberConsignment, which also moves
''' the stock.
''' </summary>
Public Class frmMemberConsignNew

    Public selectedmember_consignmentuuid As String = ""
    Dim mc_cls As New clsMemberConsignment
    Private dtItem As DataTable
    Private opened As Boolean = False

    Private Sub frmMemberConsignNew_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then
            opened = False
            Exit Sub
        End If
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        If selectedmember_consignmentuuid = "" Then
            loadLists()
            cboCustomer.SelectedValue = ""
            txtNo.Text = "<<New>>"
            dtpDate.Value = Today
            txtRemark.Text = ""
            calcTotal()
        ElseIf Not opened Then
            openMemberConsignment(selectedmember_consignmentuuid)
        End If
    End Sub

    Private Sub loadLists()
        Dim dtCust As New DataTable
        getAdp("Select c.customeruuid, c.comname From customer c where (DATEPART(year, c.datedelete) < 2010 or c.datedelete is null) order by comname").Fill(dtCust)
        Dim blank As DataRow = dtCust.NewRow
        blank("customeruuid") = ""
        blank("comname") = ""
        dtCust.Rows.InsertAt(blank, 0)
        cboCustomer.DataSource = dtCust
        cboCustomer.ValueMember = "customeruuid"
        cboCustomer.DisplayMember = "comname"

        dtItem = New DataTable
        getAdp("select itemuuid, itemcode, itemdesc from inventoryitem where (datedelete is null or DATEPART(year, datedelete) < 2010) and (offline is null or offline != '3') order by itemcode").Fill(dtItem)
        dgvDtl.Rows.Clear()
        ' The columns are made once: the form is shown again and again, and columns made anew leave
        ' the grid without its row for a new line.
        If dgvDtl.Columns.Count = 0 Then
            Dim itemCol As New DataGridViewComboBoxColumn
            itemCol.Name = "itemuuid"
            itemCol.HeaderText = "Item"
            itemCol.ValueMember = "itemuuid"
            itemCol.DisplayMember = "itemcode"
            itemCol.Width = 220
            dgvDtl.Columns.Add(itemCol)
            dgvDtl.Columns.Add("quantity", "Quantity")
            dgvDtl.Columns.Add("price", "Price")
            dgvDtl.Columns.Add("remark", "Remark")
            dgvDtl.Columns("remark").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End If
        CType(dgvDtl.Columns("itemuuid"), DataGridViewComboBoxColumn).DataSource = dtItem
    End Sub

    ''' <summary>
    ''' Shows a saved consignment and its items.
    ''' </summary>
    Public Sub openMemberConsignment(ByVal member_consignmentuuid As String)
        Try
            loadLists()
            Dim mc As clsMemberConsignment.memberConsignment = mc_cls.getMemberConsignment(member_consignmentuuid)
            cboCustomer.SelectedValue = If(mc.customeruuid, "")
            txtNo.Text = mc.member_consignmentno
            If mc.member_consignmentdate.Year > 1900 Then dtpDate.Value = mc.member_consignmentdate
            txtRemark.Text = mc.remark
            Dim adp As SqlClient.SqlDataAdapter = getAdp("select itemuuid, quantity, price, remark from member_consignmentdtl where member_consignmentuuid = @uuid and (offline is null or offline != '3') order by orderno")
            adp.SelectCommand.Parameters.AddWithValue("@uuid", member_consignmentuuid)
            Dim dt As New DataTable
            adp.Fill(dt)
            For Each r As DataRow In dt.Rows
                dgvDtl.Rows.Add(r("itemuuid").ToString, r("quantity").ToString, r("price").ToString, r("remark").ToString)
            Next
            calcTotal()
            opened = True
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Function calcTotal() As Double
        Dim total As Double = 0
        For Each rw As DataGridViewRow In dgvDtl.Rows
            If Not rw.IsNewRow Then total += Val(rw.Cells("quantity").Value & "") * Val(rw.Cells("price").Value & "")
        Next
        lblTotal.Text = "Total: " & Format(total, "0.00")
        Return total
    End Function

    Private Sub dgvDtl_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvDtl.CellEndEdit
        calcTotal()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Dim msg As New frmTopMsgBox
        If cboCustomer.SelectedValue Is Nothing OrElse cboCustomer.SelectedValue.ToString = "" Then
            msg.showMsg("Please select a member", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        Try
            dgvDtl.EndEdit()
            Dim mc As New clsMemberConsignment.memberConsignment
            mc.member_consignmentuuid = selectedmember_consignmentuuid
            mc.member_consignmentno = txtNo.Text
            mc.customeruuid = cboCustomer.SelectedValue.ToString
            mc.branchuuid = WELSALIX3x.currentBranchUUID & ""
            mc.member_consignmentdate = dtpDate.Value
            mc.salespersonuuid = WELSALIX3x.currentAdminUUID & ""
            mc.status = "Consign"
            mc.remark = txtRemark.Text
            mc.hidden_remark = ""
            mc.void_reason = ""
            mc.totalamount = calcTotal()

            Dim dtls As New List(Of clsMemberConsignment.memberConsignmentDtl)
            Dim orderno As Integer = 0
            For Each rw As DataGridViewRow In dgvDtl.Rows
                If rw.IsNewRow OrElse rw.Cells("itemuuid").Value Is Nothing Then Continue For
                Dim d As New clsMemberConsignment.memberConsignmentDtl
                Dim itemRow As DataRow() = dtItem.Select("itemuuid = '" & rw.Cells("itemuuid").Value.ToString.Replace("'", "''") & "'")
                d.itemuuid = rw.Cells("itemuuid").Value.ToString
                d.itemcode = If(itemRow.Length > 0, itemRow(0)("itemcode").ToString, "")
                d.itemdesc = If(itemRow.Length > 0, itemRow(0)("itemdesc").ToString, "")
                d.quantity = Val(rw.Cells("quantity").Value & "")
                d.price = Val(rw.Cells("price").Value & "")
                d.subtotal = d.quantity * d.price
                d.remark = rw.Cells("remark").Value & ""
                d.priceuuid = "" : d.unituuid = "" : d.balanceuuid = "" : d.serial = "" : d.serialuuid = "" : d.options = "" : d.optionsuuid = ""
                d.locuuid = WELSALIX3x.locuuid & ""
                d.member_consignmentdate = dtpDate.Value
                d.member_consignmentdtluuid = Guid.NewGuid.ToString
                d.itemcost = inventory3x_cls.getAverageCost(d.itemuuid, WELSALIX3x.locuuid)
                orderno += 1
                d.orderno = orderno
                dtls.Add(d)
            Next
            Dim saved As clsMemberConsignment.memberConsignment = mc_cls.saveMemberConsignment(mc, dtls.ToArray, False)
            selectedmember_consignmentuuid = saved.member_consignmentuuid
            txtNo.Text = saved.member_consignmentno
            opened = True
            msg.showMsg("Member consignment saved", 1300)
        Catch ex As Exception
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
