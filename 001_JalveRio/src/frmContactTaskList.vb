''' <summary>
''' Shows a company's contact tasks in a grid, filtered by subject, customer name, a selected
''' customer and a task-date range. The form's Load handler and the Search button both call
''' populateContactList, which rebuilds the grid's columns and rows from the contacthistory_task
''' table on each call. Both the customer search dialog and the reset routine write to
''' txtCustomer.Tag, and the next grid load reads it as an exact customer filter. After loading, the
''' grid re-selects the row whose task_uuid matches selectedtaskeuuid, if that field is set.
''' </summary>
Public Class frmContactTaskList

    ''' <summary>
    ''' When not empty, the grid moves its current cell to the row with this task_uuid after each
    ''' reload.
    ''' </summary>
    Private selectedtaskeuuid As String = ""
    Private Sub frmContactTaskList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Takes the form's always-on-top setting from the shared WELSALIXAdmin3x value.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Call populateContactList()
    End Sub
    ''' <summary>
    ''' An empty string skips a text filter. A date left as Nothing has year 1, so the year check
    ''' below skips it.
    ''' </summary>
    Private Sub populateContactList(Optional subject As String = "", Optional dateFrom As Date = Nothing, Optional dateTo As Date = Nothing, Optional Customer As String = "")
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim qry As String

        ' Columns are cleared as well as rows, so repeated searches do not add duplicate columns.
        dgwContactList.Rows.Clear()
        dgwContactList.Columns.Clear()
        dgwContactList.Columns.Add("task_uuid", "task_uuid")
        dgwContactList.Columns.Add("task_id", "task_id")
        dgwContactList.Columns.Add("subject", "subject")
        dgwContactList.Columns.Add("comname", "comname")
        dgwContactList.Columns.Add("status", "status")
        dgwContactList.Columns.Add("task_date", "task_date")
        dgwContactList.Columns.Add("duedate", "duedate")
        dgwContactList.Columns.Add("task_location", "task_location")
        dgwContactList.Columns.Add("task_transport", "task_transport")
        cmd = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.Clear()

        ' Collects extra " and ..." clauses, which are appended after the companyid condition.
        qry = ""
        If subject <> "" Then
            qry = qry & " and h.subject like @subject "
            ' For example, the subject "pump" becomes "%pump%" and matches any subject containing
            ' it.
            cmd.Parameters.AddWithValue("@subject", "%" & subject & "%")
        End If
        If Customer <> "" Then
            qry = qry & " and c.comname like @comname "
            cmd.Parameters.AddWithValue("@comname", "%" & Customer & "%")
        End If
        ' The Tag holds the uuid from the customer search dialog. It filters on an exact match and
        ' can be combined with the name filter.
        If txtCustomer.Tag IsNot Nothing Then
            If txtCustomer.Tag <> "" Then
                qry = qry & " and c.customeruuid = @customeruuid "
                cmd.Parameters.AddWithValue("@customeruuid", CStr(txtCustomer.Tag))
            End If
        End If
        ' Only dates after 2010 filter. A from-date of 2024-03-05 14:30 becomes '2024-03-05
        ' 00:00:00', so the whole first day is included.
        If dateFrom.ToString() <> "" And dateFrom.Year > "2010" Then
            qry = qry & " and h.task_date >= '" & dateFrom.ToString("yyyy-MM-dd 00:00:00") & "' "
        End If
        If dateTo.ToString() <> "" And dateTo.Year > "2010" Then
            ' The end date is widened to 23:59:59, so tasks on the last day are included.
            qry = qry & " and h.task_date <= '" & dateTo.ToString("yyyy-MM-dd 23:59:59") & "' "
        End If

        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        ' The left join keeps tasks with no customer, which show an empty comname. Rows with
        ' offline '3' are excluded, while rows with a null offline are kept.
        cmd.CommandText = "select h.task_uuid, h.task_id, h.subject, c.comname, h.status, h.task_date, h.duedate, h.task_location, h.task_transport " & _
                         "from contacthistory_task h left join customer c on c.customeruuid = h.customeruuid  " & _
                         " where h.companyid = @companyid " & qry & " and (h.offline != '3' or h.offline is null);"
        dr = cmd.ExecuteReader
        Do While dr.Read
            ' Values are added in the same order as the columns created above.
            Dim rowValue As String() = {dr("task_uuid").ToString, dr("task_id").ToString, dr("subject").ToString, dr("comname").ToString, dr("status").ToString, dr("task_date").ToString, dr("duedate").ToString, dr("task_location").ToString, dr("task_transport").ToString}
            dgwContactList.Rows.Add(rowValue)
        Loop
        dr.Close()
        cmd.Connection.Close()

        dgwContactList.Columns("task_uuid").HeaderText = "task_uuid"
        dgwContactList.Columns("task_uuid").ReadOnly = True
        dgwContactList.Columns("task_uuid").Visible = False

        dgwContactList.Columns("task_id").HeaderText = "task_id"
        dgwContactList.Columns("task_id").ReadOnly = True
        dgwContactList.Columns("task_id").Visible = False

        dgwContactList.Columns("comname").HeaderText = "Customer"
        dgwContactList.Columns("comname").Width = 100
        dgwContactList.Columns("comname").ReadOnly = True

        dgwContactList.Columns("status").HeaderText = "Status "
        dgwContactList.Columns("status").Width = 150
        dgwContactList.Columns("status").ReadOnly = True

        dgwContactList.Columns("task_date").HeaderText = "Task_date"
        dgwContactList.Columns("task_date").Width = 150
        dgwContactList.Columns("task_date").ReadOnly = True

        dgwContactList.Columns("duedate").HeaderText = "Duedate"
        dgwContactList.Columns("duedate").Width = 100
        dgwContactList.Columns("duedate").ReadOnly = True

        dgwContactList.Columns("task_location").HeaderText = "Task_location"
        dgwContactList.Columns("task_location").Width = 100
        dgwContactList.Columns("task_location").ReadOnly = True

        dgwContactList.Columns("task_transport").HeaderText = "Task_transport"
        dgwContactList.Columns("task_transport").Width = 100
        dgwContactList.Columns("task_transport").ReadOnly = True

        ' Compares trimmed uuids and stops at the first matching row.
        If selectedtaskeuuid <> "" Then
            For i As Integer = 0 To dgwContactList.RowCount - 1
                If Trim(dgwContactList("task_uuid", i).Value.ToString) = selectedtaskeuuid Then
                    dgwContactList.CurrentCell = dgwContactList.Rows(i).Cells(1)
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' The date pickers always hold a value, so the range filter applies whenever their year is
        ' after 2010.
        populateContactList(txtSubject.Text, dtpReceiptFrom.Value, dtpReceiptto.Value, txtCustomer1.Text)
    End Sub

    Private Sub btnSearchCustomer_Click(sender As Object, e As EventArgs) Handles btnSearchCustomer.Click
        Dim tmpCode As String

        ' The dialog is modal. Its customername and customeruuid are read after it closes.
        frmSearchCustomer3x.ShowDialog()
        txtCustomer.Text = frmSearchCustomer3x.customername
        tmpCode = frmSearchCustomer3x.customeruuid
        txtCustomer.Tag = tmpCode

    End Sub

    Private Sub clear()
        txtSubject.Text = ""
        ' Both dates reset to today, so the next search returns only today's tasks unless the
        ' dates are changed.
        dtpReceiptFrom.Value = Date.Now
        dtpReceiptto.Value = Date.Now
        ' An empty Tag turns off the exact-customer filter. The grid keeps its rows until the next
        ' search.
        txtCustomer.Tag = ""
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        clear()
    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub

End Class
