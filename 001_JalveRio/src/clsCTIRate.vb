' Reads the voip rate table in three ways: its distinct comment values, used as countries; the
' distinct patterns under one comment; and the price of a call, taken from the longest pattern
' that is a prefix of the dialled number.
Imports System.Data.SqlClient
Public Class clsCTIRate

    Public Function getUniqueCountry() As String()
        Dim cmd As SqlCommand = getCmd()

        Dim country_length As Integer
        Dim x As Integer

        ' Both queries share one open connection. The first counts the distinct comments so the
        ' array can be sized, and the second reads them. With zero rows the array gets upper bound
        ' -1 and comes back empty.
        cmd.Connection.Open()
        cmd.CommandText = "select count(country) from (Select comment as country from rate_voip group by comment) a;"
        country_length = cmd.ExecuteScalar
        cmd.CommandText = "Select comment as country from rate_voip group by comment"
        Dim rd As SqlDataReader = cmd.ExecuteReader


        Dim country(country_length - 1) As String
        x = 0
        While rd.Read
            country(x) = rd.Item("country").ToString
            x += 1
        End While
        rd.Close()
        cmd.Connection.Close()
        Return country

    End Function

    Public Function getUniquePattern(ByVal country As String) As String()
        Dim cmd As SqlCommand = getCmd()

        Dim pattern_length As Integer
        Dim x As Integer

        cmd.Connection.Open()
        ' Counting the groups of patterns for this comment gives the same number of rows that the
        ' next query returns.
        cmd.CommandText = "select count(pattern_count) from (Select count(pattern) as pattern_count from rate_voip where comment=@country group by pattern) a"
        cmd.Parameters.AddWithValue("@country", If(country, ""))
        pattern_length = Val(cmd.ExecuteScalar)
        cmd.CommandText = "Select pattern from rate_voip where comment=@country group by pattern"
        Dim rd As SqlDataReader = cmd.ExecuteReader


        Dim pattern(pattern_length - 1) As String
        x = 0
        While rd.Read
            pattern(x) = rd.Item("pattern").ToString
            x += 1
        End While
        rd.Close()
        cmd.Connection.Close()
        Return pattern

    End Function

    Public Function calculateCustomerRate(ByVal destination As String, ByVal duration As Integer) As String
        Dim strSQL As String = ""
        Dim cost As String = ""
        Dim adp As SqlDataAdapter
        Dim dt As DataTable
        Dim rate_per_min As Decimal
        ' LIKE pattern + '%' keeps every pattern that is a prefix of the destination, and top(1)
        ' with the length sort picks the longest one. At least one pattern must match, because
        ' dt(0) is read directly.
        strSQL = "SELECT top(1) pattern, [COMMENT], block, cost FROM rate_voip WHERE @destination like pattern + '%' ORDER BY len(pattern) DESC;"

        adp = getAdp(strSQL)
        adp.SelectCommand.Parameters.AddWithValue("@destination", If(destination, ""))
        dt = New DataTable
        adp.Fill(dt)


        ' Example: block 6 and cost 0.10 give rate_per_min 10. A 20-second call is ceil(20/6)=4
        ' blocks times 0.10/10, so the method returns "0.04~~" followed by the comment.
        rate_per_min = 60 / Val(dt(0)("block").ToString())
        cost = (Math.Ceiling(duration / Val(dt(0)("block").ToString())) * (Val(dt(0)("cost").ToString) / rate_per_min)).ToString("0.00")

        Return cost & "~~" & dt(0)("comment").ToString()

    End Function

End Class
