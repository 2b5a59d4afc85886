' Builds general-ledger balance reports as DataTables, one row per GL account, with columns bal0,
' bal1, … each summing cr minus dr over one period counted back from to_date. Both report
' functions follow the same path: open the command's connection, read the company's fiscal-year
' end from companyinfo, build one conditional SUM column per period (calendar months or fiscal
' years), then run one grouped query over generalledger joined to glacc on that same command. The
' extra column ydr sums the whole span the period columns cover. One function reports a single
' account by uuid; the other filters by account types, which addInParams turns into command
' parameters.
Imports JalveRio.modGlobals

Imports MySql.Data.MySqlClient
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class clsReportDB



    ''' <summary>
    ''' Returns cr minus dr sums for the single account glaccuuid. format picks "Compare Month" or
    ''' "Compare Year", and month is the number of period columns. Any other format, or month below
    ''' 1, leaves where empty, so an empty DataTable comes back without the ledger query being run.
    ''' </summary>
    Function glReport_cr_minus_dr_glaccuuid(to_date As DateTime, format As String, month As Integer, glaccuuid As String) As DataTable

        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()
        ' Only endmonth and enddate are used below; they fix the day each fiscal year ends.
        Dim q_str As String = "SELECT DATEPART(month,comfiscalstart) AS startmonth, DATEPART(month,comfiscalend) AS endmonth, DATEPART(day,comfiscalstart) AS startdate, DATEPART(day,comfiscalend) AS enddate FROM companyinfo WHERE companyid='" & WELSALIX3x.companyid & "'"
        q_str = ixlavel.tsql_mysql.t_my_select(q_str)
        cmd.CommandText = q_str
        Dim MyDR As SqlDataReader = cmd.ExecuteReader()
        ' Read is called once and its result is not checked. Only the Compare Year branch reads
        ' the columns, so that branch fails if companyinfo has no row for the company.
        MyDR.Read()

        Dim days As String = ""
        Dim where As String = ""

        If format = "Compare Month" Then

            For i As Integer = 0 To month - 1

                If i = 0 Then
                    ' Column 0 is the current month to date, from the first of to_date's month
                    ' through to_date. For example, to_date 2024-03-15 gives 2024-03-01 00:00:00
                    ' to 2024-03-15 23:59:59.
                    days += "SUM(CASE WHEN refdate BETWEEN '" & to_date.ToString("yyyy-MM-01 00:00:00") & "' AND '" & to_date.ToString("yyyy-MM-dd 23:59:59") & "' THEN a.cr-a.dr ELSE 0 END) AS bal" & i.ToString & ", "
                Else
                    Dim date1 As DateTime = to_date.AddMonths(-1 * i)
                    ' Later columns are whole months: the first day of the month i months back,
                    ' then one month ahead less one day for its last day. For example, i = 1 from
                    ' 2024-03-15 gives 2024-02-01 through 2024-02-29 23:59:59.
                    Dim date1_last As Date = CDate(date1.ToString("yyyy-MM-01"))
                    date1_last = date1_last.AddMonths(1).AddDays(-1)
                    days += "SUM(CASE WHEN refdate BETWEEN '" & date1.ToString("yyyy-MM-01 00:00:00") & "' AND '" & date1_last.ToString("yyyy-MM-dd 23:59:59") & "' THEN a.cr-a.dr ELSE 0 END) AS bal" & i.ToString & ", "
                End If

                ' The where span runs from the first day of the oldest column's month to to_date,
                ' so ydr equals the sum of all bal columns. With month 3 and to_date 2024-03-15 it
                ' is 2024-01-01 to 2024-03-15. Every pass assigns the same value.
                Dim date2 As DateTime = to_date.AddMonths(-1 * (month - 1))
                where = "refdate BETWEEN '" & date2.ToString("yyyy-MM-01 00:00:00") & "' AND '" & to_date.ToString("yyyy-MM-dd 23:59:59") & "'"
            Next

        ElseIf format = "Compare Year" Then

            Dim startdate As String = ""
            Dim enddate As String = ""
            Dim date1 As DateTime
            Dim year_last As DateTime
            Dim fiscal_start As String
            Dim fiscal_end As String


            For i As Integer = 0 To month - 1

                If i = 0 Then
                    ' If to_date's month is past the fiscal end month, the current fiscal year
                    ' began the day after that end in to_date's year; otherwise it began in the
                    ' year before. For example, with end 06-30, to_date 2024-09-10 gives
                    ' 2024-07-01, and to_date 2024-03-15 gives 2023-07-01.
                    If to_date.Month > MyDR("endmonth") Then
                        fiscal_start = (to_date.Year - i).ToString & "-" & MyDR("endmonth").ToString.PadLeft(2, "0") & "-" & MyDR("enddate")
                        date1 = Date.ParseExact(fiscal_start, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                        date1 = date1.AddDays(1)
                        startdate = date1.ToString("yyyy-MM-dd 00:00:00")
                    Else
                        fiscal_start = (to_date.Year - i - 1).ToString & "-" & MyDR("endmonth").ToString.PadLeft(2, "0") & "-" & MyDR("enddate")
                        date1 = Date.ParseExact(fiscal_start, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                        date1 = date1.AddDays(1)
                        startdate = date1.ToString("yyyy-MM-dd 00:00:00")
                    End If
                    ' Column 0 is the fiscal year to date, ending at to_date rather than at the
                    ' fiscal end.
                    enddate = to_date.ToString("yyyy-MM-dd 23:59:59")

                    days += "SUM(CASE WHEN refdate BETWEEN '" & startdate & "' AND '" & enddate & "' THEN a.cr-a.dr ELSE 0 END) AS bal" & i.ToString & ", "
                Else

                    ' Column i covers the whole fiscal year i years back, from the day after one
                    ' fiscal end through the next fiscal end. With end 12-31 and to_date
                    ' 2024-03-15, i = 1 takes the Else branch and gives 2023-01-01 to 2023-12-31
                    ' 23:59:59.
                    If to_date.Month > MyDR("endmonth") Then
                        fiscal_start = (to_date.Year - i).ToString & "-" & MyDR("endmonth").ToString.PadLeft(2, "0") & "-" & MyDR("enddate")
                        date1 = Date.ParseExact(fiscal_start, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                        date1 = date1.AddDays(1)
                        startdate = date1.ToString("yyyy-MM-dd 00:00:00")
                        fiscal_end = (to_date.Year - i + 1).ToString & "-" & MyDR("endmonth").ToString.PadLeft(2, "0") & "-" & MyDR("enddate")
                        year_last = Date.ParseExact(fiscal_end, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                        enddate = year_last.ToString("yyyy-MM-dd 23:59:59")
                    Else
                        fiscal_start = (to_date.Year - i - 1).ToString & "-" & MyDR("endmonth").ToString.PadLeft(2, "0") & "-" & MyDR("enddate")
                        date1 = Date.ParseExact(fiscal_start, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                        date1 = date1.AddDays(1)
                        startdate = date1.ToString("yyyy-MM-dd 00:00:00")
                        fiscal_end = (to_date.Year - i).ToString & "-" & MyDR("endmonth").ToString.PadLeft(2, "0") & "-" & MyDR("enddate")
                        year_last = Date.ParseExact(fiscal_end, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                        enddate = year_last.ToString("yyyy-MM-dd 23:59:59")
                    End If

                    days += "SUM(CASE WHEN refdate BETWEEN '" & startdate & "' AND '" & enddate & "' THEN a.cr-a.dr ELSE 0 END) AS bal" & i.ToString & ", "

                End If

            Next

            ' The where span starts at the beginning of the oldest column's fiscal year, month
            ' minus 1 years before the current one, and ends at to_date. With end 12-31, to_date
            ' 2024-03-15 and month 2, it is 2023-01-01 to 2024-03-15 23:59:59.
            If to_date.Month > MyDR("endmonth") Then
                fiscal_start = (to_date.Year - month + 1).ToString & "-" & MyDR("endmonth").ToString.PadLeft(2, "0") & "-" & MyDR("enddate")
                date1 = Date.ParseExact(fiscal_start, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                date1 = date1.AddDays(1)
                startdate = date1.ToString("yyyy-MM-dd 00:00:00")
            Else

                fiscal_start = (to_date.Year - month).ToString & "-" & MyDR("endmonth").ToString.PadLeft(2, "0") & "-" & MyDR("enddate")
                date1 = Date.ParseExact(fiscal_start, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                date1 = date1.AddDays(1)
                startdate = date1.ToString("yyyy-MM-dd 00:00:00")
            End If

            enddate = to_date.ToString("yyyy-MM-dd")

            where = "refdate BETWEEN '" & startdate & "' AND '" & enddate & " 23:59:59'"
        End If

        ' The fiscal reader has to be closed before the same command runs the ledger query,
        ' because by default a connection allows only one open reader.
        MyDR.Close()

        Dim dt As New DataTable

        If where <> "" Then

            ' Every bal column is a conditional SUM, so one pass over the ledger fills all
            ' columns. The outer where keeps only rows inside the overall span. Rows whose offline
            ' value is '3' are left out.
            Dim str As String = "SELECT " & days & " SUM(CASE WHEN " & where & " THEN a.cr-a.dr ELSE 0 END) AS ydr, b.GLacc,b.accdesc,a.glaccuuid FROM generalledger a LEFT JOIN glacc b ON(b.glaccuuid=a.glaccuuid AND a.companyid=b.companyid) WHERE a.companyid=@companyid AND a.glaccuuid = @glaccuuid and (a.offline is null or a.offline != '3') and " & where & " GROUP BY a.glaccuuid, b.accdesc, b.GLacc ORDER BY GLacc;"

            cmd.CommandText = str
            ' The company id and account uuid go in as parameters; a null value is sent as an
            ' empty string.
            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            cmd.Parameters.AddWithValue("@glaccuuid", If(glaccuuid, ""))

            Dim dr As SqlDataReader = cmd.ExecuteReader()

            ' Load reads the whole result before the connection is closed below.
            dt.Load(dr)
        End If

        cmd.Connection.Close()
        Return dt

    End Function

    ''' <summary>
    ''' Same report as above, but for every account whose glacc type id appears in acctypeid_csv.
    ''' Each account gives one row, ordered by GLacc.
    ''' </summary>
    Function glReport_cr_minus_dr(to_date As DateTime, format As String, month As Integer, acctypeid_csv As String) As DataTable

        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()
        Dim q_str As String = "SELECT DATEPART(month,comfiscalstart) AS startmonth, DATEPART(month,comfiscalend) AS endmonth, DATEPART(day,comfiscalstart) AS startdate, DATEPART(day,comfiscalend) AS enddate FROM companyinfo WHERE companyid='" & WELSALIX3x.companyid & "'"
        q_str = ixlavel.tsql_mysql.t_my_select(q_str)
        cmd.CommandText = q_str
        Dim MyDR As SqlDataReader = cmd.ExecuteReader()
        MyDR.Read()

        Dim days As String = ""
        Dim where As String = ""

        If format = "Compare Month" Then

            For i As Integer = 0 To month - 1

                If i = 0 Then
                    days += "SUM(CASE WHEN refdate BETWEEN '" & to_date.ToString("yyyy-MM-01 00:00:00") & "' AND '" & to_date.ToString("yyyy-MM-dd 23:59:59") & "' THEN a.cr-a.dr ELSE 0 END) AS bal" & i.ToString & ", "
                Else
                    Dim date1 As DateTime = to_date.AddMonths(-1 * i)
                    Dim date1_last As Date = CDate(date1.ToString("yyyy-MM-01"))
                    date1_last = date1_last.AddMonths(1).AddDays(-1)
                    days += "SUM(CASE WHEN refdate BETWEEN '" & date1.ToString("yyyy-MM-01 00:00:00") & "' AND '" & date1_last.ToString("yyyy-MM-dd 23:59:59") & "' THEN a.cr-a.dr ELSE 0 END) AS bal" & i.ToString & ", "
                End If

                Dim date2 As DateTime = to_date.AddMonths(-1 * (month - 1))
                where = "refdate BETWEEN '" & date2.ToString("yyyy-MM-01 00:00:00") & "' AND '" & to_date.ToString("yyyy-MM-dd 23:59:59") & "'"
            Next

        ElseIf format = "Compare Year" Then

            Dim startdate As String = ""
            Dim enddate As String = ""
            Dim date1 As DateTime
            Dim year_last As DateTime
            Dim fiscal_start As String
            Dim fiscal_end As String


            For i As Integer = 0 To month - 1

                If i = 0 Then
                    If to_date.Month > MyDR("endmonth") Then
                        ' PadLeft on the day makes the text fit the two-digit "dd" that ParseExact
                        ' demands; for example, day 5 becomes "05".
                        fiscal_start = (to_date.Year - i).ToString & "-" & MyDR("endmonth").ToString.PadLeft(2, "0") & "-" & MyDR("enddate").ToString.PadLeft(2, "0")
                        date1 = Date.ParseExact(fiscal_start, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                        date1 = date1.AddDays(1)
                        startdate = date1.ToString("yyyy-MM-dd 00:00:00")
                    Else
                        fiscal_start = (to_date.Year - i - 1).ToString & "-" & MyDR("endmonth").ToString.PadLeft(2, "0") & "-" & MyDR("enddate").ToString.PadLeft(2, "0")
                        date1 = Date.ParseExact(fiscal_start, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                        date1 = date1.AddDays(1)
                        startdate = date1.ToString("yyyy-MM-dd 00:00:00")
                    End If
                    enddate = to_date.ToString("yyyy-MM-dd 23:59:59")

                    days += "SUM(CASE WHEN refdate BETWEEN '" & startdate & "' AND '" & enddate & "' THEN a.cr-a.dr ELSE 0 END) AS bal" & i.ToString & ", "
                Else

                    If to_date.Month > MyDR("endmonth") Then
                        fiscal_start = (to_date.Year - i).ToString & "-" & MyDR("endmonth").ToString.PadLeft(2, "0") & "-" & MyDR("enddate").ToString.PadLeft(2, "0")
                        date1 = Date.ParseExact(fiscal_start, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                        date1 = date1.AddDays(1)
                        startdate = date1.ToString("yyyy-MM-dd 00:00:00")
                        fiscal_end = (to_date.Year - i + 1).ToString & "-" & MyDR("endmonth").ToString.PadLeft(2, "0") & "-" & MyDR("enddate").ToString.PadLeft(2, "0")
                        year_last = Date.ParseExact(fiscal_end, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                        enddate = year_last.ToString("yyyy-MM-dd 23:59:59")
                    Else
                        fiscal_start = (to_date.Year - i - 1).ToString & "-" & MyDR("endmonth").ToString.PadLeft(2, "0") & "-" & MyDR("enddate").ToString.PadLeft(2, "0")
                        date1 = Date.ParseExact(fiscal_start, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                        date1 = date1.AddDays(1)
                        startdate = date1.ToString("yyyy-MM-dd 00:00:00")
                        fiscal_end = (to_date.Year - i).ToString & "-" & MyDR("endmonth").ToString.PadLeft(2, "0") & "-" & MyDR("enddate").ToString.PadLeft(2, "0")
                        year_last = Date.ParseExact(fiscal_end, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                        enddate = year_last.ToString("yyyy-MM-dd 23:59:59")
                    End If

                    days += "SUM(CASE WHEN refdate BETWEEN '" & startdate & "' AND '" & enddate & "' THEN a.cr-a.dr ELSE 0 END) AS bal" & i.ToString & ", "

                End If

            Next

            If to_date.Month > MyDR("endmonth") Then
                fiscal_start = (to_date.Year - month + 1).ToString & "-" & MyDR("endmonth").ToString.PadLeft(2, "0") & "-" & MyDR("enddate").ToString.PadLeft(2, "0")
                date1 = Date.ParseExact(fiscal_start, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                date1 = date1.AddDays(1)
                startdate = date1.ToString("yyyy-MM-dd 00:00:00")
            Else

                fiscal_start = (to_date.Year - month).ToString & "-" & MyDR("endmonth").ToString.PadLeft(2, "0") & "-" & MyDR("enddate").ToString.PadLeft(2, "0")
                date1 = Date.ParseExact(fiscal_start, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                date1 = date1.AddDays(1)
                startdate = date1.ToString("yyyy-MM-dd 00:00:00")
            End If

            enddate = to_date.ToString("yyyy-MM-dd")

            where = "refdate BETWEEN '" & startdate & "' AND '" & enddate & " 23:59:59'"
        End If

        MyDR.Close()

        Dim dt As New DataTable

        If where <> "" Then

            ' The type ids must be added as parameters before the command text that names them
            ' runs.
            Dim acctypeid_params As String = addInParams(cmd, "acctypeid", acctypeid_csv)

            ' The type filter is on b, so ledger rows with no matching glacc row drop out even
            ' though the join is a LEFT JOIN.
            Dim str As String = "SELECT " & days & " SUM(CASE WHEN " & where & " THEN a.cr-a.dr ELSE 0 END) AS ydr, b.GLacc,b.accdesc,a.glaccuuid FROM generalledger a LEFT JOIN glacc b ON(b.glaccuuid=a.glaccuuid AND a.companyid=b.companyid) WHERE a.companyid=@companyid AND b.acctypeid IN(" & acctypeid_params & ") and (a.offline is null or a.offline != '3') and " & where & " GROUP BY a.glaccuuid, b.accdesc, b.GLacc  ORDER BY GLacc;"

            cmd.CommandText = str
            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))

            Dim dr As SqlDataReader = cmd.ExecuteReader()

            dt.Load(dr)
        End If

        cmd.Connection.Close()
        Return dt

    End Function

    Private Shared Function addInParams(cmd As SqlCommand, prefix As String, csv As String) As String
        Dim names As New System.Collections.Generic.List(Of String)
        Dim parts As String() = If(csv, "").Split(","c)
        For i As Integer = 0 To parts.Length - 1
            Dim v As String = parts(i).Trim()
            ' A value written as a quoted SQL literal is unwrapped and its doubled quotes are
            ' reduced to one, so the parameter holds the raw text.
            If v.Length >= 2 AndAlso v.StartsWith("'") AndAlso v.EndsWith("'") Then
                v = v.Substring(1, v.Length - 2).Replace("''", "'")
            End If
            If v = "" Then Continue For
            ' The suffix is the part's position in the list, not a running count, so a skipped
            ' empty part leaves a gap in the numbering.
            Dim name As String = "@" & prefix & i.ToString
            cmd.Parameters.AddWithValue(name, v)
            names.Add(name)
        Next
        Return String.Join(",", names)
    End Function

End Class
