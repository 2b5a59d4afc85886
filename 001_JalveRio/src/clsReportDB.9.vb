' Computes one month's completed purchase-order total minus the cost of non-void sales items,
' using a single command whose two scalar queries share the same date-range parameters.
Imports System.Data.SqlClient
Partial Public Class clsReportDB

    Private Function getMonthPOTotal(ByVal toDate As Date, ByVal imonth As Integer) As Double
        Dim results As Double
        Dim command As SqlCommand
        Dim cmdText As String
        Dim dateFrom As Date
        Dim dateTo As Date

        command = getCmd()
        command.Connection.Open()

        ' Keeps toDate's time but moves it to day 1; imonth then steps back whole months, so 0
        ' means toDate's own month and 1 the previous one.
        dateFrom = CDate(toDate.ToString("yyyy-MM-01 HH:mm:ss"))
        dateFrom = dateFrom.AddMonths(imonth * -1)

        ' The range ends on that month's last day, at toDate's time of day.
        dateTo = dateFrom.AddMonths(1).AddDays(-1)

        command.Parameters.AddWithValue("@dateFrom", dateFrom)
        command.Parameters.AddWithValue("@dateTo", dateTo)

        getMonthPOTotal = 0
        cmdText = "select coalesce(sum(totalamount), 0) as totalamount from po where [status] = 'Completed' and podate >= @dateFrom and podate <= @dateTo;"
        command.CommandText = cmdText

        ' If a query fails, its value stays 0 and the subtraction still runs.
        Try
            getMonthPOTotal = Val(command.ExecuteScalar)
        Catch ex As Exception

        End Try

        results = 0
        cmdText = "select coalesce(sum(pd.itemcost * itemqty), 0) as totalcost from pos p left join posdetail pd on pd.posuuid = p.posuuid where p.transdate >= @dateFrom and p.transdate <= @dateTo and (p.void is null or p.void != '1');"
        command.CommandText = cmdText
        Try
            results = Val(command.ExecuteScalar)
        Catch ex As Exception

        End Try

        command.Connection.Close()

        Return getMonthPOTotal - results

    End Function

End Class
