''' <summary>
''' Reads the company's fiscal start and end from companyinfo for WELSALIX3x.companyid when an
''' instance is constructed, and exposes them read-only. extendFiscalYear works from those loaded
''' dates. Once the stored end has passed and the user confirms, it rolls the period forward in
''' whole-period steps and writes the new bounds back.
''' </summary>
Public Class clsFiscal
    Dim fiscal_start As Date
    Dim fiscal_end As Date
    ''' <summary>
    ''' Holds the day after fiscal_end, used as the exclusive end when months are counted.
    ''' </summary>
    Dim fiscal_end_1 As Date
   
    Dim new_fiscal_start As Date
    Dim new_fiscal_end As Date


    Sub New()
        Dim sql As String
        sql = "select comfiscalstart, comfiscalend from companyinfo where companyid = @companyid;"
        Dim cmd = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim reader As SqlClient.SqlDataReader
        reader = cmd.ExecuteReader()
        ' A value that fails to parse becomes Date.MinValue, and if several rows match, the last
        ' one read wins.
        While reader.Read()
            Try
                Date.TryParse(reader("comfiscalstart").ToString, fiscal_start)
            Catch ex As Exception
            End Try
            Try
                Date.TryParse(reader("comfiscalend").ToString, fiscal_end)
                fiscal_end_1 = fiscal_end.AddDays(1)
            Catch ex As Exception
            End Try
        End While
        cmd.Connection.Close()
    End Sub
    Public ReadOnly Property fiscalStart As Date
        Get
            Return fiscal_start
        End Get
    End Property
    Public ReadOnly Property fiscalEnd As Date
        Get
            Return fiscal_end
        End Get
    End Property

    Sub extendFiscalYear()
        ' For a January 1 to December 31 period, fiscal_end_1 is the next January 1 and monthdiff
        ' is 12. Both bounds then shift 12 months at a time until the later one passes now, and
        ' one day is taken off to give an inclusive end. new_end_date holds the new start and
        ' new_start_date holds the new end.
        Dim monthdiff As Integer = DateDiff(DateInterval.Month, fiscal_start, fiscal_end_1)
        Dim new_start_date As Date = fiscal_end_1
        Dim new_end_date As Date = fiscal_start

        While new_start_date < Date.Now And monthdiff > 0
            new_end_date = new_end_date.AddMonths(monthdiff)
            new_start_date = new_start_date.AddMonths(monthdiff)
        End While
        If monthdiff > 0 Then
            new_start_date = new_start_date.AddDays(-1)
        End If
        ' The prompt appears only after the stored end has passed, and the dates are written as
        ' date-only text.
        If fiscal_end < Date.Now Then
            Dim updatefiscalyear As MsgBoxResult
            updatefiscalyear = MessageBox.Show("Fiscal year will be updated to " & new_end_date.ToString("yyyy-MM-dd") & " - " & new_start_date.ToString("yyyy-MM-dd"), "Fiscal Year", MessageBoxButtons.YesNo)
            If updatefiscalyear = MsgBoxResult.Yes Then
                Dim sql = "update companyinfo set comfiscalstart='" & new_end_date.ToString("yyyy-MM-dd") & "', comfiscalend='" & new_start_date.ToString("yyyy-MM-dd") & "' where companyid = @companyid;"
                Dim cmd = getCmd()
                cmd.Connection.Open()
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                cmd.ExecuteNonQuery()
                cmd.Connection.Close()
            End If
        End If
    End Sub

End Class
