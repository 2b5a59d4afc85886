Imports System.Data.SqlClient

''' <summary>
''' Customer picker. The caller may preset customeruuid and customername; after the dialog closes
''' it reads customeruuid, customername, phone_no and focusRW (the chosen row, Nothing when none
''' was chosen), or the rows selected in gvCustomer. Cancel keeps the preset values, Clear empties
''' them. newClicked tells that a customer was added from here, so the caller reloads its list.
''' </summary>
Public Class frmSearchCustomer3x

    Public customeruuid As String = ""
    Public customername As String = ""
    Public phone_no As String = ""
    Public focusRW As DataRowView = Nothing
    Public newClicked As Boolean = False
    Public sourceForm As String = ""

    Private Sub frmSearchCustomer3x_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' The default instance is shown again and again, so each showing starts afresh.
        If Not Me.Visible Then Exit Sub
        TopMost = WELSALIXAdmin3x.varTopMost
        focusRW = Nothing
        txtSearch.Text = ""
        populateCustomer()
        txtSearch.Focus()
    End Sub

    Private Sub populateCustomer()
        Try
            Dim query As String = "Select c.customeruuid, c.comname, c.contact_person, c.office_no, c.email, c.custom_member_no, c.ic, c.add1, c.add2, c.add3, c.add4, c.postcode, c.city, c.state, c.country From customer c where (DATEPART(year, c.datedelete) < 2010 or c.datedelete is null) and (c.[status] = '' or c.[status] is null or c.[status] = 'Active')"
            If txtSearch.Text.Trim <> "" Then
                query &= " and (c.comname like @search or c.office_no like @search or c.email like @search or c.custom_member_no like @search or c.contact_person like @search)"
            End If
            query &= " order by c.comname"
            Dim adp As SqlDataAdapter = getAdp(query)
            adp.SelectCommand.Parameters.AddWithValue("@search", "%" & txtSearch.Text.Trim & "%")
            Dim dt As New DataTable
            adp.Fill(dt)
            gcCustomer.DataSource = dt
            If gvCustomer.Columns("customeruuid") IsNot Nothing Then gvCustomer.Columns("customeruuid").Visible = False

            ' Opens on the customer the caller preset.
            If customeruuid <> "" Then
                For i As Integer = 0 To gvCustomer.RowCount - 1
                    Dim rw As DataRowView = gvCustomer.GetRow(i)
                    If rw IsNot Nothing AndAlso rw("customeruuid").ToString = customeruuid Then
                        gvCustomer.ClearSelection()
                        gvCustomer.FocusedRowHandle = i
                        gvCustomer.SelectRow(i)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        populateCustomer()
    End Sub

    Private Sub selectFocused()
        Dim rw As DataRowView = TryCast(gvCustomer.GetFocusedRow, DataRowView)
        If rw Is Nothing Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("No contact selected.", 1000)
            Exit Sub
        End If
        focusRW = rw
        customeruuid = rw("customeruuid").ToString
        customername = rw("comname").ToString
        phone_no = rw("office_no").ToString
        If sourceForm = "frmOptoJobSheet" Then
            frmOptoJobSheet.customeruuid = customeruuid
            frmOptoJobSheet.customerName = customername
        End If
        Me.Close()
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        selectFocused()
    End Sub

    Private Sub gvCustomer_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gvCustomer.DoubleClick
        selectFocused()
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ' The new customer is added through the contact form; when it was saved it becomes the choice.
        Dim frmEdit As New frmContactEdit4x
        frmEdit.selectedCustomeruuid = ""
        frmEdit.ShowDialog()
        newClicked = True
        If frmEdit.selectedCustomeruuid <> "" Then
            customeruuid = frmEdit.selectedCustomeruuid
        End If
        populateCustomer()
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        customeruuid = ""
        customername = ""
        phone_no = ""
        focusRW = Nothing
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
