''' <summary>
''' Lists every commission history row newest first in a read-only four-column grid: the load
''' handler rebuilds the columns, then loadCommList reads the joined rows and appends them in query
''' order.
''' </summary>
Public Class frmCommList3x
    Private Sub frmCommList_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        dgwCommList.Columns.Clear()
        ' Columns and rows are cleared so the grid holds only what this load adds.
        dgwCommList.Rows.Clear()
        dgwCommList.Columns.Add("Customer", "Customer")
        dgwCommList.Columns(0).Width = 100
        dgwCommList.Columns(0).ReadOnly = True
        dgwCommList.Columns.Add("Value", "Value")
        dgwCommList.Columns(1).Width = 40
        dgwCommList.Columns(1).ReadOnly = True
        dgwCommList.Columns.Add("Time", "Time")
        dgwCommList.Columns(2).Width = 130
        dgwCommList.Columns(2).ReadOnly = True
        dgwCommList.Columns.Add("Remark", "Remark")
        dgwCommList.Columns(3).Width = 130
        dgwCommList.Columns(3).ReadOnly = True

        loadCommList()
    End Sub

    Private Sub loadCommList()
        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        ' The left join keeps history rows whose receiver has no customer record; their comname is
        ' DBNull and becomes an empty string.
        cmd.CommandText = "select c.comname, amount_given, date_obtain, ach.remark from affiliate_commission_history ach left join customer c on c.customeruuid = ach.receiver_uuid order by ach.date_obtain desc;"
        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader
        While reader.Read
            ' Array order must match the Customer, Value, Time and Remark columns added in the
            ' load handler.
            Dim dr() As String = {reader.Item("comname").ToString, reader.Item("amount_given").ToString, reader.Item("date_obtain").ToString, reader.Item("remark").ToString}

            dgwCommList.Rows.Add(dr)
        End While
        reader.Close()
        cmd.Connection.Close()
    End Sub
End Class
