' Stands in for Microsoft SQL Server: turns a SQLite result into a TDS result set with SQL Server column types.
' Types come from the declared column type (tables keep SQL Server's type names), else from the
' CONVERT/CAST/function the select list names, else from the values themselves.
Imports System.Data.SQLite
Imports System.Text.RegularExpressions
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Public Module Results
    Private ReadOnly StoredTypes As New HashSet(Of String) From {"", "TEXT", "REAL", "BLOB", "NUMERIC"}

    ''' <summary>Sends the rows of rd; returns the row count.</summary>
    Public Function Send(ByVal rd As SQLiteDataReader, ByVal out As TdsWriter, ByVal tr As Translator, ByVal s As TSqlStatement, ByVal c As SQLiteConnection, ByVal fmtOnly As Boolean, ByVal browse As Boolean) As Long
        Dim n = rd.FieldCount
        Dim hs = Hints(s, n)
        Dim cols As New List(Of TdsColumn)
        For i = 0 To n - 1
            Dim col As New TdsColumn With {.Name = rd.GetName(i)}
            If col.Name = "__noname" Then col.Name = ""
            Dim decl = If(rd.GetDataTypeName(i), "")
            If StoredTypes.Contains(decl) Then decl = hs(i)
            col.SqlType = If(decl = "", "", FromDecl(decl, col))
            cols.Add(col)
        Next
        Dim rows As New List(Of Object())
        While rd.Read()
            Dim v(n - 1) As Object
            For i = 0 To n - 1
                Select Case rd.GetFieldAffinity(i)
                    Case TypeAffinity.Int64 : v(i) = rd.GetInt64(i)
                    Case TypeAffinity.Double : v(i) = rd.GetDouble(i)
                    Case TypeAffinity.Text : v(i) = rd.GetString(i)
                    Case TypeAffinity.Blob : v(i) = rd.GetValue(i)
                    Case Else : v(i) = Nothing
                End Select
            Next
            rows.Add(v)
        End While
        For i = 0 To n - 1
            Dim col = cols(i)
            If col.SqlType = "" Then Infer(col, rows.Select(Function(r) r(i)))
            If col.SqlType = "nvarchar" Then
                Dim longest = rows.Select(Function(r) If(Tsql.IsNull(r(i)), 0, Str(r(i)).Length)).DefaultIfEmpty(0).Max()
                If col.MaxChars >= 0 AndAlso longest > col.MaxChars Then col.MaxChars = If(longest > 4000, -1, 4000)
            End If
            If col.SqlType = "int" AndAlso rows.Any(Function(r) TypeOf r(i) Is Long AndAlso (CLng(r(i)) > Integer.MaxValue OrElse CLng(r(i)) < Integer.MinValue)) Then col.SqlType = "bigint"
            For Each r In rows
                r(i) = Coerce(col, r(i))
            Next
        Next
        If browse Then AddBrowseInfo(rd, cols, c)
        out.ColMetadata(cols)
        If browse Then out.BrowseInfo(cols)
        If fmtOnly Then Return 0
        For Each r In rows
            out.Row(cols, r)
        Next
        Return rows.Count
    End Function

    Private Function Str(ByVal v As Object) As String
        If TypeOf v Is Double Then Return CDbl(v).ToString("R", Globalization.CultureInfo.InvariantCulture)
        If TypeOf v Is Byte() Then Return Text.Encoding.Unicode.GetString(CType(v, Byte()))
        Return CStr(v)
    End Function

    ''' <summary>The type each select-list item names by its outermost CONVERT/CAST or date function ("" when unknown).</summary>
    Private Function Hints(ByVal s As TSqlStatement, ByVal n As Integer) As String()
        Dim h(n - 1) As String
        For i = 0 To n - 1 : h(i) = "" : Next
        Dim sel = TryCast(s, SelectStatement)
        Dim q As QueryExpression = If(sel Is Nothing, Nothing, sel.QueryExpression)
        While TypeOf q Is BinaryQueryExpression
            q = DirectCast(q, BinaryQueryExpression).FirstQueryExpression
        End While
        Dim spec = TryCast(q, QuerySpecification)
        If spec Is Nothing OrElse spec.SelectElements.Count <> n Then Return h
        For i = 0 To n - 1
            Dim e = TryCast(spec.SelectElements(i), SelectScalarExpression)
            If e Is Nothing Then Continue For
            Dim x = e.Expression
            ' SUM/AVG of a column (also under COALESCE/ISNULL) is a real number even when SQLite hands back a whole 0.
            Dim agg = If(TypeOf x Is CoalesceExpression, DirectCast(x, CoalesceExpression).Expressions(0), If(TypeOf x Is FunctionCall AndAlso DirectCast(x, FunctionCall).FunctionName.Value.ToUpperInvariant() = "ISNULL", DirectCast(x, FunctionCall).Parameters(0), x))
            If TypeOf agg Is FunctionCall AndAlso {"SUM", "AVG"}.Contains(DirectCast(agg, FunctionCall).FunctionName.Value.ToUpperInvariant()) AndAlso DirectCast(agg, FunctionCall).Parameters.Count = 1 AndAlso TypeOf DirectCast(agg, FunctionCall).Parameters(0) Is ColumnReferenceExpression Then h(i) = "float"
            If TypeOf x Is ConvertCall Then h(i) = Translator.TypeText(DirectCast(x, ConvertCall).DataType)
            If TypeOf x Is CastCall Then h(i) = Translator.TypeText(DirectCast(x, CastCall).DataType)
            If TypeOf x Is ParameterlessCall Then h(i) = "datetime"
            If TypeOf x Is FunctionCall Then
                Select Case DirectCast(x, FunctionCall).FunctionName.Value.ToUpperInvariant()
                    Case "GETDATE", "DATEADD", "SYSDATETIME", "GETUTCDATE" : h(i) = "datetime"
                    Case "SUBSTRING", "UPPER", "LOWER", "LTRIM", "RTRIM", "REPLACE", "DATENAME", "NEWID" : h(i) = "nvarchar"
                    Case "SCOPE_IDENTITY", "IDENT_CURRENT" : h(i) = "decimal(38,0)"
                End Select
            End If
            If TypeOf x Is GlobalVariableExpression AndAlso DirectCast(x, GlobalVariableExpression).Name.ToUpperInvariant() = "@@IDENTITY" Then h(i) = "decimal(38,0)"
            If TypeOf x Is LeftFunctionCall OrElse TypeOf x Is RightFunctionCall Then h(i) = "nvarchar"
        Next
        Return h
    End Function

    ''' <summary>Sets the column from a declared SQL Server type; returns its TDS type name ("" when it is not one).</summary>
    Private Function FromDecl(ByVal decl As String, ByVal col As TdsColumn) As String
        Dim m = Tsql.TypeParts(decl)
        Dim arg = m.Groups(2).Value
        Select Case m.Groups(1).Value
            Case "int", "integer", "smallint", "tinyint" : Return "int"
            Case "bigint" : Return "bigint"
            Case "bit" : Return "bit"
            Case "float", "real", "double" : Return "float"
            Case "money", "smallmoney" : Return "money"
            Case "decimal", "numeric", "dec"
                Dim p As Integer = 18, sc As Integer = 0
                Integer.TryParse(arg, p) : Integer.TryParse(m.Groups(3).Value, sc)
                col.Precision = CByte(Math.Min(38, Math.Max(1, p))) : col.Scale = CByte(Math.Min(sc, col.Precision))
                Return "decimal"
            Case "datetime", "datetime2", "smalldatetime", "date" : Return "datetime"
            Case "uniqueidentifier" : Return "uniqueidentifier"
            Case "varbinary", "binary", "image", "timestamp", "rowversion" : Return "varbinary"
            Case "nvarchar", "varchar", "nchar", "char", "sysname", "time"
                Dim len As Integer
                col.MaxChars = If(Integer.TryParse(arg, len) AndAlso len > 0, len, If(arg = "", 30, -1))
                If m.Groups(1).Value = "sysname" Then col.MaxChars = 128
                Return "nvarchar"
            Case "ntext", "text", "xml"
                col.MaxChars = -1 : Return "nvarchar"
        End Select
        Return ""
    End Function

    ''' <summary>A type for an expression column from its values: whole numbers, reals, dates as text, or text.</summary>
    Private Sub Infer(ByVal col As TdsColumn, ByVal values As IEnumerable(Of Object))
        Dim vals = values.Where(Function(v) Not Tsql.IsNull(v)).ToList()
        If vals.Count > 0 AndAlso vals.All(Function(v) TypeOf v Is Long) Then
            col.SqlType = "int"
        ElseIf vals.Count > 0 AndAlso vals.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Double) Then
            col.SqlType = "float"
        ElseIf vals.Count > 0 AndAlso vals.All(Function(v) TypeOf v Is Byte()) Then
            col.SqlType = "varbinary"
        ElseIf vals.Count > 0 AndAlso vals.All(Function(v) TypeOf v Is String AndAlso Tsql.IsDateText(CStr(v)) AndAlso CStr(v).Length >= 19) Then
            col.SqlType = "datetime"
        Else
            col.SqlType = "nvarchar" : col.MaxChars = 4000
        End If
    End Sub

    ''' <summary>A stored value in the column's type; a value SQL Server could not have held there goes out as NULL.</summary>
    Private Function Coerce(ByVal col As TdsColumn, ByVal v As Object) As Object
        If Tsql.IsNull(v) Then Return Nothing
        Try
            Select Case col.SqlType
                Case "int", "bigint"
                    Dim x = Tsql.ToNumber(v)
                    If TypeOf x Is Double Then Return CLng(Math.Truncate(CDbl(x)))
                    Return If(TypeOf x Is Long, x, Nothing)
                Case "bit"
                    If TypeOf v Is String AndAlso String.Equals(CStr(v).Trim(), "true", StringComparison.OrdinalIgnoreCase) Then Return True
                    Dim x = Tsql.ToNumber(v)
                    Return If(Tsql.IsNumber(x), CObj(CDbl(x) <> 0), If(String.Equals(CStr(v).Trim(), "false", StringComparison.OrdinalIgnoreCase), CObj(False), Nothing))
                Case "float"
                    Dim x = Tsql.ToNumber(v)
                    Return If(Tsql.IsNumber(x), CObj(CDbl(x)), Nothing)
                Case "money", "decimal"
                    Dim x = Tsql.ToNumber(v)
                    Return If(Tsql.IsNumber(x), CObj(CDec(x)), Nothing)
                Case "datetime"
                    Dim d As Date
                    Return If(Tsql.ToDate(v, d) AndAlso d.Year >= 1753, CObj(d), Nothing)   ' datetime starts in 1753
                Case "uniqueidentifier"
                    Dim g As Guid
                    Return If(Guid.TryParse(CStr(v), g), CObj(g), Nothing)
                Case "varbinary"
                    Return If(TypeOf v Is Byte(), v, Text.Encoding.Unicode.GetBytes(CStr(v)))
                Case Else
                    Return Str(v)
            End Select
        Catch ex As OverflowException
            Return Nothing
        End Try
    End Function

    ''' <summary>Base table, key, identity and nullability of each column (SET NO_BROWSETABLE ON / CommandBehavior.KeyInfo).</summary>
    Private Sub AddBrowseInfo(ByVal rd As SQLiteDataReader, ByVal cols As List(Of TdsColumn), ByVal c As SQLiteConnection)
        Dim known As New Dictionary(Of String, Tuple(Of HashSet(Of String), String, HashSet(Of String)))(StringComparer.OrdinalIgnoreCase)
        For i = 0 To cols.Count - 1
            Dim table As String = Nothing, baseCol As String = Nothing
            Try
                table = rd.GetTableName(i) : baseCol = rd.GetOriginalName(i)
            Catch ex As Exception
            End Try
            If String.IsNullOrEmpty(table) OrElse String.IsNullOrEmpty(baseCol) Then Continue For
            If Not known.ContainsKey(table) Then
                Dim keys As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase), notNull As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase), ident As String = Nothing
                Schema.Describe(c, table, keys, ident, notNull)
                known(table) = Tuple.Create(keys, ident, notNull)
            End If
            Dim info = known(table)
            cols(i).TableName = table : cols(i).BaseColumn = baseCol
            cols(i).IsKey = info.Item1.Contains(baseCol)
            cols(i).IsIdentity = String.Equals(info.Item2, baseCol, StringComparison.OrdinalIgnoreCase)
            cols(i).Nullable = Not info.Item3.Contains(baseCol)
        Next
    End Sub
End Module
