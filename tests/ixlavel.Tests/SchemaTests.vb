Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Xunit
Imports ixlavel

''' <summary>
''' The program builds its own database: a new install's first start runs clsSQLceUpdate.checkTable
''' for every table against an empty catalog of the SQL Server stand-in, then stores the version;
''' the second start finds the schema current and nothing to add.
''' </summary>
Public Class SchemaTests
    Implements IClassFixture(Of SqlServerFixture)

    Private ReadOnly port As String

    Public Sub New(ByVal fixture As SqlServerFixture)
        port = New SqlConnectionStringBuilder(fixture.ConnectionString).DataSource.Split(","c)(1)
    End Sub

    ''' <summary>
    ''' As MyApplication makes it: the settings name the server and the catalog, and the constructor
    ''' creates the catalog when it is missing.
    ''' </summary>
    Private Function newUpdater(ByVal dbName As String) As clsSQLceUpdate
        Dim adm As New clsAdmin3x("", "", "", "", "10376")
        adm.varSystemDatabaseType = "clientserver"
        adm.varServerIP = "localhost"
        adm.varServerPort = port
        adm.varServerUser = "sa"
        adm.varServerPwd = "test"
        adm.varServerDBName = dbName
        Dim master As String = "Data Source=localhost," & port & ";User Id=sa;Password=test;Pooling=False"
        Dim sqlServerloc As String = ""
        Return New clsSQLceUpdate("", New dbComm(master, master), adm, 10376, sqlServerloc)
    End Function

    Private Function connect(ByVal dbName As String) As SqlConnection
        Dim c As New SqlConnection("Data Source=localhost," & port & ";Initial Catalog=" & dbName & ";User Id=sa;Password=test;Pooling=False")
        c.Open()
        Return c
    End Function

    ''' <summary>
    ''' frmUpdateDatabase.loadSQLceDatabase for a new install, table by table.
    ''' </summary>
    Private Sub firstStart(ByVal dbName As String)
        Dim upd As clsSQLceUpdate = newUpdater(dbName)
        Assert.True(upd.getDatabaseVersion_db(10376))
        upd.cacheFieldLength()
        Dim counter As Integer = 0
        For Each t As clsSQLceUpdate.sqltable In [Enum].GetValues(GetType(clsSQLceUpdate.sqltable))
            upd.checkTable(t, counter)
        Next
        upd.setDatabaseVersion("10376")
    End Sub

    Private Function columnsOf(ByVal dbName As String) As HashSet(Of String)
        Dim cols As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Using c As SqlConnection = connect(dbName)
            Dim rd As SqlDataReader = New SqlCommand("SELECT TABLE_NAME, COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS", c).ExecuteReader()
            While rd.Read()
                cols.Add(rd.GetString(0) & "." & rd.GetString(1))
            End While
        End Using
        Return cols
    End Function

    ''' <summary>
    ''' Every INSERT column list and UPDATE … SET list in the program's sources that names a table
    ''' of the main catalog (a sqltable member or a table built with one), as table.column.
    ''' </summary>
    Private Function columnsTheCodeWrites() As List(Of String)
        ' The runner may shadow-copy the tests, so the search starts from the test folder itself.
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)
        While Not IO.Directory.Exists(IO.Path.Combine(root, "003_ixlavel"))
            root = IO.Path.GetDirectoryName(root)
        End While
        Dim tables As New HashSet(Of String)([Enum].GetNames(GetType(clsSQLceUpdate.sqltable)), StringComparer.OrdinalIgnoreCase)
        tables.UnionWith({"pos_payment_mem_card", "crm_call_history_temp", "expense_item", "expense_item_type", "deliveryorderservice"})
        Dim found As New List(Of String)
        For Each part As String In {"001_JalveRio", "003_ixlavel"}
            For Each f As String In IO.Directory.GetFiles(IO.Path.Combine(root, part, "src"), "*.vb", IO.SearchOption.AllDirectories)
                ' String pieces joined over several lines are read as one.
                Dim text As String = Regex.Replace(IO.File.ReadAllText(f), """\s*[&+]\s*(_\s*)?\r?\n\s*""", "")
                For Each m As Match In Regex.Matches(text, "insert\s+into\s+\[?(\w+)\]?\s*\(([\w\s,\[\]-]+)\)\s*values", RegexOptions.IgnoreCase)
                    If tables.Contains(m.Groups(1).Value) Then
                        For Each col As String In m.Groups(2).Value.Split(","c)
                            found.Add(m.Groups(1).Value & "." & col.Trim.Trim("["c, "]"c))
                        Next
                    End If
                Next
                For Each m As Match In Regex.Matches(text, "update\s+\[?(\w+)\]?\s+set\s+((?:\[?\w+\]?\s*=\s*(?:@\w+|'[^'""]*'|\d+|getdate\(\))\s*,\s*)*\[?\w+\]?\s*=)", RegexOptions.IgnoreCase)
                    If tables.Contains(m.Groups(1).Value) Then
                        For Each a As Match In Regex.Matches(m.Groups(2).Value, "\[?(\w+)\]?\s*=")
                            found.Add(m.Groups(1).Value & "." & a.Groups(1).Value)
                        Next
                    End If
                Next
            Next
        Next
        Return found
    End Function

    <Fact>
    Public Sub newInstallBuildsEveryTableWithTheColumnsTheCodeUses()
        Dim dbName As String = "schema_" & Guid.NewGuid.ToString("N")
        firstStart(dbName)
        Dim cols As HashSet(Of String) = columnsOf(dbName)

        Dim used As List(Of String) = columnsTheCodeWrites()
        Assert.True(used.Count > 2000)
        Assert.Empty(used.Where(Function(x) Not cols.Contains(x)).Distinct())

        ' Tables the update list names by another member, and ones no member names.
        For Each tc As String In {"customer_fp.customeruuid", "cust_credit_trans_company.companyid", "contact_assignto.adminuuid",
                                  "employee_workdays_pattern_time.emp_work_pttrn_uuid", "expense_item.expense_vendoruuid",
                                  "expense_item_type.expense_item_type_name", "pos_payment_mem_card.pos_payment_mem_card_uuid"}
            Assert.Contains(tc, cols)
        Next

        ' The first rows: the version that marks the schema current, the countries, the sync steps.
        Using c As SqlConnection = connect(dbName)
            Assert.Equal(10376, CInt(New SqlCommand("select top(1) version from a_ver", c).ExecuteScalar()))
            Assert.Equal("Malaysia", CStr(New SqlCommand("select country_name from country where country_iso = 'MY'", c).ExecuteScalar()))
            Assert.True(CInt(New SqlCommand("select count(*) from syncdb where function_name = 'importInventoryitemAdjust'", c).ExecuteScalar()) = 1)
        End Using
    End Sub

    <Fact>
    Public Sub secondStartFindsTheSchemaCurrentAndNothingToAdd()
        Dim dbName As String = "schema_" & Guid.NewGuid.ToString("N")
        firstStart(dbName)
        Dim before As HashSet(Of String) = columnsOf(dbName)

        Dim upd As clsSQLceUpdate = newUpdater(dbName)
        Assert.False(upd.getDatabaseVersion_db(10376))
        Dim counter As Integer = 0
        For Each t As clsSQLceUpdate.sqltable In [Enum].GetValues(GetType(clsSQLceUpdate.sqltable))
            If upd.isTableExists(t, counter) Then
                upd.isTableStructureIntact(t, counter)
            End If
        Next
        Assert.Equal(before.Count, columnsOf(dbName).Count)
    End Sub

    <Fact>
    Public Sub olderTableGetsTheColumnsItLacks()
        Dim dbName As String = "schema_" & Guid.NewGuid.ToString("N")
        newUpdater(dbName)
        Using c As SqlConnection = connect(dbName)
            Dim cmd As New SqlCommand("CREATE TABLE a_convertion (companyid int, unitname1 nvarchar(255))", c)
            cmd.ExecuteNonQuery()
            cmd.CommandText = "INSERT INTO a_convertion (companyid, unitname1) VALUES (1, 'gr')"
            cmd.ExecuteNonQuery()
        End Using

        Dim upd As clsSQLceUpdate = newUpdater(dbName)
        upd.checkTable(clsSQLceUpdate.sqltable.a_convertion, 0)
        ' The program's own fix of unit names now finds unitname2 too.
        upd.updateUnitName()

        Dim cols As HashSet(Of String) = columnsOf(dbName)
        For Each col As String In {"convid", "qty1", "qty2", "unitname2"}
            Assert.Contains("a_convertion." & col, cols)
        Next
        Using c As SqlConnection = connect(dbName)
            Assert.Equal("gm", CStr(New SqlCommand("select unitname1 from a_convertion", c).ExecuteScalar()))
        End Using
    End Sub
End Class
