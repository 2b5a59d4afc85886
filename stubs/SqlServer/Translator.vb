' Stands in for Microsoft SQL Server: rewrites the T-SQL the program writes into SQLite's dialect.
' ScriptDom parses the batch; the text is then rebuilt token by token, with the nodes SQLite does not know
' (TOP, CONVERT, DATEPART, "+", [names], sys.* ...) replaced by their SQLite form.
Imports System.Text
Imports Microsoft.SqlServer.TransactSql.ScriptDom

''' <summary>A column as CREATE TABLE / ALTER TABLE describe it.</summary>
Public Class ColumnSpec
    Public Name As String
    Public Type As String          ' SQL Server type as written: nvarchar(40), int, numeric(14,4) ...
    Public NotNull As Boolean
    Public DefaultSql As String    ' SQLite expression or Nothing
    Public Identity As Boolean
    Public Unique As Boolean
End Class

Public Class Translator
    Private ReadOnly mTokens As IList(Of TSqlParserToken)
    Private ReadOnly mStarts As New Dictionary(Of Integer, List(Of TSqlFragment))
    Private ReadOnly mActive As New HashSet(Of TSqlFragment)
    Private ReadOnly mStore As New Dictionary(Of ScalarExpression, String)
    Private ReadOnly mOrderBy As New Dictionary(Of TSqlFragment, ScalarExpression)   ' ORDER BY name -> the select column it names; UNION members in parentheses
    Private ReadOnly mNodes As List(Of TSqlFragment)
    Public ReadOnly Script As TSqlScript
    ''' <summary>sys.* / INFORMATION_SCHEMA.* views the last statement reads (the session fills them first).</summary>
    Public ReadOnly SystemViews As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Private Shared ReadOnly IntFunctions As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"DATEPART", "DATEDIFF", "YEAR", "MONTH", "DAY", "LEN", "CHARINDEX", "COUNT"}
    Private Shared ReadOnly SqliteWords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "abort", "action", "after", "analyze", "attach", "autoincrement", "before", "conflict", "deferred", "detach", "do", "each",
        "exclusive", "explain", "fail", "filter", "glob", "groups", "ignore", "immediate", "indexed", "initially", "instead", "isnull",
        "limit", "notnull", "nothing", "offset", "others", "plan", "pragma", "query", "raise", "range", "recursive", "regexp", "reindex",
        "release", "rename", "row", "rows", "savepoint", "temp", "temporary", "ties", "vacuum", "virtual", "window", "without", "first", "last"}

    Public Sub New(ByVal sql As String)
        Dim parser As New TSql160Parser(True)
        Dim errs As IList(Of ParseError) = Nothing
        Script = DirectCast(parser.Parse(New IO.StringReader(sql), errs), TSqlScript)
        If errs.Count > 0 Then Throw New TsqlException(102, errs(0).Message)
        mTokens = Script.ScriptTokenStream
        Dim c As New Collector
        Script.Accept(c)
        mNodes = c.Nodes
        For Each n In c.Nodes
            If IsSpecial(n) Then
                If Not mStarts.ContainsKey(n.FirstTokenIndex) Then mStarts(n.FirstTokenIndex) = New List(Of TSqlFragment)
                mStarts(n.FirstTokenIndex).Add(n)
            End If
        Next
        ' "(SELECT ...) UNION (SELECT ...)": SQLite takes the members of a UNION without their parentheses.
        For Each b In c.Nodes.OfType(Of BinaryQueryExpression)()
            For Each q In {b.FirstQueryExpression, b.SecondQueryExpression}
                Dim p = TryCast(q, QueryParenthesisExpression)
                If p Is Nothing Then Continue For
                mOrderBy(p) = Nothing
                If Not mStarts.ContainsKey(p.FirstTokenIndex) Then mStarts(p.FirstTokenIndex) = New List(Of TSqlFragment)
                mStarts(p.FirstTokenIndex).Add(p)
            Next
        Next
        ' SQL Server reads an ORDER BY name as the select list's column of that name ("ORDER BY cnno" after "a.cnno"),
        ' where SQLite takes only an AS alias and so finds the name ambiguous between the joined tables.
        For Each q In c.Nodes.OfType(Of QuerySpecification)().Where(Function(x) x.OrderByClause IsNot Nothing)
            For Each o In q.OrderByClause.OrderByElements
                Dim r = TryCast(o.Expression, ColumnReferenceExpression)
                If r Is Nothing OrElse r.MultiPartIdentifier Is Nothing OrElse r.MultiPartIdentifier.Count <> 1 Then Continue For
                Dim name = r.MultiPartIdentifier.Identifiers(0).Value
                Dim cols = q.SelectElements.OfType(Of SelectScalarExpression)().Where(Function(e) If(e.ColumnName IsNot Nothing, e.ColumnName.Value, If(TypeOf e.Expression Is ColumnReferenceExpression AndAlso DirectCast(e.Expression, ColumnReferenceExpression).MultiPartIdentifier IsNot Nothing, DirectCast(e.Expression, ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value, "")).Equals(name, StringComparison.OrdinalIgnoreCase)).ToList()
                If cols.Count <> 1 OrElse cols(0).ColumnName IsNot Nothing Then Continue For
                mOrderBy(r) = cols(0).Expression
                If Not mStarts.ContainsKey(r.FirstTokenIndex) Then mStarts(r.FirstTokenIndex) = New List(Of TSqlFragment)
                mStarts(r.FirstTokenIndex).Add(r)
            Next
        Next
    End Sub

    Private Class Collector
        Inherits TSqlFragmentVisitor
        Public ReadOnly Nodes As New List(Of TSqlFragment)
        Public Overrides Sub Visit(ByVal node As TSqlFragment)
            Nodes.Add(node)
        End Sub
    End Class

    ''' <summary>The @variables a statement reads.</summary>
    Public Function Variables(ByVal s As TSqlStatement) As IEnumerable(Of String)
        Return mNodes.OfType(Of VariableReference)().Where(Function(v) v.FirstTokenIndex >= s.FirstTokenIndex AndAlso v.LastTokenIndex <= s.LastTokenIndex).Select(Function(v) v.Name).Distinct(StringComparer.OrdinalIgnoreCase)
    End Function

    Public Function Statements() As List(Of TSqlStatement)
        Return Script.Batches.SelectMany(Function(b) b.Statements).ToList()
    End Function

    Private Shared Function FnName(ByVal f As FunctionCall) As String
        Return f.FunctionName.Value.ToUpperInvariant()
    End Function

    Private Function IsSpecial(ByVal n As TSqlFragment) As Boolean
        If TypeOf n Is FunctionCall Then Return DirectCast(n, FunctionCall).CallTarget Is Nothing
        If TypeOf n Is ConvertCall OrElse TypeOf n Is CastCall OrElse TypeOf n Is TryConvertCall OrElse TypeOf n Is TryCastCall Then Return True
        If TypeOf n Is LeftFunctionCall OrElse TypeOf n Is RightFunctionCall OrElse TypeOf n Is ParameterlessCall Then Return True
        If TypeOf n Is GlobalVariableExpression OrElse TypeOf n Is SchemaObjectName Then Return True
        If TypeOf n Is BinaryExpression Then Return DirectCast(n, BinaryExpression).BinaryExpressionType = BinaryExpressionType.Add
        If TypeOf n Is QuerySpecification Then Return DirectCast(n, QuerySpecification).TopRowFilter IsNot Nothing
        If TypeOf n Is SelectScalarExpression Then
            Dim s = DirectCast(n, SelectScalarExpression)
            Return s.ColumnName Is Nothing AndAlso Not TypeOf s.Expression Is ColumnReferenceExpression
        End If
        If TypeOf n Is BooleanComparisonExpression Then
            Dim b = DirectCast(n, BooleanComparisonExpression)
            Return IsIntCall(b.FirstExpression) OrElse IsIntCall(b.SecondExpression)
        End If
        Return False
    End Function

    Private Shared Function IsIntCall(ByVal e As ScalarExpression) As Boolean
        Return TypeOf e Is FunctionCall AndAlso IntFunctions.Contains(DirectCast(e, FunctionCall).FunctionName.Value)
    End Function

    ''' <summary>The SQLite text of a fragment.</summary>
    Public Function Emit(ByVal f As TSqlFragment) As String
        If f Is Nothing Then Return ""
        Return EmitRange(f.FirstTokenIndex, f.LastTokenIndex).Trim()
    End Function

    ''' <summary>The SQLite text of an INSERT / UPDATE whose values are converted to the declared types of their
    ''' columns on the way in, as SQL Server converts them ('' to 0, date text to a date); columns gives a table's types.</summary>
    Public Function EmitStatement(ByVal s As TSqlStatement, ByVal columns As Func(Of String, Dictionary(Of String, String))) As String
        Dim targets As New List(Of KeyValuePair(Of ScalarExpression, String))   ' value -> column name
        Dim table As String = Nothing
        If TypeOf s Is InsertStatement Then
            Dim spec = DirectCast(s, InsertStatement).InsertSpecification
            Dim src = TryCast(spec.InsertSource, ValuesInsertSource)
            table = TargetName(spec.Target)
            If src IsNot Nothing AndAlso spec.Columns.Count > 0 Then
                For Each row In src.RowValues
                    For i = 0 To Math.Min(row.ColumnValues.Count, spec.Columns.Count) - 1
                        targets.Add(New KeyValuePair(Of ScalarExpression, String)(row.ColumnValues(i), spec.Columns(i).MultiPartIdentifier.Identifiers.Last().Value))
                    Next
                Next
            End If
        ElseIf TypeOf s Is UpdateStatement Then
            Dim spec = DirectCast(s, UpdateStatement).UpdateSpecification
            table = TargetName(spec.Target)
            For Each a In spec.SetClauses.OfType(Of AssignmentSetClause)().Where(Function(x) x.Column IsNot Nothing AndAlso x.NewValue IsNot Nothing)
                targets.Add(New KeyValuePair(Of ScalarExpression, String)(a.NewValue, a.Column.MultiPartIdentifier.Identifiers.Last().Value))
            Next
        End If
        If table IsNot Nothing AndAlso targets.Count > 0 Then
            Dim types = columns(table)
            For Each kv In targets
                Dim t As String = Nothing
                If types.TryGetValue(kv.Value, t) AndAlso Not Schema.IsText(t) AndAlso Not TypeOf kv.Key Is NullLiteral Then
                    mStore(kv.Key) = t
                    If Not mStarts.ContainsKey(kv.Key.FirstTokenIndex) Then mStarts(kv.Key.FirstTokenIndex) = New List(Of TSqlFragment)
                    mStarts(kv.Key.FirstTokenIndex).Add(kv.Key)
                End If
            Next
        End If
        Return Emit(s)
    End Function

    Private Shared Function TargetName(ByVal t As TableReference) As String
        Dim n = TryCast(t, NamedTableReference)
        Return If(n Is Nothing, Nothing, n.SchemaObject.BaseIdentifier.Value)
    End Function

    Private Function EmitRange(ByVal first As Integer, ByVal last As Integer) As String
        Dim sb As New StringBuilder
        Dim i = first
        While i <= last
            Dim node As TSqlFragment = Nothing
            Dim cands As List(Of TSqlFragment) = Nothing
            If mStarts.TryGetValue(i, cands) Then
                For Each c In cands
                    If Not mActive.Contains(c) AndAlso c.LastTokenIndex <= last AndAlso (node Is Nothing OrElse c.LastTokenIndex > node.LastTokenIndex) Then node = c
                Next
            End If
            If node IsNot Nothing Then
                mActive.Add(node)
                sb.Append(" "c).Append(Rewrite(node)).Append(" "c)
                mActive.Remove(node)
                i = node.LastTokenIndex + 1
                Continue While
            End If
            Dim t = mTokens(i)
            Select Case t.TokenType
                Case TSqlTokenType.QuotedIdentifier
                    sb.Append(Quote(Unbracket(t.Text)))
                Case TSqlTokenType.UnicodeStringLiteral
                    sb.Append(t.Text.Substring(1))
                Case TSqlTokenType.SingleLineComment, TSqlTokenType.MultilineComment
                    sb.Append(" "c)
                Case TSqlTokenType.Collate
                    i = NextToken(i)   ' COLLATE DATABASE_DEFAULT: SQLite's NOCASE columns already compare as the code expects
                Case TSqlTokenType.Identifier
                    If SqliteWords.Contains(t.Text) AndAlso (NextToken(i) > last OrElse mTokens(NextToken(i)).TokenType <> TSqlTokenType.LeftParenthesis) Then
                        sb.Append(Quote(t.Text))
                    Else
                        sb.Append(t.Text)
                    End If
                Case TSqlTokenType.Insert
                    sb.Append(t.Text)
                    If NextToken(i) <= last AndAlso mTokens(NextToken(i)).TokenType <> TSqlTokenType.Into Then sb.Append(" INTO")
                Case TSqlTokenType.Delete
                    sb.Append(t.Text)
                    If NextToken(i) <= last AndAlso mTokens(NextToken(i)).TokenType <> TSqlTokenType.From Then sb.Append(" FROM")
                Case TSqlTokenType.EndOfFile
                Case Else
                    ' T-SQL reads "1AND" as two tokens; SQLite needs the space.
                    If sb.Length > 0 AndAlso t.Text.Length > 0 AndAlso Char.IsLetterOrDigit(sb(sb.Length - 1)) AndAlso Char.IsLetterOrDigit(t.Text(0)) Then sb.Append(" "c)
                    sb.Append(t.Text)
            End Select
            i += 1
        End While
        Return sb.ToString()
    End Function

    Private Function NextToken(ByVal i As Integer) As Integer
        i += 1
        While i < mTokens.Count AndAlso (mTokens(i).TokenType = TSqlTokenType.WhiteSpace OrElse mTokens(i).TokenType = TSqlTokenType.SingleLineComment OrElse mTokens(i).TokenType = TSqlTokenType.MultilineComment)
            i += 1
        End While
        Return i
    End Function

    Public Shared Function Quote(ByVal name As String) As String
        Return """" & name.Replace("""", """""") & """"
    End Function

    Private Shared Function Unbracket(ByVal s As String) As String
        If s.StartsWith("[") Then Return s.Substring(1, s.Length - 2).Replace("]]", "]")
        If s.StartsWith("""") Then Return s.Substring(1, s.Length - 2).Replace("""""", """")
        Return s
    End Function

    Private Function Args(ByVal list As IEnumerable(Of ScalarExpression)) As String
        Return String.Join(", ", list.Select(Function(a) Emit(a)))
    End Function

    Private Shared Function Lit(ByVal s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    ''' <summary>A data type as written, e.g. nvarchar(50), dec(12,2), datetime.</summary>
    Public Shared Function TypeText(ByVal t As DataTypeReference) As String
        Dim name = t.Name.BaseIdentifier.Value.ToLowerInvariant()
        Dim p = TryCast(t, ParameterizedDataTypeReference)
        If p Is Nothing OrElse p.Parameters.Count = 0 Then Return name
        Return name & "(" & String.Join(",", p.Parameters.Select(Function(x) If(TypeOf x Is MaxLiteral, "max", x.Value))) & ")"
    End Function

    Private Function Rewrite(ByVal n As TSqlFragment) As String
        Dim storeType As String = Nothing
        If TypeOf n Is ScalarExpression AndAlso mStore.TryGetValue(DirectCast(n, ScalarExpression), storeType) Then
            Return "tsql_store(" & Lit(storeType) & ", " & If(IsSpecial(n), RewriteNode(n), EmitRange(n.FirstTokenIndex, n.LastTokenIndex)) & ")"
        End If
        Return RewriteNode(n)
    End Function

    Private Function RewriteNode(ByVal n As TSqlFragment) As String
        If TypeOf n Is QueryParenthesisExpression AndAlso mOrderBy.ContainsKey(n) Then Return Emit(DirectCast(n, QueryParenthesisExpression).QueryExpression)
        If mOrderBy.ContainsKey(n) Then Return Emit(mOrderBy(n))
        If TypeOf n Is SchemaObjectName Then Return ObjectName(DirectCast(n, SchemaObjectName))
        If TypeOf n Is BinaryExpression Then
            Dim b = DirectCast(n, BinaryExpression)
            Return "tsql_add(" & Emit(b.FirstExpression) & ", " & Emit(b.SecondExpression) & ")"
        End If
        If TypeOf n Is BooleanComparisonExpression Then
            Dim b = DirectCast(n, BooleanComparisonExpression)
            Dim a1 = Emit(b.FirstExpression), a2 = Emit(b.SecondExpression)
            If Not IsIntCall(b.FirstExpression) Then a1 = "tsql_num(" & a1 & ")"
            If Not IsIntCall(b.SecondExpression) Then a2 = "tsql_num(" & a2 & ")"
            Return a1 & " " & EmitRange(b.FirstExpression.LastTokenIndex + 1, b.SecondExpression.FirstTokenIndex - 1).Trim() & " " & a2
        End If
        If TypeOf n Is QuerySpecification Then
            Dim q = DirectCast(n, QuerySpecification)
            Return EmitRange(q.FirstTokenIndex, q.TopRowFilter.FirstTokenIndex - 1) & " " & EmitRange(q.TopRowFilter.LastTokenIndex + 1, q.LastTokenIndex) & " LIMIT " & Emit(q.TopRowFilter.Expression)
        End If
        If TypeOf n Is SelectScalarExpression Then Return Emit(DirectCast(n, SelectScalarExpression).Expression) & " AS ""__noname"""
        If TypeOf n Is ConvertCall Then
            Dim c = DirectCast(n, ConvertCall)
            Return "tsql_convert(" & Lit(TypeText(c.DataType)) & ", " & Emit(c.Parameter) & ", " & If(c.Style Is Nothing, "NULL", Emit(c.Style)) & ")"
        End If
        If TypeOf n Is TryConvertCall Then
            Dim c = DirectCast(n, TryConvertCall)
            Return "tsql_convert(" & Lit(TypeText(c.DataType)) & ", " & Emit(c.Parameter) & ", " & If(c.Style Is Nothing, "NULL", Emit(c.Style)) & ")"
        End If
        If TypeOf n Is CastCall Then
            Dim c = DirectCast(n, CastCall)
            Return "tsql_convert(" & Lit(TypeText(c.DataType)) & ", " & Emit(c.Parameter) & ", NULL)"
        End If
        If TypeOf n Is TryCastCall Then
            Dim c = DirectCast(n, TryCastCall)
            Return "tsql_convert(" & Lit(TypeText(c.DataType)) & ", " & Emit(c.Parameter) & ", NULL)"
        End If
        If TypeOf n Is LeftFunctionCall Then
            Dim l = DirectCast(n, LeftFunctionCall)
            Return "substr(" & Emit(l.Parameters(0)) & ", 1, " & Emit(l.Parameters(1)) & ")"
        End If
        If TypeOf n Is RightFunctionCall Then Return "tsql_right(" & Args(DirectCast(n, RightFunctionCall).Parameters) & ")"
        If TypeOf n Is ParameterlessCall Then Return "tsql_getdate()"   ' CURRENT_TIMESTAMP
        If TypeOf n Is GlobalVariableExpression Then
            Select Case DirectCast(n, GlobalVariableExpression).Name.ToUpperInvariant()
                Case "@@IDENTITY" : Return "tsql_identity()"
                Case "@@ROWCOUNT" : Return "changes()"
                Case "@@SPID" : Return "tsql_spid()"
                Case "@@VERSION" : Return "'Microsoft SQL Server 2019 (stand-in on SQLite ' || sqlite_version() || ')'"
                Case "@@TRANCOUNT" : Return "0"
                Case "@@ERROR" : Return "0"
            End Select
            Return "NULL"
        End If
        Dim f = DirectCast(n, FunctionCall)
        Dim p = f.Parameters
        Select Case FnName(f)
            Case "GETDATE", "SYSDATETIME", "CURRENT_TIMESTAMP" : Return "tsql_getdate()"
            Case "GETUTCDATE", "SYSUTCDATETIME" : Return "strftime('%Y-%m-%d %H:%M:%S','now')"
            Case "DATEPART", "DATENAME" : Return "tsql_" & FnName(f).ToLowerInvariant() & "(" & Lit(Emit(p(0)).Trim(""""c)) & ", " & Emit(p(1)) & ")"
            Case "DATEADD", "DATEDIFF" : Return "tsql_" & FnName(f).ToLowerInvariant() & "(" & Lit(Emit(p(0)).Trim(""""c)) & ", " & Emit(p(1)) & ", " & Emit(p(2)) & ")"
            Case "YEAR", "MONTH", "DAY" : Return "tsql_datepart(" & Lit(FnName(f).ToLowerInvariant()) & ", " & Emit(p(0)) & ")"
            Case "LEN" : Return "length(rtrim(" & Emit(p(0)) & "))"
            Case "DATALENGTH" : Return "length(CAST(" & Emit(p(0)) & " AS BLOB))"
            Case "ISNULL" : Return "ifnull(" & Args(p) & ")"
            Case "SUBSTRING" : Return "substr(" & Args(p) & ")"
            Case "CHARINDEX" : Return "tsql_charindex(" & Emit(p(0)) & ", " & Emit(p(1)) & ", " & If(p.Count > 2, Emit(p(2)), "NULL") & ")"
            Case "NEWID" : Return "tsql_newid()"
            Case "SCOPE_IDENTITY", "IDENT_CURRENT" : Return "tsql_identity()"
            Case "FLOOR", "CEILING", "POWER", "REPLICATE" : Return "tsql_" & FnName(f).ToLowerInvariant() & "(" & Args(p) & ")"
            Case "SPACE" : Return "tsql_replicate(' ', " & Emit(p(0)) & ")"
            Case "COUNT_BIG" : Return "count(" & If(p.Count = 0, "*", Args(p)) & ")"
            Case "DB_NAME" : Return "tsql_db()"
            Case "OBJECT_NAME" : Return "(SELECT name FROM sqlite_master WHERE rowid = " & Emit(p(0)) & ")"
            Case "OBJECT_ID" : Return "(SELECT rowid FROM sqlite_master WHERE type = 'table' AND name = " & Emit(p(0)) & " COLLATE NOCASE)"
        End Select
        Return EmitRange(f.FirstTokenIndex, f.LastTokenIndex)
    End Function

    ''' <summary>dbo.t, [db].[dbo].[t] -> "t"; sys.x and INFORMATION_SCHEMA.x -> the per-connection views "sys_x" / "information_schema_x".</summary>
    Private Function ObjectName(ByVal s As SchemaObjectName) As String
        Dim schema = If(s.SchemaIdentifier Is Nothing, "", s.SchemaIdentifier.Value.ToLowerInvariant())
        Dim name = s.BaseIdentifier.Value
        If schema = "sys" OrElse schema = "information_schema" OrElse name.ToLowerInvariant() = "syslogins" Then
            Dim v = If(schema = "dbo", "", schema & "_") & name.ToLowerInvariant()
            SystemViews.Add(v)
            Return Quote(v)
        End If
        Return Quote(name)
    End Function

    ''' <summary>The column list of CREATE TABLE / ALTER TABLE ADD, with the primary key columns.</summary>
    Public Function Columns(ByVal def As TableDefinition, ByVal pk As List(Of String)) As List(Of ColumnSpec)
        Dim cols As New List(Of ColumnSpec)
        For Each cd In def.ColumnDefinitions
            Dim c As New ColumnSpec With {.Name = cd.ColumnIdentifier.Value, .Identity = cd.IdentityOptions IsNot Nothing}
            c.Type = If(cd.DataType Is Nothing, "nvarchar(255)", TypeText(cd.DataType))
            If cd.DefaultConstraint IsNot Nothing Then c.DefaultSql = DefaultText(cd.DefaultConstraint.Expression)
            For Each k In cd.Constraints
                If TypeOf k Is NullableConstraintDefinition Then c.NotNull = Not DirectCast(k, NullableConstraintDefinition).Nullable
                If TypeOf k Is UniqueConstraintDefinition Then
                    If DirectCast(k, UniqueConstraintDefinition).IsPrimaryKey Then pk.Add(c.Name) Else c.Unique = True
                End If
            Next
            cols.Add(c)
        Next
        For Each k In def.TableConstraints.OfType(Of UniqueConstraintDefinition)().Where(Function(x) x.IsPrimaryKey)
            pk.AddRange(k.Columns.Select(Function(x) x.Column.MultiPartIdentifier.Identifiers.Last().Value))
        Next
        Return cols
    End Function

    ''' <summary>A DEFAULT in SQLite's built-in functions only, so the file stays readable by any SQLite.</summary>
    Private Function DefaultText(ByVal e As ScalarExpression) As String
        Return Emit(e).Replace("tsql_getdate()", "strftime('%Y-%m-%d %H:%M:%S','now','localtime')")
    End Function

    ''' <summary>The default constraints of ALTER TABLE ... ADD [CONSTRAINT x] DEFAULT v FOR col.</summary>
    Public Function Defaults(ByVal def As TableDefinition) As Dictionary(Of String, String)
        Return def.TableConstraints.OfType(Of DefaultConstraintDefinition)().ToDictionary(Function(d) d.Column.Value, Function(d) DefaultText(d.Expression), StringComparer.OrdinalIgnoreCase)
    End Function

    ''' <summary>A value expression as plain text (a literal, or a parameter looked up by the caller).</summary>
    Public Shared Function ValueText(ByVal e As TSqlFragment, ByVal params As Dictionary(Of String, Object)) As String
        If TypeOf e Is IdentifierOrValueExpression Then
            Dim iv = DirectCast(e, IdentifierOrValueExpression)
            If iv.Identifier IsNot Nothing Then Return iv.Identifier.Value
            e = iv.ValueExpression
        End If
        If TypeOf e Is VariableReference Then
            Dim v As Object = Nothing
            If params IsNot Nothing AndAlso params.TryGetValue(DirectCast(e, VariableReference).Name, v) Then Return CStr(v)
            Throw New TsqlException(137, "Must declare the scalar variable """ & DirectCast(e, VariableReference).Name & """.", 15)
        End If
        If TypeOf e Is Literal Then Return DirectCast(e, Literal).Value
        If TypeOf e Is Identifier Then Return DirectCast(e, Identifier).Value
        Return ""
    End Function
End Class
