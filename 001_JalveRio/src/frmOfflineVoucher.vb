' Maintains customer voucher number ranges in customer_voucher for the current company. The grid
' lists each live range with a count of payments that fall inside it. Clicking a row loads it into
' the edit controls and into selectedcvoucheruuid, and the Add, Update and Delete buttons act on
' those. Add and Update first call checkVoucherInRange to test the typed range against other live
' ranges, and Update and Delete call checkVoucherUsed to test it against pos_payment_cvoucher.
' Rows are never removed: an insert writes offline '1', an update writes '2', a delete writes '3',
' and every query skips rows marked '3'. Each successful action ends by calling populateVoucherDgw
' to rebuild the grid from the database.
Imports System.Data.SqlClient

Public Class frmOfflineVoucher
    ''' <summary>
    ''' Flag handed to pos_cls.populateContacttoCbo when the contact combo is filled on load.
    ''' </summary>
    Private populatingContact As Boolean = False
    ''' <summary>
    ''' Key of the grid row last clicked, and empty until a row is clicked. While it is empty,
    ''' Update and Delete do nothing. checkVoucherInRange also uses it to leave the edited row out
    ''' of its overlap count.
    ''' </summary>
    Private selectedcvoucheruuid As String = ""
    Private Sub frmOfflineVoucher_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        ' The combo's SelectedValue supplies customeruuid on insert, and a row click sets it back
        ' from the grid.
        pos_cls.populateContacttoCbo(populatingContact, cboContacts)
        populateVoucherDgw()
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' Val reads the leading number of each box, so empty text gives 0 and fails the > 0 test.
        ' A reversed range such as 5 to 3 also falls through without any message.
        If Val(txtVoucherNoFrom.Text) <= Val(txtVoucherNoTo.Text) And Val(txtVoucherNoFrom.Text) > 0 Then
            ' Passing False compares against every live range, including a row that is selected in
            ' the grid.
            Dim voucherInRange As Integer = checkVoucherInRange(False)
            If voucherInRange = 0 Then
                Dim sSQL As String
                Dim myCommand As SqlCommand = getCmd()
                myCommand.Connection.Open()

                sSQL = ""
                Dim cvoucheruuid As String
                ' A fresh GUID keys the new row. The grid keeps it in a hidden column so later
                ' updates and deletes can find the row.
                cvoucheruuid = Guid.NewGuid.ToString
                Dim customeruuid As String
                customeruuid = cboContacts.SelectedValue.ToString
                ' Numbers are written through CStr(Val(...)), so '0100' is stored as '100'. Single
                ' quotes in the type text are doubled so the SQL literal stays closed. The create
                ' date comes from the local clock.
                sSQL = "insert into customer_voucher(companyid, cvoucheruuid, customeruuid, cvoucher_from, cvoucher_to, [value], valuetype, create_date, expiry_date, offline) " &
                        "values('" & WELSALIX3x.companyid & "', '" & cvoucheruuid & "', '" & customeruuid & "', '" & CStr(Val(txtVoucherNoFrom.Text)) & "', '" &
                        CStr(Val(txtVoucherNoTo.Text)) & "', '" & CStr(Val(txtVoucherValue.Text)) & "', '" & cboVoucherType.Text.Replace("'", "''") & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" &
                        dtpExpiryDate.Value.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"
                sSQL = t_my_insert(sSQL)
                myCommand.CommandText = sSQL
                myCommand.ExecuteNonQuery()
                myCommand.Connection.Close()

                populateVoucherDgw()
            Else
                MsgBox("Voucher No. is in a range that is not available")
            End If
        End If
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If selectedcvoucheruuid <> "" Then
            If Val(txtVoucherNoFrom.Text) <= Val(txtVoucherNoTo.Text) And Val(txtVoucherNoFrom.Text) > 0 Then
                Dim voucherInRange As Integer = checkVoucherInRange(True)
                ' Usage is counted over the range now typed in the boxes, not over the range
                ' stored for the row.
                Dim voucherused As Integer = checkVoucherUsed()
                ' The overlap test is waived when the From and To text still equal the clicked
                ' row's stored values, so value, type or expiry can be edited on an unchanged
                ' range. Any recorded usage blocks the update in every case.
                If (voucherInRange = 0 Or (dgwVoucher.Item("cvoucher_from", dgwVoucher.CurrentRow.Index).Value.ToString = txtVoucherNoFrom.Text _
                    And dgwVoucher.Item("cvoucher_to", dgwVoucher.CurrentRow.Index).Value.ToString = txtVoucherNoTo.Text)) And voucherused = 0 Then
                    Dim sSQL As String
                    Dim myCommand As SqlCommand = getCmd()
                    myCommand.Connection.Open()

                    sSQL = ""
                    sSQL = "update customer_voucher set cvoucher_from = '" & CStr(Val(txtVoucherNoFrom.Text)) & "', cvoucher_to = '" &
                        CStr(Val(txtVoucherNoTo.Text)) & "', [value] = '" & CStr(Val(txtVoucherValue.Text)) & "', valuetype = '" & cboVoucherType.Text.Replace("'", "''") & "', expiry_date = '" &
                        dtpExpiryDate.Value.ToString("yyyy-MM-dd HH:mm:ss") & "', offline = '2' where cvoucheruuid = '" & selectedcvoucheruuid & "' and companyid = '" & WELSALIX3x.companyid & "';"
                    sSQL = t_my_insert(sSQL)
                    myCommand.CommandText = sSQL
                    myCommand.ExecuteNonQuery()
                    myCommand.Connection.Close()

                    populateVoucherDgw()
                Else
                    If voucherused > 0 Then
                        MsgBox("Voucher used and cannot be updated")
                    Else
                        MsgBox("Voucher No. is in a range that is not available")
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub btnDelVoucher_Click(sender As Object, e As EventArgs) Handles btnDelVoucher.Click
        If selectedcvoucheruuid <> "" Then
            ' The usage count uses the text boxes, which match the selected row only if they have
            ' not been edited since the click.
            Dim voucherused As Integer = checkVoucherUsed()
            If voucherused = 0 Then
                Dim sSQL As String
                Dim myCommand As SqlCommand = getCmd()
                myCommand.Connection.Open()

                sSQL = ""
                ' This is a soft delete: the row stays, but offline '3' hides it from the listing,
                ' overlap and usage queries.
                sSQL = "update customer_voucher set offline = '3' where cvoucheruuid = '" & selectedcvoucheruuid & "' and companyid = '" & WELSALIX3x.companyid & "';"
                myCommand.CommandText = sSQL
                myCommand.ExecuteNonQuery()
                myCommand.Connection.Close()

                populateVoucherDgw()
            Else
                MsgBox("Voucher used and cannot be deleted")
            End If
        End If
    End Sub

    Private Sub populateVoucherDgw()
        ' Columns and rows are rebuilt on every call. The order of the columns added here must
        ' match the order of values in thevoucherrow.
        dgwVoucher.Columns.Clear()
        dgwVoucher.Rows.Clear()
        dgwVoucher.Columns.Add("cvoucheruuid", "")
        dgwVoucher.Columns.Add("customeruuid", "")
        dgwVoucher.Columns.Add("comname", "")
        dgwVoucher.Columns.Add("cvoucher_from", "")
        dgwVoucher.Columns.Add("cvoucher_to", "")
        dgwVoucher.Columns.Add("value", "")
        dgwVoucher.Columns.Add("valuetype", "")
        dgwVoucher.Columns.Add("expiry_date", "")
        dgwVoucher.Columns.Add("usedcount", "")
        dgwVoucher.Columns("cvoucheruuid").HeaderText = "cvoucheruuid"
        dgwVoucher.Columns("cvoucheruuid").ReadOnly = True
        dgwVoucher.Columns("cvoucheruuid").Visible = False
        dgwVoucher.Columns("customeruuid").HeaderText = "customeruuid"
        dgwVoucher.Columns("customeruuid").ReadOnly = True
        dgwVoucher.Columns("customeruuid").Visible = False
        dgwVoucher.Columns("comname").HeaderText = "Customer"
        dgwVoucher.Columns("comname").Width = 150
        dgwVoucher.Columns("comname").ReadOnly = True
        dgwVoucher.Columns("cvoucher_from").HeaderText = "Coupon From"
        dgwVoucher.Columns("cvoucher_from").Width = 50
        dgwVoucher.Columns("cvoucher_from").ReadOnly = True
        dgwVoucher.Columns("cvoucher_to").HeaderText = "Coupon To"
        dgwVoucher.Columns("cvoucher_to").Width = 50
        dgwVoucher.Columns("cvoucher_to").ReadOnly = True
        dgwVoucher.Columns("value").HeaderText = "Value"
        dgwVoucher.Columns("value").Width = 50
        dgwVoucher.Columns("value").ReadOnly = True
        dgwVoucher.Columns("valuetype").HeaderText = "Type"
        dgwVoucher.Columns("valuetype").Width = 100
        dgwVoucher.Columns("valuetype").ReadOnly = True
        dgwVoucher.Columns("expiry_date").HeaderText = "Expiry Date"
        dgwVoucher.Columns("expiry_date").Width = 120
        dgwVoucher.Columns("expiry_date").ReadOnly = True

        dgwVoucher.Columns("usedcount").HeaderText = "Used Count"
        dgwVoucher.Columns("usedcount").Width = 100
        dgwVoucher.Columns("usedcount").ReadOnly = True

        Dim sSQL As String
        Dim myCommand As SqlCommand = getCmd()
        myCommand.Connection.Open()
        ' A second open connection is needed because the SqlDataReader keeps myCommand's
        ' connection busy until the reader is closed.
        Dim countCmd As SqlCommand = getCmd()
        countCmd.Connection.Open()

        Dim myReader As SqlDataReader
        sSQL = ""
        ' Conversion style 20 renders expiry as yyyy-mm-dd hh:mi:ss text, which the row-click
        ' handler parses back with CDate.
        sSQL = "select cvoucheruuid, customeruuid, cvoucher_from, cvoucher_to, [value], valuetype, convert(nvarchar(50), expiry_date, 20) as expiry_date from customer_voucher where companyid = '" & WELSALIX3x.companyid & "' and (offline != '3' or offline is null);"
        sSQL = t_my_select(sSQL)
        myCommand.CommandText = sSQL
        myReader = myCommand.ExecuteReader
        Dim usedcount As Integer
        Dim thevoucherrow As String()
        Do While myReader.Read
            sSQL = ""
            ' Counts payments whose cvoucherno lies within From..To inclusive. For example, a
            ' range of 100 to 120 with payments 100, 115 and 130 gives 2.
            sSQL = "select count(posuuid) from pos_payment_cvoucher where cvoucherno >= '" & myReader.Item("cvoucher_from").ToString & "' and cvoucherno <= '" & myReader.Item("cvoucher_to").ToString & "' and (offline != '3' or offline is null);"
            countCmd.CommandText = sSQL
            ' ExecuteScalar returns an Object that is converted implicitly to Integer. A count
            ' query always returns one row.
            usedcount = countCmd.ExecuteScalar
            ' contact_dll.getComName looks up the customer name for each row from its
            ' customeruuid.
            thevoucherrow = {myReader.Item("cvoucheruuid").ToString, myReader.Item("customeruuid").ToString, contact_dll.getComName(myReader.Item("customeruuid").ToString), myReader.Item("cvoucher_from").ToString, myReader.Item("cvoucher_to").ToString, myReader.Item("value").ToString, myReader.Item("valuetype").ToString, myReader.Item("expiry_date").ToString, usedcount.ToString}
            dgwVoucher.Rows.Add(thevoucherrow)
        Loop
        myReader.Close()
        myCommand.Connection.Close()
        countCmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Counts live vouchers whose stored range contains either end of the typed range. For example,
    ''' a stored 100 to 200 against a typed 150 to 300 matches on From and returns 1. Passing True
    ''' excludes the selected row, so an edited range is not counted against itself. A query error
    ''' leaves the result at 0.
    ''' </summary>
    Private Function checkVoucherInRange(ByVal update As Boolean) As Integer
        Dim myCommand As SqlCommand = getCmd()
        myCommand.Connection.Open()

        Dim customeruuid As String = CStr(cboContacts.SelectedValue)
        Dim whereNotInclude As String = ""
        If selectedcvoucheruuid <> "" And update = True Then
            whereNotInclude = whereNotInclude & " and cvoucheruuid != '" & selectedcvoucheruuid & "' "
        End If

        Dim sSQL As String = ""
        sSQL = "select count(cvoucheruuid) from customer_voucher where ((cvoucher_from <= '" & CStr(Val(txtVoucherNoFrom.Text)) & "' and cvoucher_to >= '" &
            CStr(Val(txtVoucherNoFrom.Text)) & "') or (cvoucher_from <= '" & CStr(Val(txtVoucherNoTo.Text)) & "' and cvoucher_to >= '" &
            CStr(Val(txtVoucherNoTo.Text)) & "')) and (offline != '3' or offline is null) " & whereNotInclude & ";"
        myCommand.CommandText = sSQL
        Dim cvoucherfound As Integer = 0
        Try
            cvoucherfound = myCommand.ExecuteScalar()
        Catch ex As Exception

        End Try

        myCommand.Connection.Close()

        Return cvoucherfound
    End Function

    Private Sub dgwVoucher_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwVoucher.CellClick
        ' Every value is read from CurrentRow, which the click has just set. Update's
        ' unchanged-range test later compares against this same row.
        selectedcvoucheruuid = dgwVoucher.Item("cvoucheruuid", dgwVoucher.CurrentRow.Index).Value.ToString
        txtVoucherNoFrom.Text = dgwVoucher.Item("cvoucher_from", dgwVoucher.CurrentRow.Index).Value.ToString
        txtVoucherNoTo.Text = dgwVoucher.Item("cvoucher_to", dgwVoucher.CurrentRow.Index).Value.ToString
        txtVoucherValue.Text = dgwVoucher.Item("value", dgwVoucher.CurrentRow.Index).Value.ToString
        cboVoucherType.Text = dgwVoucher.Item("valuetype", dgwVoucher.CurrentRow.Index).Value.ToString
        cboContacts.SelectedValue = dgwVoucher.Item("customeruuid", dgwVoucher.CurrentRow.Index).Value.ToString
        Dim expiryDate As Date
        Try
            ' Text that does not parse as a date falls back to the 1900-01-01 placeholder.
            dtpExpiryDate.Value = CDate(dgwVoucher.Item("expiry_date", dgwVoucher.CurrentRow.Index).Value.ToString)
        Catch ex As Exception
            dtpExpiryDate.Value = CDate("1900-01-01 00:00:00")
        End Try

        expiryDate = dtpExpiryDate.Value
        ' Setting Checked fires chkExpiryDate_CheckedChanged whenever the state changes, and that
        ' handler overwrites the picker with Now or 1900-01-01. expiryDate keeps the loaded date
        ' so it can be put back right after. Years up to 2010, such as the placeholder, leave the
        ' box unchecked.
        If expiryDate.Year > 2010 Then
            chkExpiryDate.Checked = True
        Else
            chkExpiryDate.Checked = False
        End If
        dtpExpiryDate.Value = expiryDate
    End Sub

    ''' <summary>
    ''' Counts live payments whose voucher number lies within the typed From..To range, using the
    ''' same inclusive bounds as the grid's Used Count. A query error returns 0.
    ''' </summary>
    Private Function checkVoucherUsed() As Integer
        Dim myCommand As SqlCommand = getCmd()
        myCommand.Connection.Open()

        Dim sSQL As String = ""
        sSQL = "select count(cpvoucheruuid) from pos_payment_cvoucher where cvoucherno >= '" & CStr(Val(txtVoucherNoFrom.Text)) & "' and cvoucherno <= '" &
            CStr(Val(txtVoucherNoTo.Text)) & "' and (offline != '3' or offline is null);"
        myCommand.CommandText = sSQL
        Dim cvoucherused As Integer = 0
        Try
            cvoucherused = myCommand.ExecuteScalar()
        Catch ex As Exception

        End Try
        myCommand.Connection.Close()

        Return cvoucherused
    End Function

    Private Sub btnViewUsage_Click(sender As Object, e As EventArgs) Handles btnViewUsage.Click
        Dim frm As New frmCouponUsage
        ' Passes the current row's stored range, not the text boxes, to the usage form, which is
        ' shown modally.
        frm.txtOfflineVoucherNo.Text = dgwVoucher.Item("cvoucher_from", dgwVoucher.CurrentRow.Index).Value.ToString
        frm.txtOfflineVoucherNoTo.Text = dgwVoucher.Item("cvoucher_to", dgwVoucher.CurrentRow.Index).Value.ToString
        frm.ShowDialog()
    End Sub

    Private Sub txtVoucherNoFrom_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtVoucherNoFrom.KeyPress
        ' Accepts only digits (48 to 57), '-' (45), '.' (46) and Backspace (8). Every other key is
        ' swallowed.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 45 And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub txtVoucherNoTo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtVoucherNoTo.KeyPress
        ' Uses the same key filter as the From box.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 45 And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub chkExpiryDate_CheckedChanged(sender As Object, e As EventArgs) Handles chkExpiryDate.CheckedChanged
        ' Checking the box sets the expiry to the current time. Unchecking stores 1900-01-01,
        ' which a later row click reads back as unchecked because its year is not above 2010.
        If chkExpiryDate.Checked Then
            dtpExpiryDate.Value = Date.Now
        Else
            dtpExpiryDate.Value = CDate("1900-01-01 00:00:00")
        End If
    End Sub
End Class
