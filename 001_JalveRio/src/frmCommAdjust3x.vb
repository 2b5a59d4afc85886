' Lets an operator add or deduct redeemable points for one customer by inserting rows into
' affiliate_commission_history. On load the combo is bound to the customer table, and choosing a
' name resolves its uuid through contact_dll and shows that customer's redeem balance. Both
' buttons first require the commission-adjust permission, asking through the password dialog when
' the user lacks it. Each then inserts one 'Paid' row whose amount columns all hold the entered
' value, positive for add and negative for deduct, and rereads the balance.
Imports System.Data.SqlClient
Public Class frmCommAdjust3x
    Private Sub frmCommAdjust_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' The list is filled before the amount is cleared; populateContacttoCbo sets
        ' populatingContact so the selection events raised while binding skip the balance lookup.
        Call populateContacttoCbo()
        txtAmount.Text = ""
    End Sub

    Private Sub cboContacts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboContacts.SelectedIndexChanged
        ' Setting DataSource and SelectedIndex during population raise this event, so the flag
        ' prevents a lookup on a blank or half-bound selection.
        If Not populatingContact Then
            ' The uuid is resolved by matching the displayed company name through contact_dll, not
            ' from SelectedValue.
            Dim contactid As String = contact_dll.selectContactbyname_returnuuid(cboContacts.Text)

            txtBalance.Text = contact_dll.getMemberRedeemBalance(contactid)
            txtBalance.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Only populateContacttoCbo sets this, true for the duration of binding.
    ''' </summary>
    Dim populatingContact As Boolean
    Public Sub populateContacttoCbo()
        populatingContact = True
        Dim strSQL As String
        Dim sdpContact As SqlDataAdapter
        Dim dsContact As New DataTable
        Dim drContact() As String
        Dim drBlank As String()

        strSQL = ""
        strSQL = "Select c.comname,c.customeruuid From customer c order by comname"
        sdpContact = getAdp(strSQL)
        sdpContact.Fill(dsContact)
        ' A blank two-column row is appended after Fill, so it sits after the rows already sorted
        ' by comname.
        drContact = {"", ""}
        drBlank = drContact
        dsContact.Rows.Add(drBlank)
        cboContacts.DataSource = dsContact
        cboContacts.DisplayMember = "comname"
        cboContacts.ValueMember = "customeruuid"
        ' With nothing selected Text is empty, so both buttons exit early until the user picks a
        ' customer.
        cboContacts.SelectedIndex = -1
        populatingContact = False
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' When the user lacks the permission the password dialog runs modally, and its
        ' permission_authenticated flag is read on the next line.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_allow_adjust_commission) = False Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_allow_adjust_commission
            frmPassword3x.ShowDialog()
        End If
        ' The row is written if either the dialog authenticated or the user holds the permission;
        ' And evaluates both sides, so getPermission runs again.
        If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_allow_adjust_commission) = False Then
            MsgBox("You do not have permission to adjust commission.", MsgBoxStyle.OkOnly, "")
            Exit Sub
        End If

        If cboContacts.Text = "" Then Exit Sub
        ' Val reads only the leading number, e.g. "12.5x" gives 12.5 and "abc" gives 0; adding
        ' needs a strictly positive value.
        If Val(txtAmount.Text) <= 0 Then Exit Sub

        Dim myCmd As SqlCommand = getCmd()
        myCmd.Connection.Open()

        Dim strSQL As String = ""

        Dim strNewUUID As String = Guid.NewGuid.ToString

        Dim custID As String = contact_dll.selectContactbyname_returnuuid(cboContacts.Text)

        txtBalance.Text = contact_dll.getMemberRedeemBalance(custID)


        ' The amount fills price, amount_given, amt and paidamount; the remark 'Point Adjustment'
        ' is what frmCommList3x shows to tell additions from deductions.
        strSQL = "insert into affiliate_commission_history(affcommuuid, companyid, receiver_uuid, itemuuid, commission, commission_type, comm_source, quantity, price, amount_given, date_obtain, level, calc, amt, refuuid, status, paidamount, offline,remark) values(@affcommuuid, @companyid, @receiver_uuid, '', '0', '', 'buyer', '1', @amount, @amount, @date_obtain, '1', '0', @amount, '', 'Paid', @amount, '1','Point Adjustment');"
        myCmd.CommandText = strSQL
        myCmd.Parameters.AddWithValue("@affcommuuid", strNewUUID)
        myCmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        myCmd.Parameters.AddWithValue("@receiver_uuid", custID)
        ' The textbox string is passed as typed, not the Val result, and the server converts it to
        ' the column types.
        myCmd.Parameters.AddWithValue("@amount", txtAmount.Text)
        myCmd.Parameters.AddWithValue("@date_obtain", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        myCmd.ExecuteNonQuery()

        myCmd.Connection.Close()

        MsgBox(txtAmount.Text & " added to customer " & cboContacts.Text)

        ' The balance read before the insert is refreshed so the new row is reflected.
        txtBalance.Text = contact_dll.getMemberRedeemBalance(custID)
    End Sub

    Private Sub btnDeduct_Click(sender As Object, e As EventArgs) Handles btnDeduct.Click
        If WELSALIX3x.getPermission(WELSALIX3x.perm_allow_adjust_commission) = False Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_allow_adjust_commission
            frmPassword3x.ShowDialog()
        End If
        If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_allow_adjust_commission) = False Then
            MsgBox("You do not have permission to adjust commission.", MsgBoxStyle.OkOnly, "")
            Exit Sub
        End If

        If cboContacts.Text = "" Then Exit Sub
        ' Only zero is rejected here; any other value is made negative below before insertion.
        If Val(txtAmount.Text) = 0 Then Exit Sub

        Dim myCmd As SqlCommand = getCmd()
        myCmd.Connection.Open()

        Dim strSQL As String = ""

        Dim strNewUUID As String = Guid.NewGuid.ToString

        Dim custID As String = contact_dll.selectContactbyname_returnuuid(cboContacts.Text)

        txtBalance.Text = contact_dll.getMemberRedeemBalance(custID)

        ' The sign flip is written back into the textbox, e.g. 15 becomes -15; a value already
        ' negative, such as a balance copied by btnAll, is left as it is.
        If Val(txtAmount.Text) > 0 Then
            txtAmount.Text = Val(txtAmount.Text) * -1
        End If

        strSQL = "insert into affiliate_commission_history(affcommuuid, companyid, receiver_uuid, itemuuid, commission, commission_type, comm_source, quantity, price, amount_given, date_obtain, level, calc, amt, refuuid, status, paidamount, remark, offline) values(@affcommuuid, @companyid, @receiver_uuid, '', '0', '', 'buyer', '1', @amount, @amount, @date_obtain, '1', NULL, @amount, '', 'Paid', @amount, 'Adjust', '1');"
        myCmd.CommandText = strSQL
        myCmd.Parameters.AddWithValue("@affcommuuid", strNewUUID)
        myCmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        myCmd.Parameters.AddWithValue("@receiver_uuid", custID)
        myCmd.Parameters.AddWithValue("@amount", txtAmount.Text)
        myCmd.Parameters.AddWithValue("@date_obtain", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        myCmd.ExecuteNonQuery()

        myCmd.Connection.Close()

        ' The stored amount is negated again for display, so -15 is reported as 15 deducted.
        MsgBox((Val(txtAmount.Text) * -1).ToString & " deducted from customer " & cboContacts.Text)

        txtBalance.Text = contact_dll.getMemberRedeemBalance(custID)
    End Sub

    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        ' Copies the displayed balance so a deduction can bring it to zero; programmatic text
        ' bypasses the KeyPress filter.
        txtAmount.Text = txtBalance.Text
    End Sub

    Private Sub txtAmount_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtAmount.KeyPress
        ' Accepts digits (48-57), '.' (46) and backspace (8); every other key, including '-', is
        ' swallowed.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            ' A second '.' is refused by checking the text already in the box.
            If (Asc(e.KeyChar) = 46) And txtAmount.Text.Contains(".") Then
                e.Handled = True
            Else
                e.Handled = False
            End If
        End If
    End Sub
End Class
