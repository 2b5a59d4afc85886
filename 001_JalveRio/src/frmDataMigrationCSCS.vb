' Copies the tables of a source SQL Server database into a newly created server database, then
' switches the application's server database setting to the copy. The migrate button starts
' migrate on a worker thread, and Timer1 polls the form-level fields that the worker updates to
' show progress. Once doneMigrate is set, the timer saves the new database name and shuts the
' application down. migrate creates the target database and its schema through clsSQLceUpdate,
' reads each source row as text, and has insertRow turn that row into a literal INSERT statement.
' Failed inserts are counted and stored in the target's MIGRATIONLOG table.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports ixlavel.clsSQLceUpdate
Imports ixlavel
Imports ixlavel.WelsalixOnline
Public Class frmDataMigrationCSCS
    ''' <summary>
    ''' The fields below are written by the worker thread and read by the timer, so they are the
    ''' only channel between migration and display.
    ''' </summary>
    Dim dbcounter As Integer = 0
    ''' <summary>
    ''' True while the target schema is being built; it switches the timer between the "Creating
    ''' table" message and the row counters.
    ''' </summary>
    Dim creatingTable As Boolean = False
    Dim tbl As Integer = 0
    ''' <summary>
    ''' Holds the number of sqltable members during schema creation, then the number of source
    ''' tables during copying.
    ''' </summary>
    Dim tbltotal As Integer = 1
    Dim tblname As String
    Dim copyrownum As Integer = 0
    Dim insertrownum As Integer = 0
    ''' <summary>
    ''' Counts failed inserts over the whole run; unlike copyrownum it is never reset per table.
    ''' </summary>
    Dim skip As Integer = 0
    Dim doneMigrate As Boolean = False
    ''' <summary>
    ''' Set by migrate to the name of the database it creates; the timer shows it and finally saves
    ''' it as the server database name.
    ''' </summary>
    Dim databaseMigrationTarget As String = ""
    ''' <summary>
    ''' Starts a migration only when a source database name is entered, and disables the button so a
    ''' second worker cannot be started.
    ''' </summary>
    Private Sub btnMigrate_Click(sender As Object, e As EventArgs) Handles btnMigrate.Click
        If txtDBManagement.Text <> "" Then
            btnMigrate.Enabled = False
            Timer1.Enabled = True
            Dim thread As New Threading.Thread(AddressOf migrate)
            thread.Start()
        End If
    End Sub
    ''' <summary>
    ''' Runs on the UI thread and only reads the worker's fields, so it shows the counters as they
    ''' were at the last tick.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If creatingTable = True Then
            lblTimerInfo.Text = "Creating table " & tblname & " " & tbl.ToString & "/" & tbltotal.ToString
            txtMigrationTarget.Text = databaseMigrationTarget
        Else
            lblTimerInfo.Text = tblname & ", " & tbl.ToString & "/" & tbltotal.ToString & " , copyrownum =" & copyrownum.ToString & " , insertrow = " & insertrownum.ToString & ", skip = " & skip.ToString
        End If
        If doneMigrate = True Then
            ' Disabled before the message boxes, because a WinForms timer keeps ticking during a
            ' modal dialog and would otherwise show them again.
            Timer1.Enabled = False

            clsTopMostMessageBox.Show("", "Migration done", vbOKOnly, MessageBoxIcon.Information)

            ' Persists the new database name as the server database, so the next start uses the
            ' migrated copy.
            WELSALIXAdmin3x.varServerDBName = databaseMigrationTarget
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
            clsTopMostMessageBox.Show("", "New setting saved, please restart this application.", vbOKOnly, MessageBoxIcon.Information)
            ' Closes this form, the login and kiosk forms, and exits; any exception during
            ' shutdown is ignored.
            Try
                Close()
                frmLogin3x.Close()
                frmKioskControl.Close()
                System.Windows.Forms.Application.Exit()
            Catch ex As Exception

            End Try

        End If
    End Sub
    ''' <summary>
    ''' Does the whole migration on the worker thread in three stages: create the target database
    ''' and schema, remove some columns and tables from the source, then copy rows table by table.
    ''' It sets doneMigrate only at the very end.
    ''' </summary>
    Private Sub migrate()
        'SQL SERVER
        Dim sqlconn As SqlConnection
        Dim sqlcmd As SqlCommand
        Dim conn_string As String

        ' The checkbox picks the source: a fixed local database, or the server database named in
        ' txtDBManagement with the entered credentials.
        If chkFrLocalToSQL.Checked = True Then
            conn_string = "Data Source=(localdb)\mssqllocaldb;Initial Catalog=welsalix_offline;User Id=offline_user;Password=YOUR_PASSWORD;"
        Else
            'SQL SERVER
            conn_string = "Data Source=" & txtServerAddress.Text & "," & txtServerPort.Text & ";Initial Catalog=" & txtDBManagement.Text & ";User Id=" & txtServerUser.Text & ";Password=" & txtServerPwd.Text & ";"
        End If


        'SQL SERVER
        sqlconn = New SqlConnection(conn_string)
        ' The first source connection holds the open reader over the table list for the whole copy
        ' stage.
        sqlcmd = New SqlCommand("", sqlconn)
        sqlcmd.Connection.Open()

        'SQL SERVER
        Dim sqlconn2 As SqlConnection
        Dim sqlcmd2 As SqlCommand

        'SQL SERVER
        sqlconn2 = New SqlConnection(conn_string)
        ' A second connection to the same source is needed because the table list reader keeps the
        ' first one busy while column and row readers run.
        sqlcmd2 = New SqlCommand("", sqlconn2)
        sqlcmd2.Connection.Open()

        ' This server-level connection has no Initial Catalog, so it can run CREATE DATABASE
        ' before the target exists.
        Dim conn_stringSERVER As String = "Data Source=" & txtServerAddress.Text & "," & txtServerPort.Text & ";User Id=" & txtServerUser.Text & ";Password=" & txtServerPwd.Text & ";"
        Dim sqlconnSERVER As SqlConnection
        Dim sqlcmdSERVER As SqlCommand
        sqlconnSERVER = New SqlConnection(conn_stringSERVER)
        sqlcmdSERVER = New SqlCommand("", sqlconnSERVER)
        sqlcmdSERVER.Connection.Open()

        ' The name is a fixed prefix plus a 14-digit yyyyMMddHHmmss timestamp, so each run creates
        ' a new database unless two runs start in the same second.
        databaseMigrationTarget = "welsalix_offline_migrate_" & Date.Now.ToString("yyyyMMddHHmmss")
        ' Latin1_General_CI_AI makes comparisons in the new database case- and accent-insensitive.
        sqlcmdSERVER.CommandText = "create database " & databaseMigrationTarget & " COLLATE Latin1_General_CI_AI;"
        sqlcmdSERVER.ExecuteNonQuery()
        sqlcmdSERVER.Connection.Close()

        ' Reconnects with the new database as Initial Catalog; all schema creation and inserts
        ' below go through this command.
        conn_stringSERVER = "Data Source=" & txtServerAddress.Text & "," & txtServerPort.Text & ";Initial Catalog=" & databaseMigrationTarget & ";User Id=" & txtServerUser.Text & ";Password=" & txtServerPwd.Text & ";"
        sqlconnSERVER = New SqlConnection(conn_stringSERVER)
        sqlcmdSERVER = New SqlCommand("", sqlconnSERVER)

        Dim sqlUpd As clsSQLceUpdate
        sqlUpd = New clsSQLceUpdate(conn_string, db_conn, WELSALIXAdmin3x, varDatabaseVersion, conn_stringSERVER)

        ' The tables to create come from the sqltable enum, not from the source database, and
        ' their count sets the progress total.
        Dim arrTable As Array = [Enum].GetValues(GetType(sqltable))
        creatingTable = True
        tbltotal = arrTable.Length
        Dim sqlindex As Dictionary(Of String, String) = New Dictionary(Of String, String)
        ' The current index set is saved and cleared here and restored after the loop, so the loop
        ' runs with the set empty.
        sqlindex = sqlUpd.getSQLIndexes
        sqlUpd.clearSQLIndexes()
        For Each v As Object In arrTable
            tblname = v.ToString
            tbl = tbl + 1
            Dim loopval As sqltable = v

            'SQL SERVER
            sqlUpd.createTable(loopval, dbcounter, True, sqlcmdSERVER, False, Nothing, False, Nothing)
            sqlUpd.CREATEINDEX(loopval, True, sqlcmdSERVER, False, Nothing, False, Nothing)
        Next
        sqlUpd.setSQLIndexes(sqlindex)
        creatingTable = False

        'SQL SERVER
        sqlcmdSERVER.Connection.Open()

        Dim strDef As String
        ' Looks up the name of the default constraint on pos.terminal_name. SQL Server will not
        ' drop a column while a default constraint is bound to it, so the constraint is dropped
        ' first.
        sqlcmd.CommandText = "SELECT dc.name DefaultName FROM sys.default_constraints dc INNER JOIN sys.columns sc ON dc.parent_object_id = sc.object_id AND dc.parent_column_id = sc.column_id where OBJECT_NAME(dc.parent_object_id) = 'pos' and sc.name = 'terminal_name';"
        strDef = ""
        Try
            ' Any error from the lookup leaves strDef empty, and the constraint drop is then
            ' skipped.
            strDef = sqlcmd.ExecuteScalar
        Catch ex As Exception

        End Try
        If strDef <> "" Then
            sqlcmd.CommandText = "ALTER TABLE [dbo].[pos] DROP CONSTRAINT [" & strDef & "]"
            sqlcmd.ExecuteNonQuery()
        End If
        ' These ALTER and DROP statements run on the source connection, so these columns and
        ' tables are gone from the source before copying. Each is wrapped so an already-missing
        ' object is ignored.
        sqlcmd.CommandText = "ALTER TABLE pos DROP COLUMN terminal_name;"
        Try
            sqlcmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        ' Same constraint-then-column removal for contacthistory_task.duedate.
        sqlcmd.CommandText = "SELECT dc.name DefaultName FROM sys.default_constraints dc INNER JOIN sys.columns sc ON dc.parent_object_id = sc.object_id AND dc.parent_column_id = sc.column_id where OBJECT_NAME(dc.parent_object_id) = 'contacthistory_task' and sc.name = 'duedate';"
        strDef = ""
        Try
            strDef = sqlcmd.ExecuteScalar
        Catch ex As Exception

        End Try
        If strDef <> "" Then
            sqlcmd.CommandText = "ALTER TABLE [dbo].[contacthistory_task] DROP CONSTRAINT [" & strDef & "]"
            sqlcmd.ExecuteNonQuery()
        End If
        sqlcmd.CommandText = "ALTER TABLE contacthistory_task DROP COLUMN duedate;"
        Try
            sqlcmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        ' Same constraint-then-column removal for events_attendance.event_attnuuid.
        sqlcmd.CommandText = "SELECT dc.name DefaultName FROM sys.default_constraints dc INNER JOIN sys.columns sc ON dc.parent_object_id = sc.object_id AND dc.parent_column_id = sc.column_id where OBJECT_NAME(dc.parent_object_id) = 'events_attendance' and sc.name = 'event_attnuuid';"
        strDef = ""
        Try
            strDef = sqlcmd.ExecuteScalar
        Catch ex As Exception

        End Try
        If strDef <> "" Then
            sqlcmd.CommandText = "ALTER TABLE [dbo].[events_attendance] DROP CONSTRAINT [" & strDef & "]"
            sqlcmd.ExecuteNonQuery()
        End If
        sqlcmd.CommandText = "ALTER TABLE events_attendance DROP COLUMN event_attnuuid;"
        Try
            sqlcmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        ' Removing these source tables keeps them out of the copy loop below.
        sqlcmd.CommandText = "DROP TABLE rate_voip;"
        Try
            sqlcmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        sqlcmd.CommandText = "DROP TABLE crm_call_temp;"
        Try
            sqlcmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        sqlcmd.CommandText = "select count(table_name) from Information_SCHEMA.tables;"
        ' INFORMATION_SCHEMA.TABLES also lists views, and the total includes the three tables
        ' skipped below.
        tbltotal = sqlcmd.ExecuteScalar
        sqlcmd.CommandText = "select table_name from Information_SCHEMA.tables;"
        Dim tableReader As SqlDataReader
        tableReader = sqlcmd.ExecuteReader
        tbl = 0
        While tableReader.Read
            tbl = tbl + 1
            tblname = tableReader("table_name").ToString
            ' These three tables are not copied. GoTo jumps to the end of the loop body, which
            ' also skips the insertrownum reset.
            If tblname = "a_ver" Then
                GoTo nextline
            ElseIf tblname = "country" Then
                GoTo nextline
            ElseIf tblname = "syncdb" Then
                GoTo nextline
            End If
            sqlcmd2.Parameters.Clear()
            ' The same parameterized column query is run twice: first to give the DataTable one
            ' column per source column, then to build the lists insertRow needs.
            sqlcmd2.CommandText = "SELECT COLUMN_NAME, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, COLUMN_DEFAULT, IS_NULLABLE FROM INFORMATION_SCHEMA.COLUMNS where TABLE_NAME=@tblname"
            sqlcmd2.Parameters.AddWithValue("@tblname", tblname)
            Dim reader2 As SqlDataReader
            reader2 = sqlcmd2.ExecuteReader
            Dim dt As DataTable
            dt = New DataTable
            dt.Rows.Clear()
            dt.Columns.Clear()
            While reader2.Read
                dt.Columns.Add(reader2("COLUMN_NAME").ToString)
            End While
            reader2.Close()


            reader2 = sqlcmd2.ExecuteReader
            Dim collist As List(Of String)
            Dim colstrname As String = ""
            Dim colstrCreate As String = ""
            Dim colnamelist As String = ""
            Dim coltypelist As String = ""
            collist = New List(Of String)
            While reader2.Read
                Try
                    ' Each collist entry packs name, type, maximum length, default and
                    ' nullability, for example "code,nvarchar,20,,YES". insertRow later splits it
                    ' back on commas by position.
                    collist.Add(reader2("COLUMN_NAME").ToString & "," & reader2("DATA_TYPE").ToString & "," & reader2("CHARACTER_MAXIMUM_LENGTH").ToString & "," & reader2("COLUMN_DEFAULT").ToString & "," & reader2("IS_NULLABLE").ToString)

                    If colstrname = "" Then
                        ' colstrname becomes the bracketed column list of the INSERT, for example
                        ' "[id],[code]". colnamelist and coltypelist keep the same columns in the
                        ' same order, unbracketed, for reading each row.
                        colstrname = "[" & reader2("COLUMN_NAME").ToString & "]"
                        colnamelist = reader2("COLUMN_NAME").ToString
                        coltypelist = reader2("DATA_TYPE").ToString
                    Else
                        colstrname = colstrname & ",[" & reader2("COLUMN_NAME").ToString & "]"
                        colnamelist = colnamelist & "," & reader2("COLUMN_NAME").ToString
                        coltypelist = coltypelist & "," & reader2("DATA_TYPE").ToString
                    End If

                Catch ex As Exception

                End Try
            End While
            reader2.Close()
            Try

                ' Every row of the table is read and inserted one at a time. copyrownum restarts
                ' at zero for each table so the timer shows the per-table count.
                sqlcmd2.CommandText = "SELECT * from " & tblname
                reader2 = sqlcmd2.ExecuteReader
                copyrownum = 0
                While reader2.Read
                    Dim collistfix() As String
                    Dim coltypelistfix() As String
                    collistfix = Split(colnamelist, ",")
                    coltypelistfix = Split(coltypelist, ",")
                    Dim rowinfo As String = ""
                    Try
                        Dim y As Integer = 0
                        For Each val As String In collistfix
                            Dim rowval As String = ""
                            ' Types are matched to names by position, so y must advance once per
                            ' column.
                            Dim fieldType As String = coltypelistfix(y)
                            Try

                                If fieldType = "DateTime" Or fieldType = "datetime" Then
                                    Dim dateval As Date
                                    Try
                                        ' A null datetime reads as an empty string, TryParse
                                        ' fails, and dateval stays at Date.MinValue. The value
                                        ' then becomes "0001-01-01 00:00:00", which insertRow
                                        ' replaces with 1900-01-01 00:00:01.
                                        Date.TryParse(reader2(val).ToString, dateval)
                                        rowval = dateval.ToString("yyyy-MM-dd HH:mm:ss")
                                    Catch ex As Exception
                                        rowval = "null"
                                    End Try
                                ElseIf fieldType = "image" Then
                                    ' Image data is not copied; the column is always sent as null.
                                    rowval = "null"
                                Else
                                    rowval = reader2(val).ToString
                                    ' Empty text, including database NULL, is carried as the
                                    ' marker "null", which insertRow leaves unquoted and so
                                    ' becomes SQL NULL.
                                    If rowval = "" Then rowval = "null"
                                End If
                            Catch ex As Exception
                                rowval = "null"
                            End Try
                            If rowinfo = "" Then
                                rowinfo = rowval
                            Else
                                ' Values are joined with "|s|" rather than a comma so that commas
                                ' inside values survive the split back into fields.
                                rowinfo = rowinfo & "|s|" & rowval
                            End If
                            y = y + 1
                        Next
                        Dim collistrow() As String
                        collistrow = Split(rowinfo, "|s|")
                        Try
                            ' The row is added to the emptied DataTable, so insertRow, which reads
                            ' only the first row, always builds the statement for this row.
                            dt.Rows.Add(collistrow)
                            copyrownum = copyrownum + 1
                            ' insertrownum just mirrors copyrownum for the timer display.
                            insertrownum = copyrownum
                            Dim sSQL As String = insertRow(dt, collist, tableReader("table_name").ToString, colstrname)
                            'SQL SERVER
                            sqlcmdSERVER.CommandText = sSQL
                            Try
                                sqlcmdSERVER.ExecuteNonQuery()
                            Catch ex As Exception
                                skip = skip + 1
                                ' Single quotes are doubled so the failed statement can be stored
                                ' as a string literal in MIGRATIONLOG in the target database.
                                sSQL = sSQL.Replace("'", "''")
                                sqlcmdSERVER.CommandText = "INSERT INTO MIGRATIONLOG (failedsql) VALUES ('" & sSQL & "')"
                                sqlcmdSERVER.ExecuteNonQuery()

                            End Try
                            ' Clearing after each insert keeps the DataTable to a single row for
                            ' the next call to insertRow.
                            dt.Rows.Clear()
                        Catch ex As Exception

                        End Try

                    Catch ex As Exception

                    End Try
                End While
                reader2.Close()
            Catch ex As Exception

            End Try
            ' Resets the display counter once a table is finished.
            insertrownum = 0
nextline:
        End While
        tableReader.Close()

        sqlcmd.Connection.Close()
        sqlcmd2.Connection.Close()

        'SQL SERVER
        sqlcmdSERVER.Connection.Close()
        ' Set only after all connections are closed, so the timer's shutdown follows completed
        ' work.
        doneMigrate = True

    End Sub

    ''' <summary>
    ''' Fills the connection fields from the shared settings and follows its TopMost preference.
    ''' </summary>
    Private Sub frmDataMigration_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        txtServerAddress.Text = WELSALIXAdmin3x.varServerIP
        txtServerPort.Text = WELSALIXAdmin3x.varServerPort
        txtServerUser.Text = WELSALIXAdmin3x.varServerUser
        txtServerPwd.Text = WELSALIXAdmin3x.varServerPwd
        txtDBManagement.Text = WELSALIXAdmin3x.varServerDBName
    End Sub
    ''' <summary>
    ''' Builds one INSERT statement for the first row of dt, or returns Nothing when dt has no rows.
    ''' Each value is converted by its column type from collist, a "null" value is replaced by the
    ''' column default where one applies, strings are emitted as N'...' literals and other values
    ''' are single-quoted. The Return inside the row loop means only the first row is ever used.
    ''' </summary>
    Private Function insertRow(dt As DataTable, collist As List(Of String), tableName As String, strcol As String) As String
        For iRow As Integer = 0 To dt.Rows.Count - 1
            Dim insertval As String = ""
            For Each s As String In collist

                Dim rowval As String = ""
                Dim colinfo() As String = Split(s, ",")
                rowval = dt.Rows(iRow)(colinfo(0)).ToString
                ' qualifySQL is applied before the type checks, so the checks see its output
                ' rather than the raw value.
                rowval = qualifySQL(rowval)

                If rowval <> "null" Then
                    ' Numbers pass through Val, which reads the leading numeric part: "12abc"
                    ' becomes 12 and then "12".
                    If colinfo(1) = "bigint" Then
                        If rowval = "" Then
                            rowval = "0"
                        Else
                            Dim x2 As Double
                            x2 = Val(rowval)
                            rowval = x2.ToString
                        End If
                    ElseIf colinfo(1) = "bit" Then
                        If rowval = "" Then
                            rowval = "0"
                        Else
                            ' Val gives a number that converts to Boolean, so "1" becomes "True"
                            ' and "0" becomes "False", later sent quoted.
                            Dim x2 As Boolean
                            x2 = Val(rowval)
                            rowval = x2.ToString
                        End If
                    ElseIf colinfo(1) = "DateTime" Or colinfo(1) = "datetime" Then
                        Dim dateval As Date
                        Try
                            ' An unparseable value leaves dateval at Date.MinValue, and the check
                            ' below then replaces it with the 1900-01-01 00:00:01 sentinel.
                            Date.TryParse(rowval, dateval)
                            rowval = dateval.ToString("yyyy-MM-dd HH:mm:ss")
                        Catch ex As Exception
                            rowval = "1900-01-01 00:00:01"
                        End Try
                        ' Any date before 1910 is flattened to the same sentinel, for example
                        ' 0001-01-01 from an empty source value.
                        If dateval < "1910-01-01" Then
                            rowval = "1900-01-01 00:00:01"
                        End If
                    ElseIf colinfo(1) = "float" Then
                        If rowval = "" Then
                            ' An empty value falls back to the column default when Val of that
                            ' default is non-zero, for example default "2.5" gives 2.5; otherwise
                            ' it becomes 0.
                            If Val(colinfo(3)) <> 0 Then
                                Dim x2 As Double
                                x2 = Val(colinfo(3))
                                rowval = x2.ToString
                            Else
                                rowval = "0"
                            End If
                        Else
                            Dim x2 As Double
                            x2 = Val(rowval)
                            rowval = x2.ToString
                        End If
                    ElseIf colinfo(1) = "Image" Then
                        rowval = "null"
                    ElseIf colinfo(1) = "Int" Then
                        If rowval = "" Then
                            If Val(colinfo(3)) <> 0 Then
                                Dim x2 As Integer
                                x2 = Val(colinfo(3))
                                rowval = x2.ToString
                            Else
                                rowval = "0"
                            End If
                        Else
                            Dim x2 As Integer
                            x2 = Val(rowval)
                            rowval = x2.ToString
                        End If
                    ElseIf colinfo(1) = "nchar" Then
                        ' Text longer than CHARACTER_MAXIMUM_LENGTH is shortened to fit. With a
                        ' length of 10, a 12-character value keeps its first 10 characters, but a
                        ' column whose name contains uuid gets a fresh GUID instead.
                        If rowval.Length > colinfo(2) Then
                            If colinfo(0).Contains("uuid") Or colinfo(0).Contains("UUID") Then
                                Dim muid As Guid = Guid.NewGuid()
                                rowval = muid.ToString
                            Else
                                rowval = Mid(rowval, 1, colinfo(2))
                            End If
                        End If
                        ' The "unicodenvarchar" prefix tags the value so the final quoting step
                        ' emits it as an N'...' Unicode literal.
                        rowval = "unicodenvarchar" & rowval
                    ElseIf colinfo(1) = "ntext" Then
                        rowval = "unicodenvarchar" & rowval
                    ElseIf colinfo(1) = "numeric" Then
                        If rowval = "" Then
                            If Val(colinfo(3)) <> 0 Then
                                Dim x2 As Double
                                x2 = Val(colinfo(3))
                                rowval = x2.ToString
                            Else
                                rowval = "0"
                            End If
                        Else
                            Dim x2 As Double
                            x2 = Val(rowval)
                            rowval = x2.ToString
                        End If
                    ElseIf colinfo(1) = "nvarchar" Then
                        If rowval.Length > colinfo(2) Then
                            If colinfo(0).Contains("uuid") Or colinfo(0).Contains("UUID") Then
                                Dim muid As Guid = Guid.NewGuid()
                                rowval = muid.ToString
                            Else
                                rowval = Mid(rowval, 1, colinfo(2))
                            End If
                        End If
                        rowval = "unicodenvarchar" & rowval
                    ElseIf colinfo(1) = "tinyint" Then
                        If rowval = "" Then
                            If Val(colinfo(3)) <> 0 Then
                                Dim x2 As Double
                                x2 = Val(colinfo(3))
                                rowval = x2.ToString
                            Else
                                rowval = "0"
                            End If
                        Else
                            Dim x2 As Integer
                            x2 = Val(rowval)
                            rowval = x2.ToString
                        End If
                    End If
                Else
                    ' A "null" string value takes the column default when there is a real one. The
                    ' default "('abc')" is trimmed of quotes and brackets to abc and later quoted
                    ' as 'abc'. With no usable default the value becomes an empty string, sent as
                    ' ''.
                    If colinfo(1) = "nvarchar" Or colinfo(1) = "nchar" Or colinfo(1) = "ntext" Then
                        If colinfo(3) <> "" And colinfo(3) <> "NULL" And colinfo(3) <> "''" And colinfo(3) <> "(NULL)" Then
                            rowval = qualifySQL(colinfo(3).Trim("'", "(", ")"))
                        Else
                            rowval = ""
                        End If
                    ElseIf colinfo(1) = "bigint" Or colinfo(1) = "int" Or colinfo(1) = "float" Or colinfo(1) = "numeric" Or colinfo(1) = "tinyint" Then
                        If colinfo(3) <> "''" Then
                            If Val(colinfo(3)) <> 0 Then
                                rowval = colinfo(3)
                            Else
                                rowval = "0"
                            End If
                        End If

                    End If
                End If
                ' "null" stays an unquoted NULL keyword. Marked strings are emitted as N'...',
                ' "(NULL)" becomes NULL, and every other value is single-quoted, including
                ' numbers, for example 12 becomes '12'.
                If rowval <> "null" Then
                    If rowval.Contains("unicodenvarchar") Then
                        rowval = rowval.Replace("unicodenvarchar", "")
                        rowval = "N'" & rowval & "'"
                    ElseIf rowval = "(NULL)" Then
                        rowval = "NULL"
                    Else
                        rowval = "'" & rowval & "'"
                    End If
                End If

                If insertval = "" Then
                    insertval = rowval
                Else
                    insertval = insertval & "," & rowval
                End If
            Next
            ' The column list and the values follow the same column order, since both come from
            ' the same INFORMATION_SCHEMA query sequence.
            Dim inssql As String = "INSERT INTO " & tableName & " (" & strcol & ") values (" & insertval & ")"
            Return inssql
        Next
        Return Nothing
    End Function
End Class
