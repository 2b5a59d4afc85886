Imports System.Threading

Partial Public Class frmAdmin3x
    Inherits System.Windows.Forms.Form

    Private selectedLeaveTypeuuid As String = ""

#Region "Toolbar"

    Private Sub tsGroupPermission_Click(sender As Object, e As EventArgs) Handles tsGroupPermission.Click
        If adminuuid = "" Then MsgBox("Please save the employee first.") : Exit Sub
        frmPerm3x.adminuuid = adminuuid
        frmPerm3x.ShowDialog()
        populateGroupPerm(cboGroupPerm.SelectedValue)
    End Sub

    Private Sub tsBtnWorkPattern_Click(sender As Object, e As EventArgs) Handles tsBtnWorkPattern.Click
        frmEmpWorkPattern.ShowDialog()
        ' The pattern picked in the list becomes this employee's.
        populateWorkPattern(If(frmEmpWorkPattern.selectedWorkPatternuuid <> "", frmEmpWorkPattern.selectedWorkPatternuuid, cboWorkPattern.SelectedValue & ""))
    End Sub

    Private Sub tsBtnAttendance_Click(sender As Object, e As EventArgs) Handles tsBtnAttendance.Click
        If SN3x.checkModule("attendance", False) = False Then Exit Sub
        frmAttendanceList3x.selectedAdminUUID = adminuuid
        frmAttendanceList3x.StartPosition = FormStartPosition.CenterScreen
        frmAttendanceList3x.ShowDialog()
    End Sub

    Private Sub tsReadFromMyCard_Click(sender As Object, e As EventArgs) Handles tsReadFromMyCard.Click
        If expired = True Then MsgBox("Your online account may be expired") : Exit Sub
        If SN3x.getMyCardReader <> 1 Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "MyCard reader disabled, please contact us to enable the module.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        tsReadFromMyCard.Enabled = False
        Dim t As New Thread(AddressOf readMyCard)
        t.Start()
    End Sub

    ''' <summary>Fills the employee's particulars from the identity card in the reader.</summary>
    Private Sub readMyCard()
        Dim m As New MyKadReader
        Dim k As New MyKadDetails
        Dim read As Boolean = m.readFromCard(k, True)
        Me.Invoke(Sub()
                      If read Then
                          txtName.Text = k.name : txtIC.Text = k.ic : dtpDOB.Value = k.dob
                          txtRace.Text = k.race : txtReligion.Text = k.religion : txtAddress.Text = k.address
                          txtPostCode.Text = k.postcode : txtTown.Text = k.city : txtState.Text = k.state
                          populateSex(k.gender)
                      End If
                      tsReadFromMyCard.Enabled = True
                  End Sub)
    End Sub

#End Region

#Region "Particulars"

    Private Sub btnBrowsePhoto_Click(sender As Object, e As EventArgs) Handles btnBrowsePhoto.Click
        OpenFileDlg.Filter = "Images|*.jpg;*.jpeg;*.png;*.bmp;*.gif"
        If OpenFileDlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        txtImage.Text = OpenFileDlg.FileName
        picEmpImage.ImageLocation = txtImage.Text
    End Sub

    Private Sub cboEmployeeType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboEmployeeType.SelectedIndexChanged
        If populatingEmployeeType Then Exit Sub
        ' The work pattern follows the employee type.
        txtWorkPattern.Text = employee3x_cls.getWorkPatternTitle(cboEmployeeType.SelectedValue & "", WELSALIX3x.companyid)
    End Sub

    Private Sub txtAllow_max_give_disc_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtAllow_max_give_disc.KeyPress
        ' Digits, the point and backspace only.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then e.Handled = True
    End Sub

    Private Sub txtAllow_max_give_disc_TextChanged(sender As Object, e As EventArgs) Handles txtAllow_max_give_disc.TextChanged
        ' A discount percentage cannot pass 100.
        If Val(txtAllow_max_give_disc.Text) > 100 Then txtAllow_max_give_disc.Text = "100"
    End Sub

#End Region

#Region "Leave"

    Private Sub TabControl1_Click(sender As Object, e As EventArgs) Handles TabControl1.Click
        If TabControl1.SelectedTab Is tabLeavePolicy And adminuuid <> "" Then btnShowLeavePolicy.PerformClick()
    End Sub

    ''' <summary>Each leave type with the employee's entitlement, earned, carried forward, taken, burnt and balance for the year.</summary>
    Private Sub btnShowLeavePolicy_Click(sender As Object, e As EventArgs) Handles btnShowLeavePolicy.Click
        If adminuuid = "" Then Exit Sub
        If LeavePolicy Is Nothing Then LeavePolicy = New clsLeave
        Dim year As String = cboYear.Text
        Dim tbl As New DataTable
        getAdp("select leavetypeuuid, leave_type from leave_type order by leave_type;").Fill(tbl)
        dgwLeavePolicy.Rows.Clear()
        dgwLeavePolicy.Columns.Clear()
        For Each col As String In {"leavetypeuuid", "Leave Type", "Entitled", "Earned", "Carried Forward", "Taken", "Burnt", "Balance"}
            dgwLeavePolicy.Columns.Add(col, col)
        Next
        dgwLeavePolicy.Columns("leavetypeuuid").Visible = False
        For Each r As DataRow In tbl.Rows
            Dim lt As String = r("leavetypeuuid").ToString
            dgwLeavePolicy.Rows.Add(lt, r("leave_type"), LeavePolicy.getLeaveEntitled(Val(year), adminuuid, lt), LeavePolicy.getLeaveEarned(year, adminuuid, lt),
                LeavePolicy.getLeaveCarriedForward(year, adminuuid, lt), LeavePolicy.getLeaveTaken(year, adminuuid, lt),
                LeavePolicy.getLeaveBurnt(year, adminuuid, lt), LeavePolicy.getLeaveBalance(year, adminuuid, lt))
        Next
    End Sub

    Private Sub dgwLeavePolicy_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwLeavePolicy.CellClick
        If e.RowIndex < 0 Or e.RowIndex >= dgwLeavePolicy.Rows.Count Or Not dgwLeavePolicy.Columns.Contains("leavetypeuuid") Then Exit Sub
        selectedLeaveTypeuuid = dgwLeavePolicy("leavetypeuuid", e.RowIndex).Value & ""
        btnTransaction.PerformClick()
    End Sub

    Private Sub btnTransaction_Click(sender As Object, e As EventArgs) Handles btnTransaction.Click
        If adminuuid = "" Or selectedLeaveTypeuuid = "" Then MsgBox("Please select a leave type.") : Exit Sub
        If LeavePolicy Is Nothing Then LeavePolicy = New clsLeave
        dgwTransaction.DataSource = LeavePolicy.getleavetrans(cboYear.Text, adminuuid, selectedLeaveTypeuuid)
    End Sub

    Private Sub btnRunLeave_Click(sender As Object, e As EventArgs) Handles btnRunLeave.Click
        If LeavePolicy Is Nothing Then LeavePolicy = New clsLeave
        LeavePolicy.RunLeaveMonthly(If(cboRunYear.Text = "", Now.Year.ToString, cboRunYear.Text), cboRunMonth.Text, cboRunDay.Text, adminuuid)
        btnShowLeavePolicy.PerformClick()
    End Sub

    Private Sub btnRunLeaveYearly_Click(sender As Object, e As EventArgs) Handles btnRunLeaveYearly.Click
        If LeavePolicy Is Nothing Then LeavePolicy = New clsLeave
        LeavePolicy.RunLeaveYearly(If(cboRunYear.Text = "", Now.Year.ToString, cboRunYear.Text), cboRunMonth.Text, cboRunDay.Text, adminuuid)
        btnShowLeavePolicy.PerformClick()
    End Sub

#End Region

End Class
