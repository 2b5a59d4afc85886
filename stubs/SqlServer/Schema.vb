' Stands in for Microsoft SQL Server: CREATE/ALTER/DROP TABLE and indexes as SQLite tables that keep SQL Server's type names.
' Index names are per table in SQL Server, so the SQLite index is named "table.index".
' SQLite cannot change a column or a default in place, so such an ALTER TABLE copies the table into a new one.
Imports System.Data.SQLite
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Public Module Schema
    Private Class TableInfo
        Public Cols As New List(Of ColumnSpec)
        Public Pk As New List(Of String)
        Public Indexes As New List(Of KeyValuePair(Of String, String))
    End Class

    Private ReadOnly DecimalTypes As New HashSet(Of String) From {"decimal", "numeric", "dec", "money", "smallmoney"}
    Private ReadOnly TextTypes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"nvarchar", "varchar", "nchar", "char", "ntext", "text", "sysname", "uniqueidentifier", "xml"}

    Private Function Q(ByVal name As String) As String
        Return Translator.Quote(name)
    End Function

    Private Function BaseName(ByVal s As SchemaObjectName) As String
        Return s.BaseIdentifier.Value
    End Function

    Public Function IsText(ByVal type As String) As Boolean
        Return TextTypes.Contains(Tsql.TypeParts(type).Groups(1).Value)
    End Function

    ''' <summary>Runs a DDL statement; False when the statement is not DDL.</summary>
    Public Function Ddl(ByVal tr As Translator, ByVal s As TSqlStatement, ByVal c As SQLiteConnection) As Boolean
        If TypeOf s Is CreateTableStatement Then
            Dim ct = DirectCast(s, CreateTableStatement)
            Dim t As New TableInfo
            t.Cols = tr.Columns(ct.Definition, t.Pk)
            Create(c, BaseName(ct.SchemaObjectName), t)
            Return True
        End If
        If TypeOf s Is AlterTableAddTableElementStatement Then
            Dim a = DirectCast(s, AlterTableAddTableElementStatement)
            Dim name = BaseName(a.SchemaObjectName)
            Dim t = Load(c, name)
            Dim pk As New List(Of String)
            Dim added = tr.Columns(a.Definition, pk)
            For Each kv In tr.Defaults(a.Definition)
                Col(t, kv.Key, name).DefaultSql = kv.Value
            Next
            If pk.Count > 0 Then t.Pk = pk
            t.Cols.AddRange(added)
            Rebuild(c, name, t, added)
            ' SQL Server leaves existing rows NULL in a new nullable column unless WITH VALUES is given.
            For Each cd In a.Definition.ColumnDefinitions.Where(Function(x) x.DefaultConstraint IsNot Nothing AndAlso Not x.DefaultConstraint.WithValues)
                Dim spec = added.First(Function(x) x.Name = cd.ColumnIdentifier.Value)
                If Not spec.NotNull Then c.Execute("UPDATE " & Q(name) & " SET " & Q(spec.Name) & " = NULL")
            Next
            Return True
        End If
        If TypeOf s Is AlterTableAlterColumnStatement Then
            Dim a = DirectCast(s, AlterTableAlterColumnStatement)
            Dim name = BaseName(a.SchemaObjectName)
            Dim t = Load(c, name)
            Dim cs = Col(t, a.ColumnIdentifier.Value, name)
            If a.DataType IsNot Nothing Then
                cs.Type = Translator.TypeText(a.DataType)
                cs.NotNull = (a.AlterTableAlterColumnOption = AlterTableAlterColumnOption.NotNull)
            ElseIf a.AlterTableAlterColumnOption = AlterTableAlterColumnOption.Null OrElse a.AlterTableAlterColumnOption = AlterTableAlterColumnOption.NotNull Then
                cs.NotNull = (a.AlterTableAlterColumnOption = AlterTableAlterColumnOption.NotNull)
            End If
            Rebuild(c, name, t, Nothing)
            Return True
        End If
        If TypeOf s Is AlterTableDropTableElementStatement Then
            Dim a = DirectCast(s, AlterTableDropTableElementStatement)
            Dim name = BaseName(a.SchemaObjectName)
            Dim t = Load(c, name)
            For Each e In a.AlterTableDropTableElements
                Dim n = e.Name.Value
                If e.TableElementType = TableElementType.Column Then
                    t.Cols.Remove(Col(t, n, name))
                    t.Pk.RemoveAll(Function(x) String.Equals(x, n, StringComparison.OrdinalIgnoreCase))
                    t.Indexes.RemoveAll(Function(x) x.Value.IndexOf("""" & n & """", StringComparison.OrdinalIgnoreCase) >= 0)
                Else
                    Dim d = t.Cols.FirstOrDefault(Function(x) String.Equals("DF_" & name & "_" & x.Name, n, StringComparison.OrdinalIgnoreCase))
                    If d IsNot Nothing Then
                        d.DefaultSql = Nothing
                    ElseIf t.Pk.Count > 0 AndAlso n.StartsWith("PK", StringComparison.OrdinalIgnoreCase) Then
                        t.Pk.Clear()
                    ElseIf Not e.IsIfExists Then
                        Throw New TsqlException(3728, "'" & n & "' is not a constraint.")
                    End If
                End If
            Next
            Rebuild(c, name, t, Nothing)
            Return True
        End If
        If TypeOf s Is CreateIndexStatement Then
            Dim ci = DirectCast(s, CreateIndexStatement)
            Dim cols = ci.Columns.Select(Function(x) Q(x.Column.MultiPartIdentifier.Identifiers.Last().Value) & If(x.SortOrder = SortOrder.Descending, " DESC", ""))
            c.Execute("CREATE " & If(ci.Unique, "UNIQUE ", "") & "INDEX " & Q(BaseName(ci.OnName) & "." & ci.Name.Value) & " ON " & Q(BaseName(ci.OnName)) & " (" & String.Join(", ", cols) & ")")
            Return True
        End If
        If TypeOf s Is DropIndexStatement Then
            For Each clause In DirectCast(s, DropIndexStatement).DropIndexClauses
                If TypeOf clause Is DropIndexClause Then
                    Dim d = DirectCast(clause, DropIndexClause)
                    c.Execute("DROP INDEX " & Q(BaseName(d.Object) & "." & d.Index.Value))
                ElseIf TypeOf clause Is BackwardsCompatibleDropIndexClause Then
                    Dim d = DirectCast(clause, BackwardsCompatibleDropIndexClause).Index
                    c.Execute("DROP INDEX " & Q(d.BaseIdentifier.Value & "." & d.ChildIdentifier.Value))
                End If
            Next
            Return True
        End If
        If TypeOf s Is DropTableStatement Then
            Dim d = DirectCast(s, DropTableStatement)
            For Each o In d.Objects
                c.Execute("DROP TABLE " & If(d.IsIfExists, "IF EXISTS ", "") & Q(BaseName(o)))
                c.Scalar("DELETE FROM __identity WHERE tbl = @0", BaseName(o))
            Next
            Return True
        End If
        If TypeOf s Is TruncateTableStatement Then
            Dim name = BaseName(DirectCast(s, TruncateTableStatement).TableName)
            c.Execute("DELETE FROM " & Q(name))
            c.Scalar("DELETE FROM sqlite_sequence WHERE name = @0", name)
            Return True
        End If
        Return False
    End Function

    Private Function Col(ByVal t As TableInfo, ByVal name As String, ByVal table As String) As ColumnSpec
        Dim c = t.Cols.FirstOrDefault(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase))
        If c Is Nothing Then Throw New TsqlException(4924, "ALTER TABLE failed because column '" & name & "' does not exist in table '" & table & "'.")
        Return c
    End Function

    Private Function IdentityOf(ByVal t As TableInfo) As ColumnSpec
        Return t.Cols.FirstOrDefault(Function(x) x.Identity)
    End Function

    ''' <summary>The type as SQLite is told it: SQL Server's name, plus "float" for decimal and money so that SQLite
    ''' keeps them as reals (5.00 / 2 is 2.5, not 2); (max) becomes (-1), which SQLite accepts.</summary>
    Private Function StoredType(ByVal type As String) As String
        Dim m = Tsql.TypeParts(type)
        If Not m.Success Then Return type
        Dim name = m.Groups(1).Value
        Dim args = If(m.Groups(2).Success, "(" & If(m.Groups(2).Value = "max", "-1", m.Groups(2).Value) & If(m.Groups(3).Success, "," & m.Groups(3).Value, "") & ")", "")
        Return name & If(DecimalTypes.Contains(name), " float", "") & args
    End Function

    ''' <summary>An IDENTITY that is the whole primary key becomes SQLite's INTEGER PRIMARY KEY AUTOINCREMENT; any other gets a trigger.</summary>
    Private Function TableSql(ByVal name As String, ByVal t As TableInfo) As String
        Dim ident = IdentityOf(t)
        Dim rowid = ident IsNot Nothing AndAlso t.Pk.Count = 1 AndAlso String.Equals(t.Pk(0), ident.Name, StringComparison.OrdinalIgnoreCase)
        Dim parts As New List(Of String)
        For Each c In t.Cols
            If rowid AndAlso c Is ident Then parts.Add(Q(c.Name) & " INTEGER PRIMARY KEY AUTOINCREMENT") : Continue For
            Dim isPk = t.Pk.Any(Function(x) String.Equals(x, c.Name, StringComparison.OrdinalIgnoreCase))
            parts.Add(Q(c.Name) & " " & StoredType(c.Type) & If(IsText(c.Type), " COLLATE NOCASE", "") &
                      If(c.NotNull OrElse isPk, " NOT NULL", "") & If(c.DefaultSql Is Nothing, "", " DEFAULT (" & c.DefaultSql & ")") & If(c.Unique, " UNIQUE", ""))
        Next
        If t.Pk.Count > 0 AndAlso Not rowid Then parts.Add("PRIMARY KEY (" & String.Join(", ", t.Pk.Select(AddressOf Q)) & ")")
        Return "CREATE TABLE " & Q(name) & " (" & String.Join(", ", parts) & ")"
    End Function

    Private Sub Create(ByVal c As SQLiteConnection, ByVal name As String, ByVal t As TableInfo)
        c.Execute(TableSql(name, t))
        Dim ident = IdentityOf(t)
        If ident Is Nothing Then Return
        c.Scalar("INSERT OR REPLACE INTO __identity (tbl, col) VALUES (@0, @1)", name, ident.Name)
        If Not TableSql(name, t).Contains("AUTOINCREMENT") Then
            c.Execute("CREATE TRIGGER " & Q("__identity_" & name) & " AFTER INSERT ON " & Q(name) & " FOR EACH ROW WHEN NEW." & Q(ident.Name) & " IS NULL BEGIN UPDATE " & Q(name) &
                      " SET " & Q(ident.Name) & " = (SELECT ifnull(max(" & Q(ident.Name) & "), 0) + 1 FROM " & Q(name) & ") WHERE rowid = NEW.rowid; END")
        End If
    End Sub

    Private Function Load(ByVal c As SQLiteConnection, ByVal name As String) As TableInfo
        Dim t As New TableInfo
        Dim ident = c.Scalar("SELECT col FROM __identity WHERE tbl = @0", name)
        Dim pks As New SortedList(Of Integer, String)
        Using cmd As New SQLiteCommand("SELECT name, type, ""notnull"", dflt_value, pk FROM pragma_table_info(@0)", c)
            cmd.Parameters.AddWithValue("@0", name)
            Using rd = cmd.ExecuteReader()
                While rd.Read()
                    Dim cs As New ColumnSpec With {.Name = rd.GetString(0), .Type = rd.GetString(1), .NotNull = rd.GetInt64(2) <> 0, .DefaultSql = If(rd.IsDBNull(3), Nothing, rd.GetString(3))}
                    If cs.Type.ToUpperInvariant() = "INTEGER" Then cs.Type = "int"
                    cs.Identity = ident IsNot Nothing AndAlso String.Equals(CStr(ident), cs.Name, StringComparison.OrdinalIgnoreCase)
                    If rd.GetInt64(4) > 0 Then pks.Add(CInt(rd.GetInt64(4)), cs.Name)
                    t.Cols.Add(cs)
                End While
            End Using
        End Using
        If t.Cols.Count = 0 Then Throw New TsqlException(4902, "Cannot find the object """ & name & """ because it does not exist or you do not have permissions.")
        t.Pk = pks.Values.ToList()
        Using cmd As New SQLiteCommand("SELECT name, sql FROM sqlite_master WHERE type = 'index' AND sql IS NOT NULL AND tbl_name = @0 COLLATE NOCASE", c)
            cmd.Parameters.AddWithValue("@0", name)
            Using rd = cmd.ExecuteReader()
                While rd.Read()
                    t.Indexes.Add(New KeyValuePair(Of String, String)(rd.GetString(0), rd.GetString(1)))
                End While
            End Using
        End Using
        Return t
    End Function

    ''' <summary>Copies the table into its new shape; columns in added start empty (with their defaults).</summary>
    Private Sub Rebuild(ByVal c As SQLiteConnection, ByVal name As String, ByVal t As TableInfo, ByVal added As List(Of ColumnSpec))
        Dim keep = String.Join(", ", t.Cols.Where(Function(x) added Is Nothing OrElse Not added.Contains(x)).Select(Function(x) Q(x.Name)))
        Dim tmp = "__rebuild_" & name
        c.Execute("SAVEPOINT rebuild")
        Try
            c.Execute("DROP TABLE IF EXISTS " & Q(tmp))
            c.Execute(TableSql(tmp, t))
            If keep <> "" Then c.Execute("INSERT INTO " & Q(tmp) & " (" & keep & ") SELECT " & keep & " FROM " & Q(name))
            c.Execute("DROP TABLE " & Q(name))
            c.Execute("ALTER TABLE " & Q(tmp) & " RENAME TO " & Q(name))
            c.Scalar("DELETE FROM __identity WHERE tbl = @0", name)
            For Each ix In t.Indexes
                c.Execute(ix.Value)
            Next
            Dim ident = IdentityOf(t)
            If ident IsNot Nothing Then
                c.Scalar("INSERT INTO __identity (tbl, col) VALUES (@0, @1)", name, ident.Name)
                If Not TableSql(name, t).Contains("AUTOINCREMENT") Then
                    c.Execute("CREATE TRIGGER " & Q("__identity_" & name) & " AFTER INSERT ON " & Q(name) & " FOR EACH ROW WHEN NEW." & Q(ident.Name) & " IS NULL BEGIN UPDATE " & Q(name) &
                              " SET " & Q(ident.Name) & " = (SELECT ifnull(max(" & Q(ident.Name) & "), 0) + 1 FROM " & Q(name) & ") WHERE rowid = NEW.rowid; END")
                End If
            End If
            c.Execute("RELEASE rebuild")
        Catch
            c.Execute("ROLLBACK TO rebuild")
            c.Execute("RELEASE rebuild")
            Throw
        End Try
    End Sub

    ''' <summary>SCOPE_IDENTITY after an INSERT: the identity value of the row just added, if the table has one.</summary>
    Public Function LastIdentity(ByVal c As SQLiteConnection, ByVal s As InsertStatement, ByVal previous As Object) As Object
        Dim target = TryCast(s.InsertSpecification.Target, NamedTableReference)
        If target Is Nothing Then Return previous
        Dim col = c.Scalar("SELECT col FROM __identity WHERE tbl = @0", BaseName(target.SchemaObject))
        If col Is Nothing Then Return previous
        Return c.Scalar("SELECT " & Q(CStr(col)) & " FROM " & Q(BaseName(target.SchemaObject)) & " WHERE rowid = last_insert_rowid()")
    End Function

    ''' <summary>The declared type of each column of a table (empty when there is no such table).</summary>
    Public Function ColumnTypes(ByVal c As SQLiteConnection, ByVal table As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Using cmd As New SQLiteCommand("SELECT name, type FROM pragma_table_info(@0)", c)
            cmd.Parameters.AddWithValue("@0", table)
            Using rd = cmd.ExecuteReader()
                While rd.Read()
                    d(rd.GetString(0)) = rd.GetString(1)
                End While
            End Using
        End Using
        Return d
    End Function

    ''' <summary>Key, identity and nullability of a table's columns, for browse-mode metadata.</summary>
    Public Sub Describe(ByVal c As SQLiteConnection, ByVal table As String, ByVal keys As HashSet(Of String), ByRef identity As String, ByVal notNull As HashSet(Of String))
        Dim ident = c.Scalar("SELECT col FROM __identity WHERE tbl = @0", table)
        identity = If(ident Is Nothing, Nothing, CStr(ident))
        Using cmd As New SQLiteCommand("SELECT name, ""notnull"", pk FROM pragma_table_info(@0)", c)
            cmd.Parameters.AddWithValue("@0", table)
            Using rd = cmd.ExecuteReader()
                While rd.Read()
                    If rd.GetInt64(2) > 0 Then keys.Add(rd.GetString(0))
                    If rd.GetInt64(1) <> 0 OrElse rd.GetInt64(2) > 0 Then notNull.Add(rd.GetString(0))
                End While
            End Using
        End Using
    End Sub
End Module
