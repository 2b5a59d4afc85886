' Copies the data of a SQL Server Compact .sdf file, picked through a file dialog, into a SQL
' Server database on a server or a LocalDB instance. The migrate button starts migrate on a
' background thread and turns on Timer1. The timer polls the form fields that migrate writes
' (table counters, row counters, skip count, phase flags and target name) to show progress.
' migrate prepares the target database, then has ixlavel.clsSQLceUpdate create its tables and
' indexes. It then reads each source table row by row, has insertRow turn each row into an INSERT
' statement, and records any failing statement in MIGRATIONLOG. Once migrate sets doneMigrate, the
' timer saves the new database name through WELSALIXAdmin3x and exits the application.
Imports System.Net.Mail
Imports System.Windows.Forms.Design
Imports Microsoft.Win32
Imports System.Threading




Public Class frmDataMigrationBELVAREN


    ''' <summary>
    ''' Does nothing until an .sdf path is chosen. The button is disabled so it cannot be clicked
    ''' again during the run, and the timer is enabled before the thread starts so progress shows at
    ''' once.
    ''' </summary>
    Private Sub btnMigrate_Click(sender As Object, e As EventArgs) Handles btnMigrate.Click
        If Not txtDBManagement.Text = "" Then
            btnMigrate.Enabled = False
            Timer1.Enabled = True
            Dim th_migrate As System.Threading.Thread
            th_migrate = New System.Threading.Thread(AddressOf Me.migrate)
            th_migrate.Start()

        End If

    End Sub

    ''' <summary>
    ''' Handed to createTable on every table-creation call.
    ''' </summary>
    Dim dbcounter As Integer = 0
    ''' <summary>
    ''' True only during the schema phase of migrate. It switches the timer label between
    ''' table-creation text and row-copy counters.
    ''' </summary>
    Dim creatingTable As Boolean = False
    ''' <summary>
    ''' Runs on the UI thread and only reads state that migrate writes. When doneMigrate turns true
    ''' it disables itself before the message boxes so the finish steps run once, then points
    ''' varServerDBName at the new database, saves settings and shuts down.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If creatingTable = True Then
            lblTimerInfo.Text = "Creating table " & tblname & " " & tbl.ToString & "/" & tbltotal.ToString
            ' databaseMigrationTarget is assigned before creatingTable is set, so the name shown
            ' here is the database being built.
            txtMigrationTarget.Text = databaseMigrationTarget
        Else
            lblTimerInfo.Text = tblname & ", " & tbl.ToString & "/" & tbltotal.ToString & " , copyrownum =" & copyrownum.ToString & " , insertrow = " & insertrownum.ToString & ", skip = " & skip.ToString
        End If
        If doneMigrate = True Then
            Timer1.Enabled = False
            MsgBox("Migration done")
            WELSALIXAdmin3x.varServerDBName = databaseMigrationTarget
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
            MsgBox("New setting saved, please restart this application.")
            Me.Close()
            frmLogin3x.Close()
            frmKioskControl.Close()
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' tbl and tbltotal feed the "n/total" part of the label. tbltotal holds the sqltable enum
    ''' count during schema creation and the source table count during copying.
    ''' </summary>
    Dim tbl As Integer = 0
    Dim tbltotal As Integer = 1
    Dim tblname As String
    Dim copyrownum As Integer = 0
    ''' <summary>
    ''' Mirrors copyrownum while a table is copied and is reset to 0 after each table. skip is never
    ''' reset, so it totals failed inserts over all tables.
    ''' </summary>
    Dim insertrownum As Integer = 0
    Dim skip As Integer = 0
    Dim doneMigrate As Boolean = False
    Dim databaseMigrationTarget As String = ""
    ''' <summary>
    ''' Three phases run in order: build the target connection and database, create tables and
    ''' indexes, then copy rows. Exceptions from opening connections or running CREATE DATABASE are
    ''' not caught here. They end the thread before doneMigrate is set, so the timer keeps polling.
    ''' </summary>
    Private Sub migrate()
        Dim sqlcedb As String = "Data Source=" & txtDBManagement.Text & ";Max Buffer Size=4096;Max Database Size=4091;Password=YOUR_SDF_PASSWORD;Persist Security Info=True;"

        Dim sqlcon_read As New SqlServerCe.SqlCeConnection(sqlcedb)
        Dim sqlquery_read As New SqlServerCe.SqlCeCommand("", sqlcon_read)
        sqlquery_read.Connection.Open()

        ' A second connection to the same file is needed because the table-list reader on the
        ' first one stays open while column metadata and rows are read.
        Dim sqlcon_read2 As New SqlServerCe.SqlCeConnection(sqlcedb)
        Dim sqlquery_read2 As New SqlServerCe.SqlCeCommand("", sqlcon_read2)
        sqlquery_read2.Connection.Open()

        Dim targetConnectionString As String
        ' LocalDB takes no port and uses the fixed catalog welsalix_offline, which must already
        ' exist because the connection names it.
        If txtServerAddress.Text.ToUpper.Contains("LOCALDB") Then
            targetConnectionString = "Data Source=" & txtServerAddress.Text & ";Initial Catalog=welsalix_offline;User Id=" & txtServerUser.Text & ";Password=" & txtServerPwd.Text & ";"
        Else
            ' SqlClient takes the port after a comma. No catalog is named, so this connection
            ' opens in the login's default database, where CREATE DATABASE is then run.
            targetConnectionString = "Data Source=" & txtServerAddress.Text & "," & txtServerPort.Text & ";User Id=" & txtServerUser.Text & ";Password=" & txtServerPwd.Text & ";"
        End If

        Dim targetConnWELSALIXServerAdmin As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection(targetConnectionString)
        Dim targetSQLCMDBMOServerAdmin As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand("", targetConnWELSALIXServerAdmin)
        targetSQLCMDBMOServerAdmin.Connection.Open()
        ' The first connection only checks that the server can be reached and creates the
        ' database. The string is then rebuilt with the target catalog for everything that
        ' follows.
        If txtServerAddress.Text.ToUpper.Contains("LOCALDB") Then
            databaseMigrationTarget = "welsalix_offline"
            targetConnectionString = "Data Source=" & txtServerAddress.Text & ";Initial Catalog=welsalix_offline;User Id=" & txtServerUser.Text & ";Password=" & txtServerPwd.Text & ";"
        Else
            ' The 14-digit yyyyMMddHHmmss suffix gives each run started in a different second its
            ' own new database.
            databaseMigrationTarget = "welsalix_offline_migrate_" & Date.Now.ToString("yyyyMMddHHmmss")
            ' Latin1_General_CI_AI makes comparisons in the new database case- and
            ' accent-insensitive.
            targetSQLCMDBMOServerAdmin.CommandText = "create database " & databaseMigrationTarget & " COLLATE Latin1_General_CI_AI;"
            targetSQLCMDBMOServerAdmin.ExecuteNonQuery()
            targetConnectionString = "Data Source=" & txtServerAddress.Text & "," & txtServerPort.Text & ";Initial Catalog=" & databaseMigrationTarget & ";User Id=" & txtServerUser.Text & ";Password=" & txtServerPwd.Text & ";"
        End If
        ' The command is recreated on the target catalog and handed to the schema calls unopened.
        ' It is opened again once the schema loop ends.
        targetSQLCMDBMOServerAdmin.Connection.Close()
        targetConnWELSALIXServerAdmin = New System.Data.SqlClient.SqlConnection(targetConnectionString)
        targetSQLCMDBMOServerAdmin = New System.Data.SqlClient.SqlCommand("", targetConnWELSALIXServerAdmin)

        Dim sqlobj As New ixlavel.clsSQLceUpdate(sqlcedb, db_conn, WELSALIXAdmin3x, varDatabaseVersion, targetConnectionString)
        ' Tables to create come from the sqltable enum, not from the .sdf, so the schema phase
        ' shows the enum count as its total.
        Dim sqltables As Array = System.Enum.GetValues(GetType(ixlavel.clsSQLceUpdate.sqltable))
        creatingTable = True
        tbltotal = sqltables.Length
        Dim index As New Dictionary(Of String, String)
        ' The index set is saved and cleared before the creation loop and put back after it, so
        ' the loop runs with an empty set.
        index = sqlobj.getSQLIndexes
        sqlobj.clearSQLIndexes()
        For Each gv In sqltables
            tblname = gv.ToString
            tbl = tbl + 1
            Dim gvc As ixlavel.clsSQLceUpdate.sqltable = CType(gv, ixlavel.clsSQLceUpdate.sqltable)
            ' Each table is created and then indexed before the next enum value is handled.
            sqlobj.createTable(gvc, dbcounter, True, targetSQLCMDBMOServerAdmin, False, Nothing, False, Nothing)
            sqlobj.CREATEINDEX(gvc, True, targetSQLCMDBMOServerAdmin, False, Nothing, False, Nothing)

        Next
        sqlobj.setSQLIndexes(index)
        creatingTable = False

        targetSQLCMDBMOServerAdmin.Connection.Open()

        ' Each of these four statements changes the source .sdf itself, so the dropped columns and
        ' table never reach the copy phase. Each has its own Try so a missing column or table does
        ' not stop the others.
        sqlquery_read.CommandText = "ALTER TABLE pos DROP COLUMN terminal_name;"
        Try
            sqlquery_read.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        sqlquery_read.CommandText = "ALTER TABLE contacthistory_task DROP COLUMN duedate;"
        Try
            sqlquery_read.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        sqlquery_read.CommandText = "ALTER TABLE events_attendance DROP COLUMN event_attnuuid;"
        Try
            sqlquery_read.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        sqlquery_read.CommandText = "DROP TABLE rate_voip;"
        Try
            sqlquery_read.ExecuteNonQuery()
        Catch ex As Exception

        End Try





        ' tbltotal now switches to the number of source tables. The scalar result is converted to
        ' Integer implicitly.
        sqlquery_read.CommandText = "select count(table_name) from Information_SCHEMA.tables;"

        tbltotal = sqlquery_read.ExecuteScalar
        sqlquery_read.CommandText = "select table_name from Information_SCHEMA.tables;"
        Dim rowofcolquery_read As SqlServerCe.SqlCeDataReader = sqlquery_read.ExecuteReader
        tbl = 0
        Do While rowofcolquery_read.Read


            tbl = tbl + 1
            tblname = rowofcolquery_read("table_name").ToString

            Select Case tblname
                ' Rows of these three tables are not copied.
                Case "a_ver", "country", "syncdb"

                Case Else
                    ' The metadata query is run twice. The first pass names the DataTable columns
                    ' and the second builds collist and the column strings.
                    sqlquery_read2.CommandText = "SELECT COLUMN_NAME, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, COLUMN_DEFAULT, IS_NULLABLE FROM INFORMATION_SCHEMA.COLUMNS where TABLE_NAME=@tblname"
                    sqlquery_read2.Parameters.Clear()
                    sqlquery_read2.Parameters.AddWithValue("@tblname", tblname)

                    Dim rowofcolquery_read2 As SqlServerCe.SqlCeDataReader = sqlquery_read2.ExecuteReader
                    ' Columns are named after the source columns, so a whole row array can be
                    ' added by position and later read by name in insertRow.
                    Dim dt As New DataTable
                    dt.Rows.Clear()
                    dt.Columns.Clear()

                    Do While rowofcolquery_read2.Read
                        dt.Columns.Add(rowofcolquery_read2("COLUMN_NAME").ToString)
                    Loop
                    rowofcolquery_read2.Close()

                    rowofcolquery_read2 = sqlquery_read2.ExecuteReader
                    Dim collist As New List(Of String)
                    Dim strcolOri As String = ""
                    Dim strcol As String = ""
                    Dim strcolDT As String = ""
                    Dim strcolDT_1 As String = ""
                    Do While rowofcolquery_read2.Read
                        Try
                            ' Each entry is "name,type,maxlen,default,nullable", which insertRow
                            ' splits on commas by position.
                            collist.Add(rowofcolquery_read2("COLUMN_NAME").ToString & "," & rowofcolquery_read2("DATA_TYPE").ToString & "," & rowofcolquery_read2("CHARACTER_MAXIMUM_LENGTH").ToString & "," & rowofcolquery_read2("COLUMN_DEFAULT").ToString & "," & rowofcolquery_read2("IS_NULLABLE").ToString)

                            ' Three parallel lists are built in the same column order: bracketed
                            ' names for the INSERT, plain names for reading, and types matched by
                            ' the index j.
                            If strcolOri = "" Then
                                strcolOri = "[" & rowofcolquery_read2("COLUMN_NAME").ToString & "]"
                                strcol = rowofcolquery_read2("COLUMN_NAME").ToString
                                strcolDT = rowofcolquery_read2("DATA_TYPE").ToString
                            Else
                                strcolOri = strcolOri & ",[" & rowofcolquery_read2("COLUMN_NAME").ToString & "]"
                                strcol = strcol & "," & rowofcolquery_read2("COLUMN_NAME").ToString
                                strcolDT = strcolDT & "," & rowofcolquery_read2("DATA_TYPE").ToString
                            End If

                        Catch ex As Exception

                        End Try

                    Loop
                    rowofcolquery_read2.Close()

                    Try
                        sqlquery_read2.Parameters.Clear()
                        sqlquery_read2.CommandText = "SELECT * from " & tblname
                        rowofcolquery_read2 = sqlquery_read2.ExecuteReader
                        copyrownum = 0
                        Do While rowofcolquery_read2.Read
                            ' Both arrays are split again for every row, with the same content
                            ' each time.
                            Dim arrCol As String() = Split(strcol, ",")
                            Dim arrColDT As String() = Split(strcolDT, ",")
                            Dim rowValues As String = ""
                            Try
                                Dim j As Integer = 0
                                For Each c In arrCol
                                    Dim gridval As String = ""
                                    Dim dt_re As String = arrColDT(j)
                                    Try
                                        ' When TryParse fails, dtime stays DateTime.MinValue and
                                        ' is written as 0001-01-01 00:00:00. insertRow later turns
                                        ' that into 1900-01-01 00:00:01.
                                        If dt_re = "DateTime" Or dt_re = "datetime" Then
                                            Dim dtime As DateTime

                                            Try

                                                DateTime.TryParse(rowofcolquery_read2(c).ToString, dtime)

                                                gridval = dtime.ToString("yyyy-MM-dd HH:mm:ss")

                                            Catch ex As Exception
                                                gridval = "null"
                                            End Try
                                        ElseIf dt_re = "image" Then

                                            gridval = "null"
                                        Else
                                            gridval = rowofcolquery_read2(c).ToString
                                            ' DBNull.ToString gives an empty string, so both
                                            ' DBNull and empty text become the marker "null".
                                            If gridval = "" Then
                                                gridval = "null"
                                            End If
                                        End If
                                    Catch ex As Exception
                                        gridval = "null"
                                    End Try
                                    If rowValues = "" Then
                                        rowValues = gridval
                                    Else
                                        ' "|s|" joins the values instead of a comma, so text
                                        ' containing commas still splits back into one entry per
                                        ' column.
                                        rowValues = rowValues & "|s|" & gridval
                                    End If
                                    j = j + 1
                                Next
                                Dim arrVal As String() = Split(rowValues, "|s|")
                                Try

                                    ' dt holds the current row only while the SQL is built. It is
                                    ' cleared after the insert attempt.
                                    dt.Rows.Add(arrVal)
                                    copyrownum = copyrownum + 1
                                    insertrownum = copyrownum
                                    Dim sql As String = insertRow(dt, collist, rowofcolquery_read("table_name").ToString, strcolOri)
                                    targetSQLCMDBMOServerAdmin.CommandText = sql
                                    Try
                                        targetSQLCMDBMOServerAdmin.ExecuteNonQuery()
                                    Catch ex As Exception
                                        ' A failed insert is counted in skip and its SQL is stored
                                        ' in MIGRATIONLOG. Single quotes are doubled first so the
                                        ' statement fits inside a string literal.
                                        skip = skip + 1

                                        sql = sql.Replace("'", "''")
                                        targetSQLCMDBMOServerAdmin.CommandText = "INSERT INTO MIGRATIONLOG (failedsql) VALUES ('" & sql & "')"
                                        targetSQLCMDBMOServerAdmin.ExecuteNonQuery()
                                    End Try

                                    dt.Rows.Clear()
                                Catch ex As Exception
                                End Try
                            Catch ex As Exception

                            End Try

                        Loop
                        rowofcolquery_read2.Close()
                    Catch ex As Exception
                    End Try

                    ' Resets the per-table row counter shown by the timer.
                    insertrownum = 0


            End Select
        Loop
        rowofcolquery_read.Close()
        sqlquery_read.Connection.Close()
        sqlquery_read2.Connection.Close()
        targetSQLCMDBMOServerAdmin.Connection.Close()
        ' Set only after every connection is closed. The timer acts on it.
        doneMigrate = True

    End Sub

    ''' <summary>
    ''' Fills the server fields from WELSALIXAdmin3x so a run can start without retyping them.
    ''' </summary>
    Private Sub frmDataMigration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        txtServerAddress.Text = WELSALIXAdmin3x.varServerIP
        txtServerPort.Text = WELSALIXAdmin3x.varServerPort
        txtServerUser.Text = WELSALIXAdmin3x.varServerUser
        txtServerPwd.Text = WELSALIXAdmin3x.varServerPwd
    End Sub


    Private Sub btnBrowseDBManagement_Click(sender As Object, e As EventArgs) Handles btnBrowseDBManagement.Click
        fileDlg.Filter = "supported files|*.sdf"
        If fileDlg.ShowDialog() = DialogResult.OK Then
            txtDBManagement.Text = fileDlg.FileName
        End If
    End Sub

    ''' <summary>
    ''' Builds an INSERT from dt's first row and returns inside the first loop pass. Each value is
    ''' converted by the source type in collist. Text types are tagged with the "unicodenvarchar"
    ''' prefix, which the final step swaps for N'...'. Other values become '...', and the marker
    ''' null stays unquoted. An empty dt returns Nothing.
    ''' </summary>
    Private Function insertRow(dt As DataTable, collist As List(Of String), tableName As String, strcol As String) As String
        For i = 0 To dt.Rows.Count - 1
            Dim rowValues As String = ""

            For Each col As String In collist
                Dim value As String = ""
                Dim arrcol As String() = Split(col, ",")
                value = dt.Rows(i)(arrcol(0)).ToString

                value = qualifySQL(value)
                '[item],nvarchar,255,,YES
                If Not value = "null" Then
                    If arrcol(1) = "bigint" Then
                        If value = "" Then
                            value = "0"
                        Else
                            ' Val reads the leading number, e.g. "12abc" gives 12.
                            Dim strval As Double = Val(value)
                            value = strval.ToString
                        End If
                    ElseIf arrcol(1) = "bit" Then
                        If value = "" Then
                            value = "0"
                        Else

                            Dim strval As Boolean
                            ' Any non-empty value becomes the text True or False, depending on
                            ' whether Val reads a nonzero number.
                            strval = If(Val(value) <> 0, True, False)
                            value = strval.ToString
                        End If
                    ElseIf arrcol(1) = "DateTime" Or arrcol(1) = "datetime" Then
                        Dim d_in As DateTime
                        Try
                            DateTime.TryParse(value, d_in)
                            value = d_in.ToString("yyyy-MM-dd HH:mm:ss")
                        Catch ex As Exception
                            value = "1900-01-01 00:00:01"

                        End Try
                        ' Any date before 1910 is clamped. For example, 0001-01-01 00:00:00
                        ' becomes 1900-01-01 00:00:01.
                        If d_in < CDate("1910-01-01") Then
                            value = "1900-01-01 00:00:01"
                        End If


                    ElseIf arrcol(1) = "float" Then

                        If value = "" Then
                            ' An empty value takes the column default when Val reads it as
                            ' nonzero, otherwise 0.
                            If Not Val(arrcol(3)) = 0 Then
                                Dim strval As Double = Val(arrcol(3))
                                value = strval.ToString
                            Else
                                value = "0"

                            End If
                        Else
                            Dim strval As Double = Val(value)
                            value = strval.ToString
                        End If

                    ElseIf arrcol(1) = "Image" Then

                        value = "null"

                    ElseIf arrcol(1) = "Int" Then

                        If value = "" Then
                            If Not Val(arrcol(3)) = 0 Then
                                ' Assigning Val to an Integer rounds, e.g. "2.5" gives 2 and "3.5"
                                ' gives 4.
                                Dim strval As Integer = Val(arrcol(3))
                                value = strval.ToString
                            Else
                                value = "0"

                            End If
                        Else
                            Dim strval As Integer = Val(value)
                            value = strval.ToString
                        End If

                    ElseIf arrcol(1) = "nchar" Then

                        ' The max length text is compared numerically. An over-long value in a
                        ' column whose name contains uuid gets a fresh GUID; any other is cut to
                        ' the max length, e.g. 12 characters with max 10 keeps the first 10.
                        If value.Length > arrcol(2) Then
                            If arrcol(0).Contains("uuid") Or arrcol(0).Contains("UUID") Then
                                Dim gid As Guid
                                gid = Guid.NewGuid()
                                value = gid.ToString
                            Else
                                value = Mid(value, 1, arrcol(2))
                            End If
                        End If
                        value = "unicodenvarchar" & value

                    ElseIf arrcol(1) = "ntext" Then


                        value = "unicodenvarchar" & value

                    ElseIf arrcol(1) = "numeric" Then
                        If value = "" Then
                            If Not Val(arrcol(3)) = 0 Then
                                Dim strval As Double = Val(arrcol(3))
                                value = strval.ToString
                            Else
                                value = "0"

                            End If
                        Else
                            Dim strval As Double = Val(value)
                            value = strval.ToString
                        End If

                    ElseIf arrcol(1) = "nvarchar" Then

                        If value.Length > arrcol(2) Then
                            If arrcol(0).Contains("uuid") Or arrcol(0).Contains("UUID") Then
                                Dim gid As Guid
                                gid = Guid.NewGuid()
                                value = gid.ToString
                            Else
                                value = Mid(value, 1, arrcol(2))
                            End If
                        End If
                        value = "unicodenvarchar" & value


                    ElseIf arrcol(1) = "tinyint" Then
                        If value = "" Then
                            If Not Val(arrcol(3)) = 0 Then

                                Dim strval As Double = Val(arrcol(3))
                                value = strval.ToString
                            Else
                                value = "0"

                            End If
                        Else
                            Dim strval As Integer = Val(value)
                            value = strval.ToString
                        End If

                    End If
                Else
                    ' For a null text column, the default is used with quotes and parentheses
                    ' trimmed from both ends, e.g. ('abc') becomes abc. Without a default the
                    ' value is empty, which is later written as ''.
                    If arrcol(1) = "nvarchar" Or arrcol(1) = "nchar" Or arrcol(1) = "ntext" Then
                        If Not arrcol(3) = "" And Not arrcol(3) = "NULL" And Not arrcol(3) = "''" And Not arrcol(3) = "(NULL)" Then
                            value = qualifySQL(arrcol(3).Trim("'"c, "("c, ")"c))
                        Else
                            value = ""
                        End If
                    ElseIf arrcol(1) = "bigint" Or arrcol(1) = "int" Or arrcol(1) = "float" Or arrcol(1) = "numeric" Or arrcol(1) = "tinyint" Then
                        ' For a null numeric column, a nonzero default is used as written,
                        ' otherwise 0. A default of '' leaves the value as null.
                        If Not arrcol(3) = "''" Then
                            If Not Val(arrcol(3)) = 0 Then
                                value = arrcol(3)
                            Else
                                value = "0"

                            End If
                        End If

                    End If

                End If
                ' For example, nvarchar abc becomes N'abc', bigint 5 becomes '5', and the marker
                ' null is written bare as SQL NULL.
                If Not value = "null" Then
                    If value.Contains("unicodenvarchar") Then
                        value = value.Replace("unicodenvarchar", "")
                        value = "N'" & value & "'"
                    ElseIf value = "(NULL)" Then
                        value = "NULL"
                    Else
                        value = "'" & value & "'"
                    End If
                End If

                If rowValues = "" Then
                    rowValues = value
                Else
                    rowValues = rowValues & "," & value
                End If

            Next

            ' strcol here is the bracketed list from migrate, in the same order as collist, so the
            ' names and values line up.
            Dim sql As String = "INSERT INTO " & tableName & " (" & strcol & ") values (" & rowValues & ")"
            Return sql
        Next

    End Function


End Class
