Imports System.Data.SqlClient

''' <summary>
''' Shows one customer (customeruuid): details on tabGeneral, credit on tabCredit, and the receipts
''' not yet paid on tabDebt. The caller calls clearTextBox, sets the tab to open and shows the form;
''' tabInfo names the tab to open when the form is run on its own thread. call_hist_uuid is the
''' phone call the contact was opened from.
''' </summary>
Public Class frmContactInfo

    Public customeruuid As String = ""
    Public call_hist_uuid As String = ""
    Public tabInfo As String = ""

    Public Sub clearTextBox()
        lblGeneral.Text = ""
        lblCredit.Text = ""
        dgvDebt.DataSource = Nothing
    End Sub

    Private Sub frmContactInfo_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        If tabInfo <> "" AndAlso tabContact.TabPages.ContainsKey(tabInfo) Then
            tabContact.SelectTab(tabInfo)
        End If
        populateContact()
    End Sub

    Private Sub populateContact()
        Try
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "select comname, contact_person, office_no, email, custom_member_no, add1, add2, add3, add4, postcode, city, state, country, COALESCE(credit_balance_decimal, 0) as credit_balance_decimal, COALESCE(credit_limit, 0) as credit_limit, COALESCE(outstanding_amt, 0) as outstanding_amt from customer where customeruuid = @customeruuid"
            cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                Me.Text = "Contact Info - " & dr("comname").ToString
                Dim address As New List(Of String)
                For Each col As String In New String() {"add1", "add2", "add3", "add4", "postcode", "city", "state", "country"}
                    If dr(col).ToString.Trim <> "" Then address.Add(dr(col).ToString.Trim)
                Next
                lblGeneral.Text = "Name: " & dr("comname").ToString & vbCrLf &
                    "Contact Person: " & dr("contact_person").ToString & vbCrLf &
                    "Phone: " & dr("office_no").ToString & vbCrLf &
                    "Email: " & dr("email").ToString & vbCrLf &
                    "Member No: " & dr("custom_member_no").ToString & vbCrLf &
                    "Address: " & String.Join(", ", address)
                lblCredit.Text = "Credit Balance: " & Format(Val(dr("credit_balance_decimal").ToString), "0.00") & vbCrLf &
                    "Credit Limit: " & Format(Val(dr("credit_limit").ToString), "0.00") & vbCrLf &
                    "Outstanding: " & Format(Val(dr("outstanding_amt").ToString), "0.00")
            End If
            dr.Close()
            cmd.Connection.Close()

            ' Receipts on account (payment type 1) not fully paid, and open receipts (type 7), as
            ' Contacts.getContactLastUnpaidReceipt counts them.
            Dim adp As SqlDataAdapter = getAdp("Select p.transno, p.transdate, ppay.amount, COALESCE(ppay.paidamount, 0) as paidamount, ppay.amount - COALESCE(ppay.paidamount, 0) as balance from pos p inner join pos_payment ppay on p.posuuid = ppay.posuuid " &
                "where p.customeruuid = @customeruuid and (p.void=0 or p.void is null or p.void='') " &
                "and ((ppay.amount > COALESCE(ppay.paidamount,0.00) and ppay.payment_type = 1) or ppay.payment_type = 7) order by p.transdate desc")
            adp.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
            Dim dt As New DataTable
            adp.Fill(dt)
            dgvDebt.DataSource = dt
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
