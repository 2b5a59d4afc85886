' Stands in for Microsoft SQL Server: its built-in functions and conversions, bound into SQLite as tsql_* functions.
Imports System.Data.SQLite
Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>One SQLite scalar function backed by a .NET delegate.</summary>
Public Class TsqlFunction
    Inherits SQLiteFunction
    Private ReadOnly mFn As Func(Of Object(), Object)

    Public Sub New(ByVal fn As Func(Of Object(), Object))
        mFn = fn
    End Sub

    <ThreadStatic> Public Shared LastError As TsqlException

    Public Overrides Function Invoke(ByVal args As Object()) As Object
        Dim r As Object
        Try
            r = mFn(args)
        Catch ex As TsqlException
            LastError = ex
            Return ex   ' System.Data.SQLite turns a returned exception into an SQLite error
        End Try
        If r Is Nothing Then Return DBNull.Value
        Return r
    End Function
End Class

''' <summary>SQL Server's value rules (dates as text, loose numbers) used by the functions and the result encoder.</summary>
Public Module Tsql
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly DateRx As New Regex("^\d{4}-\d{2}-\d{2}( \d{2}:\d{2}(:\d{2}(\.\d+)?)?)?$")
    Private ReadOnly DateFormats As String() = {"yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyyMMdd", "yyyy/MM/dd", "yyyy/MM/dd HH:mm:ss", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyyMMdd HH:mm:ss", "MM/dd/yyyy", "MM/dd/yyyy HH:mm:ss", "dd MMM yyyy", "MMM d yyyy h:mmtt", "HH:mm:ss", "HH:mm"}

    Public Sub Bind(ByVal conn As SQLiteConnection, ByVal session As Session)
        Add(conn, "tsql_add", 2, Function(a) AddValues(a(0), a(1)))
        Add(conn, "tsql_num", 1, Function(a) ToNumber(a(0)))
        Add(conn, "tsql_store", 2, Function(a) Store(CStr(a(0)), a(1)))
        Add(conn, "tsql_convert", 3, Function(a) Convert(CStr(a(0)), a(1), If(IsNull(a(2)), -1, CInt(a(2)))))
        Add(conn, "tsql_datepart", 2, Function(a) DatePart(CStr(a(0)), a(1)))
        Add(conn, "tsql_datename", 2, Function(a) DateName(CStr(a(0)), a(1)))
        Add(conn, "tsql_dateadd", 3, Function(a) DateAdd(CStr(a(0)), a(1), a(2)))
        Add(conn, "tsql_datediff", 3, Function(a) DateDiff(CStr(a(0)), a(1), a(2)))
        Add(conn, "tsql_charindex", 3, Function(a) CharIndex(a(0), a(1), a(2)))
        Add(conn, "tsql_right", 2, Function(a) If(IsNull(a(0)) OrElse IsNull(a(1)), Nothing, Right(CStr(a(0)), Math.Max(0, CInt(a(1))))))
        Add(conn, "tsql_replicate", 2, Function(a) If(IsNull(a(0)) OrElse IsNull(a(1)), Nothing, String.Concat(Enumerable.Repeat(CStr(a(0)), Math.Max(0, CInt(a(1)))))))
        Add(conn, "tsql_floor", 1, Function(a) If(IsNull(a(0)), Nothing, CObj(Math.Floor(CDbl(ToNumber(a(0)))))))
        Add(conn, "tsql_ceiling", 1, Function(a) If(IsNull(a(0)), Nothing, CObj(Math.Ceiling(CDbl(ToNumber(a(0)))))))
        Add(conn, "tsql_power", 2, Function(a) If(IsNull(a(0)) OrElse IsNull(a(1)), Nothing, CObj(Math.Pow(CDbl(ToNumber(a(0))), CDbl(ToNumber(a(1)))))))
        Add(conn, "tsql_newid", 0, Function(a) Guid.NewGuid().ToString().ToUpperInvariant())
        Add(conn, "tsql_getdate", 0, Function(a) DateText(Now))
        Add(conn, "tsql_identity", 0, Function(a) session.LastIdentity)
        Add(conn, "tsql_spid", 0, Function(a) CLng(session.Spid))
        Add(conn, "tsql_db", 0, Function(a) session.CurrentDb)
        Add(conn, "tsql_typename", 1, Function(a) TypeName(a(0)))
        Add(conn, "tsql_typelen", 1, Function(a) TypeLength(a(0)))
        Add(conn, "tsql_coldefault", 1, Function(a) If(IsNull(a(0)), Nothing, If(CStr(a(0)).Contains("'now'"), "(getdate())", If(IsNumber(ToNumber(a(0))) AndAlso Not CStr(a(0)).StartsWith("'"), "((" & CStr(a(0)) & "))", "(" & CStr(a(0)) & ")"))))
    End Sub

    ''' <summary>INFORMATION_SCHEMA's DATA_TYPE of a declared column type: nvarchar(40) -> nvarchar.</summary>
    Private Function TypeName(ByVal decl As Object) As Object
        Dim t = TypeParts(If(IsNull(decl), "", CStr(decl))).Groups(1).Value
        Return If(t = "integer", "int", t)
    End Function

    ''' <summary>CHARACTER_MAXIMUM_LENGTH: the declared length of a text column, -1 for max.</summary>
    Private Function TypeLength(ByVal decl As Object) As Object
        Dim m = Regex.Match(If(IsNull(decl), "", CStr(decl)).ToLowerInvariant(), "^n?(var)?char\s*\(\s*(-?\d+|max)\s*\)|^(ntext|text)")
        If Not m.Success Then Return Nothing
        If m.Groups(3).Success Then Return If(m.Groups(3).Value = "ntext", 1073741823L, 2147483647L)
        Return If(m.Groups(2).Value = "max", -1L, CLng(m.Groups(2).Value))
    End Function

    Private Sub Add(ByVal conn As SQLiteConnection, ByVal name As String, ByVal argc As Integer, ByVal fn As Func(Of Object(), Object))
        conn.BindFunction(New SQLiteFunctionAttribute(name, argc, FunctionType.Scalar), New TsqlFunction(fn))
    End Sub

    Public Function IsNull(ByVal v As Object) As Boolean
        Return v Is Nothing OrElse TypeOf v Is DBNull
    End Function

    Public Function IsNumber(ByVal v As Object) As Boolean
        Return TypeOf v Is Long OrElse TypeOf v Is Integer OrElse TypeOf v Is Double OrElse TypeOf v Is Decimal OrElse TypeOf v Is Boolean
    End Function

    ''' <summary>Turns numeric text into a number the way SQL Server converts a string operand; '' counts as 0.</summary>
    Public Function ToNumber(ByVal v As Object) As Object
        If Not TypeOf v Is String Then Return v
        Dim s = CStr(v).Trim()
        If s = "" Then Return 0L
        Dim l As Long, d As Double
        If Long.TryParse(s, NumberStyles.Integer, Inv, l) Then Return l
        If Double.TryParse(s, NumberStyles.Float, Inv, d) Then Return d
        Return v
    End Function

    ''' <summary>SQL Server's "+": string + string joins, anything numeric adds; NULL gives NULL.</summary>
    Public Function AddValues(ByVal a As Object, ByVal b As Object) As Object
        If IsNull(a) OrElse IsNull(b) Then Return Nothing
        If TypeOf a Is String AndAlso TypeOf b Is String Then Return CStr(a) & CStr(b)
        Dim x = ToNumber(a), y = ToNumber(b)
        If Not IsNumber(x) OrElse Not IsNumber(y) Then Return CStr(a) & CStr(b)
        If TypeOf x Is Long AndAlso TypeOf y Is Long Then Return CLng(x) + CLng(y)
        Return CDbl(x) + CDbl(y)
    End Function

    Public Function IsDateText(ByVal s As String) As Boolean
        Return s IsNot Nothing AndAlso DateRx.IsMatch(s)
    End Function

    ''' <summary>A date from a stored value: text in the code's formats, or a number of days after 1900-01-01.</summary>
    Public Function ToDate(ByVal v As Object, ByRef d As Date) As Boolean
        If IsNull(v) Then Return False
        If TypeOf v Is Date Then d = CDate(v) : Return True
        If IsNumber(v) Then d = New Date(1900, 1, 1).AddDays(CDbl(v)) : Return True
        Dim s = CStr(v).Trim()
        If s = "" Then d = New Date(1900, 1, 1) : Return True
        If Date.TryParseExact(s, DateFormats, Inv, DateTimeStyles.AllowWhiteSpaces, d) Then Return True
        Return Date.TryParse(s, Inv, DateTimeStyles.AllowWhiteSpaces, d)
    End Function

    ''' <summary>The one text form dates are stored in: yyyy-MM-dd HH:mm:ss, with .fff when there are milliseconds (rounded as datetime does).</summary>
    Public Function DateText(ByVal d As Date) As String
        Dim t300 = Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3, MidpointRounding.AwayFromZero)   ' datetime keeps 1/300 s
        d = d.Date.AddMilliseconds(Math.Round(t300 / 0.3))
        Return d.ToString(If(d.Millisecond = 0, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.fff"), Inv)
    End Function

    Private Function PartName(ByVal p As String) As String
        Select Case p.ToLowerInvariant()
            Case "year", "yy", "yyyy" : Return "year"
            Case "quarter", "qq", "q" : Return "quarter"
            Case "month", "mm", "m" : Return "month"
            Case "dayofyear", "dy", "y" : Return "dayofyear"
            Case "day", "dd", "d" : Return "day"
            Case "week", "wk", "ww" : Return "week"
            Case "weekday", "dw", "w" : Return "weekday"
            Case "hour", "hh" : Return "hour"
            Case "minute", "mi", "n" : Return "minute"
            Case "second", "ss", "s" : Return "second"
            Case "millisecond", "ms" : Return "millisecond"
        End Select
        Throw New TsqlException(155, "'" & p & "' is not a recognized datepart option.")
    End Function

    Public Function DatePart(ByVal part As String, ByVal v As Object) As Object
        Dim d As Date
        If Not ToDate(v, d) Then Return Nothing
        Select Case PartName(part)
            Case "year" : Return CLng(d.Year)
            Case "quarter" : Return CLng((d.Month - 1) \ 3 + 1)
            Case "month" : Return CLng(d.Month)
            Case "dayofyear" : Return CLng(d.DayOfYear)
            Case "day" : Return CLng(d.Day)
            Case "week" : Return CLng(Inv.Calendar.GetWeekOfYear(d, CalendarWeekRule.FirstDay, DayOfWeek.Sunday))
            Case "weekday" : Return CLng(d.DayOfWeek) + 1
            Case "hour" : Return CLng(d.Hour)
            Case "minute" : Return CLng(d.Minute)
            Case "second" : Return CLng(d.Second)
            Case Else : Return CLng(d.Millisecond)
        End Select
    End Function

    Public Function DateName(ByVal part As String, ByVal v As Object) As Object
        Dim d As Date
        If Not ToDate(v, d) Then Return Nothing
        Select Case PartName(part)
            Case "month" : Return d.ToString("MMMM", Inv)
            Case "weekday" : Return d.ToString("dddd", Inv)
            Case Else : Return CStr(DatePart(part, v))
        End Select
    End Function

    Public Function DateAdd(ByVal part As String, ByVal n As Object, ByVal v As Object) As Object
        Dim d As Date
        If IsNull(n) OrElse Not ToDate(v, d) Then Return Nothing
        Dim k = CDbl(ToNumber(n))
        Select Case PartName(part)
            Case "year" : d = d.AddYears(CInt(Math.Truncate(k)))
            Case "quarter" : d = d.AddMonths(3 * CInt(Math.Truncate(k)))
            Case "month" : d = d.AddMonths(CInt(Math.Truncate(k)))
            Case "week" : d = d.AddDays(7 * Math.Truncate(k))
            Case "hour" : d = d.AddHours(Math.Truncate(k))
            Case "minute" : d = d.AddMinutes(Math.Truncate(k))
            Case "second" : d = d.AddSeconds(Math.Truncate(k))
            Case "millisecond" : d = d.AddMilliseconds(Math.Truncate(k))
            Case Else : d = d.AddDays(Math.Truncate(k))
        End Select
        Return DateText(d)
    End Function

    ''' <summary>DATEDIFF counts boundaries crossed, as SQL Server does (days between dates, not 24-hour spans).</summary>
    Public Function DateDiff(ByVal part As String, ByVal a As Object, ByVal b As Object) As Object
        Dim d1, d2 As Date
        If Not ToDate(a, d1) OrElse Not ToDate(b, d2) Then Return Nothing
        Select Case PartName(part)
            Case "year" : Return CLng(d2.Year - d1.Year)
            Case "quarter" : Return CLng((d2.Year - d1.Year) * 4 + ((d2.Month - 1) \ 3 - (d1.Month - 1) \ 3))
            Case "month" : Return CLng((d2.Year - d1.Year) * 12 + d2.Month - d1.Month)
            Case "week" : Return CLng(Math.Floor((d2.Date.AddDays(-CInt(d2.DayOfWeek)) - d1.Date.AddDays(-CInt(d1.DayOfWeek))).TotalDays / 7))
            Case "hour" : Return CLng(Math.Floor((Trunc(d2, 36000000000L) - Trunc(d1, 36000000000L)).TotalHours))
            Case "minute" : Return CLng(Math.Floor((Trunc(d2, 600000000L) - Trunc(d1, 600000000L)).TotalMinutes))
            Case "second" : Return CLng(Math.Floor((Trunc(d2, 10000000L) - Trunc(d1, 10000000L)).TotalSeconds))
            Case "millisecond" : Return CLng((d2 - d1).TotalMilliseconds)
            Case Else : Return CLng((d2.Date - d1.Date).TotalDays)
        End Select
    End Function

    Private Function Trunc(ByVal d As Date, ByVal ticks As Long) As Date
        Return New Date(d.Ticks - d.Ticks Mod ticks)
    End Function

    Private Function CharIndex(ByVal find As Object, ByVal s As Object, ByVal start As Object) As Object
        If IsNull(find) OrElse IsNull(s) Then Return Nothing
        Dim st = If(IsNull(start), 1, Math.Max(1, CInt(ToNumber(start))))
        If st > CStr(s).Length Then Return 0L
        Return CLng(CStr(s).IndexOf(CStr(find), st - 1, StringComparison.OrdinalIgnoreCase) + 1)
    End Function

    ''' <summary>CONVERT / CAST: target type as written (e.g. "nvarchar(50)", "dec(12,2)", "datetime"), date style or -1.</summary>
    Public Function Convert(ByVal target As String, ByVal v As Object, ByVal style As Integer) As Object
        If IsNull(v) Then Return Nothing
        Dim m = TypeParts(target)
        Dim t = m.Groups(1).Value, len = m.Groups(2).Value
        Dim d As Date
        Select Case t
            Case "nvarchar", "varchar", "nchar", "char", "ntext", "text", "sysname"
                Dim s As String
                If TypeOf v Is Double Then
                    s = CDbl(v).ToString("0.##############", Inv)
                ElseIf TypeOf v Is Byte() Then
                    s = Text.Encoding.Unicode.GetString(CType(v, Byte()))
                ElseIf style >= 0 AndAlso ToDate(v, d) Then
                    s = DateStyle(d, style)
                ElseIf TypeOf v Is Date Then
                    s = DateText(CDate(v))
                Else
                    s = CStr(v)
                End If
                Dim n As Integer
                If Integer.TryParse(len, n) AndAlso s.Length > n Then s = s.Substring(0, n)
                If len = "" AndAlso (t = "nvarchar" OrElse t = "varchar") AndAlso s.Length > 30 Then s = s.Substring(0, 30)
                Return s
            Case "int", "bigint", "smallint", "tinyint", "integer"
                Dim x = ToNumber(v)
                If TypeOf x Is Double Then Return CLng(Math.Truncate(CDbl(x)))
                If IsNumber(x) Then Return CLng(x)
                Throw New TsqlException(245, "Conversion failed when converting the nvarchar value '" & CStr(v) & "' to data type " & t & ".")
            Case "float", "real", "money", "smallmoney", "decimal", "dec", "numeric"
                Dim x = ToNumber(v)
                If Not IsNumber(x) Then Throw New TsqlException(8114, "Error converting data type nvarchar to " & t & ".")
                Dim scale As Integer
                If (t = "decimal" OrElse t = "dec" OrElse t = "numeric") Then
                    If Not Integer.TryParse(m.Groups(3).Value, scale) Then scale = 0
                    Return Math.Round(CDbl(x), scale, MidpointRounding.AwayFromZero)
                End If
                If t.EndsWith("money") Then Return Math.Round(CDbl(x), 4, MidpointRounding.AwayFromZero)
                Return CDbl(x)
            Case "bit"
                If TypeOf v Is String Then
                    Dim s = CStr(v).Trim().ToLowerInvariant()
                    If s = "true" Then Return 1L
                    If s = "false" Then Return 0L
                End If
                Dim x = ToNumber(v)
                If Not IsNumber(x) Then Throw New TsqlException(245, "Conversion failed when converting the nvarchar value '" & CStr(v) & "' to data type bit.")
                Return If(CDbl(x) <> 0, 1L, 0L)
            Case "datetime", "datetime2", "smalldatetime", "date", "time"
                If Not ToDate(v, d) Then Throw New TsqlException(241, "Conversion failed when converting date and/or time from character string.")
                If t = "date" Then Return d.ToString("yyyy-MM-dd", Inv)
                If t = "time" Then Return d.ToString("HH:mm:ss", Inv)
                Return DateText(d)
            Case "uniqueidentifier"
                Return CStr(v)
            Case "varbinary", "binary", "image"
                If TypeOf v Is String Then Return Text.Encoding.Unicode.GetBytes(CStr(v))
                Return v
        End Select
        Return v
    End Function

    ''' <summary>A declared type split into its name and arguments: groups 1 (name), 2 (length or precision), 3 (scale).
    ''' Words between name and arguments (the "float" that gives decimal columns SQLite's REAL affinity) are skipped.</summary>
    Public Function TypeParts(ByVal decl As String) As Match
        Return Regex.Match(If(decl, "").ToLowerInvariant(), "^\s*(\w+)[\s\w]*?(?:\(\s*(-?\w+)\s*(?:,\s*(\d+))?\s*\))?\s*$")
    End Function

    ''' <summary>A value as SQL Server stores it in a column of a non-text type: numbers from text ('' is 0), dates from text ('' is 1900-01-01).</summary>
    Public Function Store(ByVal type As String, ByVal v As Object) As Object
        If IsNull(v) OrElse TypeOf v Is Byte() Then Return v
        Dim t = TypeParts(type).Groups(1).Value
        Select Case t
            Case "int", "integer", "bigint", "smallint", "tinyint", "bit", "float", "real", "money", "smallmoney", "decimal", "numeric", "dec", "datetime", "smalldatetime", "datetime2", "date"
                Return Convert(If(t = "decimal" OrElse t = "numeric" OrElse t = "dec", type, t), v, -1)
        End Select
        Return v
    End Function

    ''' <summary>The date styles of CONVERT(nvarchar, date, style) the code uses.</summary>
    Public Function DateStyle(ByVal d As Date, ByVal style As Integer) As String
        Select Case style
            Case 20, 120 : Return d.ToString("yyyy-MM-dd HH:mm:ss", Inv)
            Case 21, 25, 121 : Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
            Case 23 : Return d.ToString("yyyy-MM-dd", Inv)
            Case 8, 108, 24 : Return d.ToString("HH:mm:ss", Inv)
            Case 114 : Return d.ToString("HH:mm:ss:fff", Inv)
            Case 1 : Return d.ToString("MM/dd/yy", Inv)
            Case 101 : Return d.ToString("MM/dd/yyyy", Inv)
            Case 2 : Return d.ToString("yy.MM.dd", Inv)
            Case 102 : Return d.ToString("yyyy.MM.dd", Inv)
            Case 3 : Return d.ToString("dd/MM/yy", Inv)
            Case 103 : Return d.ToString("dd/MM/yyyy", Inv)
            Case 4 : Return d.ToString("dd.MM.yy", Inv)
            Case 104 : Return d.ToString("dd.MM.yyyy", Inv)
            Case 5 : Return d.ToString("dd-MM-yy", Inv)
            Case 105 : Return d.ToString("dd-MM-yyyy", Inv)
            Case 6 : Return d.ToString("dd MMM yy", Inv)
            Case 106 : Return d.ToString("dd MMM yyyy", Inv)
            Case 7 : Return d.ToString("MMM dd, yy", Inv)
            Case 107 : Return d.ToString("MMM dd, yyyy", Inv)
            Case 10 : Return d.ToString("MM-dd-yy", Inv)
            Case 110 : Return d.ToString("MM-dd-yyyy", Inv)
            Case 11 : Return d.ToString("yy/MM/dd", Inv)
            Case 111 : Return d.ToString("yyyy/MM/dd", Inv)
            Case 12 : Return d.ToString("yyMMdd", Inv)
            Case 112 : Return d.ToString("yyyyMMdd", Inv)
            Case 126, 127 : Return d.ToString("yyyy-MM-ddTHH:mm:ss.fff", Inv)
            Case Else   ' 0 / 100: "Jan  1 2024 12:00AM"
                Return d.ToString("MMM", Inv) & " " & d.Day.ToString().PadLeft(2) & " " & d.Year & " " & d.ToString("h:mm", Inv).PadLeft(5) & d.ToString("tt", Inv)
        End Select
    End Function
End Module

''' <summary>An error that goes back to the client as a SQL Server ERROR token.</summary>
Public Class TsqlException
    Inherits Exception
    Public ReadOnly Number As Integer
    Public ReadOnly Severity As Byte

    Public Sub New(ByVal number As Integer, ByVal message As String, Optional ByVal severity As Byte = 16)
        MyBase.New(message)
        Me.Number = number
        Me.Severity = severity
    End Sub
End Class
