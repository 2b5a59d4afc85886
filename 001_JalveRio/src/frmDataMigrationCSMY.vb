' Copies a SQL Server database into a new MySQL database on a background thread, while a form
' timer polls shared progress fields and reports status. The migrate worker first builds the
' target schema table by table through clsSQLceUpdate, then drops a few columns and tables on the
' source, then reads each source table row by row, turns each row into an INSERT statement with
' insertRow and runs it on MySQL, logging failed statements into MIGRATIONLOG. The worker and the
' timer share only the class-level fields; when doneMigrate is set, the timer saves the MySQL
' connection values as the new settings and exits the application.
Imports ixlavel

Public Class frmDataMigrationCSMY
    ''' <summary>
    ''' Passed to createTable for each table; it is never changed in this class.
    ''' </summary>
    Dim dbcounter As Integer = 0
    ''' <summary>
    ''' True while the target schema is being built, so the timer shows "Creating table" text
    ''' instead of row counts.
    ''' </summary>
    Dim creatingTable As Boolean = False
    ''' <summary>
    ''' Progress counter shown as tbl/tbltotal; it counts schema tables first and is reset to 0
    ''' before source tables are read.
    ''' </summary>
    Dim tbl As Integer = 0
    Dim tbltotal As Integer = 1
    Dim tblname As String
    Dim copyrownum As Integer = 0
    ''' <summary>
    ''' Mirrors copyrownum while a table is copied and drops back to 0 after each table.
    ''' </summary>
    Dim insertrownum As Integer = 0
    ''' <summary>
    ''' Count of INSERT statements that failed on MySQL over the whole run.
    ''' </summary>
    Dim skip As Integer = 0
    ''' <summary>
    ''' Set by the worker as its last step; the timer takes it as the signal to save settings and
    ''' exit.
    ''' </summary>
    Dim doneMigrate As Boolean = False
    ''' <summary>
    ''' Name of the MySQL database created by migrate, read by the timer for display and for saving.
    ''' </summary>
    Dim databaseMigrationTarget As String = ""
    ''' <summary>
    ''' Starts only when a source database name is filled in; disabling the button keeps a second
    ''' worker from starting while one is running.
    ''' </summary>
    Private Sub btnMigrate_Click(sender As Object, e As EventArgs) Handles btnMigrate.Click
        If txtDBManagement.Text <> "" Then

            btnMigrate.Enabled = False
            Timer1.Enabled = True
            ' The worker reads the form's text boxes and check box directly and reports progress
            ' only through the class fields.
            Dim workerThread As New System.Threading.Thread(AddressOf migrate)
            workerThread.Start()

        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, so all status text is written here from the fields the worker
    ''' updates.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If creatingTable Then
            lblTimerInfo.Text = "Creating table " & tblname & " " & tbl.ToString & "/" & tbltotal.ToString
            txtMigrationTarget.Text = databaseMigrationTarget
        Else
            lblTimerInfo.Text = tblname & ", " & tbl.ToString & "/" & tbltotal.ToString & " , copyrownum =" & copyrownum.ToString & " , insertrow = " & insertrownum.ToString & ", skip = " & skip.ToString
        End If
        If doneMigrate Then
            ' The timer is stopped before the modal message boxes so later ticks cannot repeat the
            ' save and shutdown.
            Timer1.Enabled = False
            WelsalixOnline.clsTopMostMessageBox.Show("", "Migration done", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' The MySQL connection values, with the new database name, become the current server
            ' settings before they are handed to saveSetting_Adhoc.
            WELSALIXAdmin3x.varServerIP = txtServerAddressMysql.Text
            WELSALIXAdmin3x.varServerPort = txtServerPortMysql.Text
            WELSALIXAdmin3x.varServerUser = txtServerUserMysql.Text
            WELSALIXAdmin3x.varServerPwd = txtServerPwdMysql.Text
            WELSALIXAdmin3x.varServerDBName = databaseMigrationTarget

            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)

            WelsalixOnline.clsTopMostMessageBox.Show("", "New setting saved, please restart this application.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Any exception while closing the forms is ignored so Application.Exit is still
            ' attempted.
            Try
                Me.Close()
                frmLogin3x.Close()
                frmKioskControl.Close()
                Application.Exit()
            Catch ex As Exception

            End Try

        End If
    End Sub

    Sub migrate()
        Dim constr As String

        ' The source is either the fixed local database or the server given in the text boxes.
        If chkFrLocalToSQL.Checked Then
            constr = "Data Source=(localdb)\mssqllocaldb;Initial Catalog=welsalix_offline;User Id=rendavex;Password=welsalix4 localdb password;"
        Else
            constr = "Data Source=" & txtServerAddress.Text & "," & txtServerPort.Text & ";Initial Catalog=" & txtDBManagement.Text & ";User Id=" & txtServerUser.Text & ";Password=" & txtServerPwd.Text & ";"
        End If


        ' Two source connections are needed because the table-list reader keeps conn busy for the
        ' whole copy, while column and row queries run on conn1.
        Dim conn As New SqlClient.SqlConnection(constr)
        Dim sqlcmd As New SqlClient.SqlCommand("", conn)
        sqlcmd.Connection.Open()

        Dim conn1 As New SqlClient.SqlConnection(constr)
        Dim sqlCMD1 As New SqlClient.SqlCommand("", conn1)
        sqlCMD1.Connection.Open()

        ' The server values are stored before the target is built, with the same values used for
        ' the MySQL connection string.
        WELSALIXAdmin3x.varServerIP = txtServerAddressMysql.Text
        WELSALIXAdmin3x.varServerPort = txtServerPortMysql.Text
        WELSALIXAdmin3x.varServerUser = txtServerUserMysql.Text
        WELSALIXAdmin3x.varServerPwd = txtServerPwdMysql.Text

        Dim conmysqlstring As String
        ' This first connection names no database, since the target database does not exist yet.
        conmysqlstring = "Data Source=" & txtServerAddressMysql.Text & ";Port=" & txtServerPortMysql.Text & ";CharSet=utf8;User Id=" & txtServerUserMysql.Text & ";Password=" & txtServerPwdMysql.Text
        Dim mysqlconn As New MySql.Data.MySqlClient.MySqlConnection(conmysqlstring)
        Dim mysqlcmd As New MySql.Data.MySqlClient.MySqlCommand("", mysqlconn)

        mysqlcmd.Connection.Open()

        ' The name carries the start time to the second, so each run creates a separate database.
        databaseMigrationTarget = "welsalix_offline_migrate_" & DateTime.Now.ToString("yyyyMMddHHmmss")
        mysqlcmd.CommandText = "create database " & databaseMigrationTarget & " CHARACTER SET utf8;"
        mysqlcmd.ExecuteNonQuery()
        mysqlcmd.Connection.Close()


        ' Reconnects with the new database selected; this command is handed to the schema calls
        ' below and opened for the inserts later.
        conmysqlstring = "Database=" & databaseMigrationTarget & ";Data Source=" & txtServerAddressMysql.Text & ";Port=" & txtServerPortMysql.Text & ";CharSet=utf8;User Id=" & txtServerUserMysql.Text & ";Password=" & txtServerPwdMysql.Text
        mysqlconn = New MySql.Data.MySqlClient.MySqlConnection(conmysqlstring)
        mysqlcmd = New MySql.Data.MySqlClient.MySqlCommand("", mysqlconn)

        ' Both arguments of dbComm get the target connection string.
        Dim con2 As New dbComm(conmysqlstring, conmysqlstring)
        Dim ceup As New clsSQLceUpdate(constr, con2, WELSALIXAdmin3x, varDatabaseVersion, conmysqlstring)

        ''creating table
        Dim arr As Array = [Enum].GetValues(GetType(clsSQLceUpdate.sqltable))
        creatingTable = True
        ' The total is the number of members of the sqltable enum, one created table each.
        tbltotal = arr.Length

        ' The index set held by ceup is saved and cleared before the creation loop and restored
        ' after it, so its contents are unchanged once the tables exist.
        Dim sqlidx As New Dictionary(Of String, String)
        sqlidx = ceup.getSQLIndexes
        ceup.clearSQLIndexes()
        For Each element In arr
            tblname = element.ToString
            tbl += 1

            ' Each enum member gets its table and then its indexes created through the MySQL
            ' command.
            ceup.createTable(CType(element, clsSQLceUpdate.sqltable), dbcounter, False, Nothing, False, Nothing, True, mysqlcmd)
            ceup.CREATEINDEX(CType(element, clsSQLceUpdate.sqltable), False, Nothing, False, Nothing, True, mysqlcmd)

        Next
        ceup.setSQLIndexes(sqlidx)

        creatingTable = False

        ' Opened here for the row inserts that follow.
        mysqlcmd.Connection.Open()
        'drop constraints
        sqlcmd.CommandText = "SELECT dc.name DefaultName FROM sys.default_constraints dc INNER JOIN sys.columns sc ON dc.parent_object_id = sc.object_id AND dc.parent_column_id = sc.column_id where OBJECT_NAME(dc.parent_object_id) = 'pos' and sc.name = 'terminal_name';"
        Dim constraintName As String = ""
        Try

            constraintName = sqlcmd.ExecuteScalar
        Catch ex As Exception

        End Try

        ' With no matching row ExecuteScalar gives Nothing, which VB compares as equal to "", so
        ' the drop is skipped.
        If constraintName <> "" Then
            sqlcmd.CommandText = "ALTER TABLE [dbo].[pos] DROP CONSTRAINT [" & constraintName & "]"
            sqlcmd.ExecuteNonQuery()

        End If

        ' Errors are ignored, for example when the column is already gone from an earlier run.
        sqlcmd.CommandText = "ALTER TABLE pos DROP COLUMN terminal_name;"
        Try
            sqlcmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try


        ' Same constraint-then-column removal as above, for the duedate column.
        sqlcmd.CommandText = "SELECT dc.name DefaultName FROM sys.default_constraints dc INNER JOIN sys.columns sc ON dc.parent_object_id = sc.object_id AND dc.parent_column_id = sc.column_id where OBJECT_NAME(dc.parent_object_id) = 'contacthistory_task' and sc.name = 'duedate';"
        constraintName = ""
        Try

            constraintName = sqlcmd.ExecuteScalar
        Catch ex As Exception

        End Try

        If constraintName <> "" Then
            sqlcmd.CommandText = "ALTER TABLE [dbo].[contacthistory_task] DROP CONSTRAINT [" & constraintName & "]"
            sqlcmd.ExecuteNonQuery()

        End If

        sqlcmd.CommandText = "ALTER TABLE contacthistory_task DROP COLUMN duedate;"
        Try
            sqlcmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try


        'event_attnuuid
        sqlcmd.CommandText = "SELECT dc.name DefaultName FROM sys.default_constraints dc INNER JOIN sys.columns sc ON dc.parent_object_id = sc.object_id AND dc.parent_column_id = sc.column_id where OBJECT_NAME(dc.parent_object_id) = 'events_attendance' and sc.name = 'event_attnuuid';"
        constraintName = ""
        Try

            constraintName = sqlcmd.ExecuteScalar
        Catch ex As Exception

        End Try

        If constraintName <> "" Then
            sqlcmd.CommandText = "ALTER TABLE [dbo].[events_attendance] DROP CONSTRAINT [" & constraintName & "]"
            sqlcmd.ExecuteNonQuery()

        End If

        sqlcmd.CommandText = "ALTER TABLE events_attendance DROP COLUMN event_attnuuid;"
        Try
            sqlcmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try


        'drop table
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
        ' The progress total becomes the source table count; INFORMATION_SCHEMA.TABLES also lists
        ' views.
        tbltotal = CInt(sqlcmd.ExecuteScalar)

        sqlcmd.CommandText = "select table_name from Information_SCHEMA.tables;"
        ' This reader stays open on conn until every table has been copied.
        Dim dr As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        tbl = 0
        While dr.Read

            ' tbl is counted before the skip checks, so skipped tables still advance the progress
            ' display.
            tbl = tbl + 1
            tblname = dr("table_name").ToString
            ' These three tables are not copied.
            If tblname = "a_ver" Then Continue While
            If tblname = "country" Then Continue While
            If tblname = "syncdb" Then Continue While

            sqlCMD1.CommandText = "SELECT COLUMN_NAME, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, COLUMN_DEFAULT, IS_NULLABLE FROM INFORMATION_SCHEMA.COLUMNS where TABLE_NAME=@tblname"
            sqlCMD1.Parameters.Clear()
            sqlCMD1.Parameters.AddWithValue("@tblname", tblname)
            ' First pass over the column metadata: it gives the DataTable one column per source
            ' column, in metadata order.
            Dim colr As SqlClient.SqlDataReader = sqlCMD1.ExecuteReader()
            Dim dt As New DataTable
            dt.Rows.Clear()
            dt.Columns.Clear()
            While colr.Read
                dt.Columns.Add(colr("COLUMN_NAME").ToString)
            End While
            colr.Close()

            ' Second pass over the same query builds the lists used for the insert. For columns id
            ' int and name nvarchar(50), strcol is "`id`,`name`", colarr is "id,name",
            ' coldatatypes is "int,nvarchar", and collist holds "id,int,,,NO" and
            ' "name,nvarchar,50,,YES".
            colr = sqlCMD1.ExecuteReader()
            Dim collist As New List(Of String)

            Dim strcol As String = ""
            Dim strcol2 As String = ""
            Dim colarr As String = ""
            Dim coldatatypes As String = ""
            While colr.Read
                Try
                    collist.Add(colr("COLUMN_NAME").ToString & "," & colr("DATA_TYPE").ToString & "," & colr("CHARACTER_MAXIMUM_LENGTH").ToString & "," & colr("COLUMN_DEFAULT").ToString & "," & colr("IS_NULLABLE").ToString)

                    If strcol = "" Then
                        strcol = "`" & colr("COLUMN_NAME").ToString & "`"

                        colarr = colr("COLUMN_NAME").ToString
                        coldatatypes = colr("DATA_TYPE").ToString
                    Else
                        strcol = strcol & ",`" & colr("COLUMN_NAME").ToString & "`"

                        colarr = colarr & "," & colr("COLUMN_NAME").ToString
                        coldatatypes = coldatatypes & "," & colr("DATA_TYPE").ToString
                    End If
                Catch ex As Exception

                End Try

            End While
            colr.Close()



            Try
                ' Every row of the table is read; an error anywhere in the table's copy lands in
                ' the outer empty Catch and the loop moves to the next table.
                sqlCMD1.CommandText = "SELECT * from " & tblname

                colr = sqlCMD1.ExecuteReader()
                ' Row count restarts for each table.
                copyrownum = 0
                Dim rowstringtoinsert As String

                While colr.Read

                    Dim arrcol() As String = Split(colarr, ",")
                    Dim arrcoldatatype() As String = Split(coldatatypes, ",")

                    Dim strdata As String = ""
                    Dim coldatatype As String
                    Try
                        Dim i As Integer = 0
                        ' arrcoldatatype is indexed by i in step with arrcol, because both come
                        ' from the same metadata pass.
                        For Each col As String In arrcol
                            Dim strnow As String = ""
                            coldatatype = arrcoldatatype(i)
                            Try
                                ' TryParse does not throw on bad text; it leaves dTime at
                                ' DateTime.MinValue, giving "0001-01-01 00:00:00", which insertRow
                                ' later turns into "1900-01-01 00:00:01".
                                If coldatatype = "DateTime" Or coldatatype = "datetime" Then
                                    Dim dTime As DateTime
                                    Try
                                        DateTime.TryParse(colr(col).ToString, dTime)
                                        strnow = dTime.ToString("yyyy-MM-dd HH:mm:ss")
                                    Catch ex As Exception
                                        strnow = "null"
                                    End Try

                                ElseIf coldatatype = "image" Then
                                    strnow = "null"
                                Else
                                    ' A DBNull value's ToString is empty, so both NULL and empty
                                    ' text become the "null" marker.
                                    strnow = colr(col).ToString
                                    If strnow = "" Then
                                        strnow = "null"
                                    End If
                                End If
                            Catch ex As Exception
                                strnow = "null"

                            End Try
                            ' Values are joined with "|s|" and split again below; a value that
                            ' contains that text yields more items than columns, Rows.Add throws
                            ' and the row is passed over by the empty Catch.
                            If strdata = "" Then
                                strdata = strnow
                            Else
                                strdata = strdata & "|s|" & strnow
                            End If

                            i = i + 1
                        Next

                        Dim amystr() As String = Split(strdata, "|s|")
                        Try
                            ' dt holds one row at a time and is cleared after the insert, so
                            ' insertRow only ever sees the current row.
                            dt.Rows.Add(amystr)
                            copyrownum = copyrownum + 1
                            insertrownum = copyrownum


                            ' dr("table_name") gives the same name as tblname.
                            rowstringtoinsert = insertRow(dt, collist, dr("table_name").ToString, strcol)
                            mysqlcmd.CommandText = rowstringtoinsert
                            Try
                                ' A failed insert is counted in skip, and the statement text is
                                ' saved in MIGRATIONLOG through a parameter so its quotes are
                                ' stored as they are.
                                mysqlcmd.ExecuteNonQuery()
                            Catch ex As Exception
                                skip = skip + 1
                                mysqlcmd.CommandText = "INSERT INTO MIGRATIONLOG (failedsql) VALUES (@failedsql)"
                                mysqlcmd.Parameters.Clear()
                                mysqlcmd.Parameters.AddWithValue("@failedsql", rowstringtoinsert)
                                mysqlcmd.ExecuteNonQuery()
                                mysqlcmd.Parameters.Clear()
                            End Try

                            dt.Rows.Clear()
                        Catch ex1 As Exception

                        End Try

                    Catch ex As Exception

                    End Try


                End While

                colr.Close()

            Catch ex As Exception

            End Try
            ' Reset so the display does not carry the last table's count into the next one.
            insertrownum = 0

        End While

        dr.Close()
        sqlcmd.Connection.Close()
        sqlCMD1.Connection.Close()
        mysqlcmd.Connection.Close()

        ' Set only after every connection is closed, so the timer acts once all work has finished.
        doneMigrate = True
    End Sub
    ''' <summary>
    ''' Prefills the source server fields from the current settings.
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
    ''' Builds one INSERT for the first row of dt; the Return inside the row loop means later rows
    ''' are never used. Each collist entry splits into name, data type, maximum length, default and
    ''' nullable, indexed 0 to 4.
    ''' </summary>
    Private Function insertRow(ByVal dt As DataTable, ByVal collist As List(Of String), ByVal tableName As String, ByVal strcol As String) As String
        Dim x As Integer = 0
        For i = x To dt.Rows.Count - 1
            Dim zcolvaltemp As String = ""
            For Each colval As String In collist
                Dim retString As String = ""


                Dim arrtemp() As String = Split(colval, ",")
                ' The value is looked up by column name, and each value is passed through
                ' qualifySQL before any type handling.
                retString = dt.Rows(i).Item(arrtemp(0)).ToString

                retString = qualifySQL(retString)

                ' The "null" marker from migrate means the source value was NULL or empty; those
                ' values take the column default in the Else branch.
                If retString <> "null" Then
                    'INT BIGINT FLOAT Bit DateTime Image NChar NText nvarchar Numeric Tinyint
                    If arrtemp(1) = "bigint" Then
                        If retString = "" Then
                            retString = "0"
                        Else
                            Dim mystr As Double = Val(retString)
                            retString = mystr.ToString
                        End If

                    ElseIf arrtemp(1) = "bit" Then
                        If retString = "" Then
                            retString = "0"
                        Else
                            retString = Val(retString)

                        End If

                    ElseIf arrtemp(1) = "DateTime" Or arrtemp(1) = "datetime" Then
                        Dim dTime As DateTime

                        Try
                            DateTime.TryParse(retString, dTime)
                            retString = dTime.ToString("yyyy-MM-dd HH:mm:ss")


                        Catch ex As Exception
                            retString = "1900-01-01 00:00:01"
                        End Try

                        ' The string is converted to a date for the comparison; any date before
                        ' 1910, including the DateTime.MinValue left by a failed parse, is
                        ' replaced by "1900-01-01 00:00:01".
                        If dTime < "1910-01-01" Then
                            retString = "1900-01-01 00:00:01"
                        End If
                    ElseIf arrtemp(1) = "float" Then
                        If retString = "" Then
                            If Val(arrtemp(3)) Then
                                Dim mystr As Double = Val(arrtemp(3))
                                retString = mystr.ToString
                            Else
                                retString = "0"
                            End If

                        Else
                            Dim mystr As Double = Val(retString)
                            retString = mystr.ToString
                        End If

                    ElseIf arrtemp(1) = "Image" Then
                        retString = "null"

                    ElseIf arrtemp(1) = "Int" Then
                        If retString = "" Then
                            If Val(arrtemp(3)) Then
                                Dim mystr As Int32 = Val(arrtemp(3))
                                retString = mystr.ToString
                            Else
                                retString = "0"
                            End If
                        Else
                            Dim mystr As Int32 = Val(retString)
                            retString = mystr.ToString
                        End If

                    ElseIf arrtemp(1) = "nchar" Then
                        ' Text longer than the column's maximum length gets a new GUID if the
                        ' column name contains uuid, and is otherwise cut to that length, so
                        ' "abcdefg" in an nchar(5) becomes "abcde".
                        If retString.Length > arrtemp(2) Then

                            If arrtemp(0).Contains("uuid") Or arrtemp(0).Contains("UUID") Then
                                Dim obj As System.Guid = System.Guid.NewGuid

                                retString = obj.ToString
                            Else
                                retString = Mid(retString, 1, arrtemp(2))
                            End If
                        End If
                        ' The "unicodenvarchar" prefix marks the value so the quoting step below
                        ' writes it as N'...'.
                        retString = "unicodenvarchar" & retString

                    ElseIf arrtemp(1) = "ntext" Then
                        retString = "unicodenvarchar" & retString

                    ElseIf arrtemp(1) = "numeric" Then
                        If retString = "" Then
                            If Val(arrtemp(3)) Then
                                Dim mystr As Double = Val(arrtemp(3))
                                retString = mystr.ToString
                            Else
                                retString = "0"
                            End If
                        Else
                            Dim mystr As Double = Val(retString)
                            retString = mystr.ToString
                        End If
                    ElseIf arrtemp(1) = "nvarchar" Then
                        If retString.Length > arrtemp(2) Then

                            If arrtemp(0).Contains("uuid") Or arrtemp(0).Contains("UUID") Then
                                Dim obj As System.Guid = System.Guid.NewGuid

                                retString = obj.ToString
                            Else
                                retString = Mid(retString, 1, arrtemp(2))
                            End If
                        End If

                        retString = "unicodenvarchar" & retString

                    ElseIf arrtemp(1) = "tinyint" Then

                        If retString = "" Then
                            If Val(arrtemp(3)) Then
                                Dim mystr As Double = Val(arrtemp(3))
                                retString = mystr.ToString
                            Else
                                retString = "0"
                            End If
                        Else
                            Dim mystr As Int32 = Val(retString)
                            retString = mystr.ToString
                        End If

                    End If

                Else
                    ' For string columns the default has its quotes and brackets trimmed, so
                    ' "('abc')" becomes abc and is then written as 'abc'; with no usable default
                    ' the value becomes an empty string rather than NULL.
                    If arrtemp(1) = "nvarchar" Or arrtemp(1) = "nchar" Or arrtemp(1) = "ntext" Then

                        If arrtemp(3) <> "" And arrtemp(3) <> "NULL" And arrtemp(3) <> "''" And arrtemp(3) <> "(NULL)" Then

                            Dim trimChar() As Char = {"'", "(", ")"}

                            retString = qualifySQL(arrtemp(3).Trim(trimChar))

                        Else
                            retString = ""
                        End If

                    ElseIf arrtemp(1) = "bigint" Or arrtemp(1) = "int" Or arrtemp(1) = "float" Or arrtemp(1) = "numeric" Or arrtemp(1) = "tinyint" Then
                        ' Numeric columns use the raw default when Val reads it as nonzero,
                        ' otherwise 0.
                        If arrtemp(3) <> "''" Then
                            If Val(arrtemp(3)) Then

                                retString = arrtemp(3)

                            Else
                                retString = "0"
                            End If
                        End If

                    End If
                End If
                ' A remaining "null" marker is written unquoted, so MySQL receives SQL NULL.
                If retString <> "null" Then


                    If retString.Contains("unicodenvarchar") Then
                        retString = retString.Replace("unicodenvarchar", "")
                        retString = "N'" & retString & "'"
                    ElseIf retString = "(NULL)" Then
                        retString = "NULL"
                    Else
                        ' All other values, numbers included, are single-quoted.
                        retString = "'" & retString & "'"
                    End If
                End If
                If zcolvaltemp = "" Then
                    zcolvaltemp = retString
                Else
                    zcolvaltemp = zcolvaltemp & "," & retString
                End If

            Next
            ' For the example columns the result is INSERT INTO tbl (`id`,`name`) values
            ' ('1',N'abc').
            insertRow = "INSERT INTO " & tableName & " (" & strcol & ") values (" & zcolvaltemp & ")"
            Return insertRow
        Next
    End Function

    ''' <summary>
    ''' Any change to the check box, checking or unchecking, refills the source fields with the
    ''' local database values.
    ''' </summary>
    Private Sub chkFrLocalToSQL_CheckedChanged(sender As Object, e As EventArgs) Handles chkFrLocalToSQL.CheckedChanged
        txtServerAddress.Text = "(LocalDB)\MSSQLLocalDB"
        txtDBManagement.Text = "welsalix_offline"
        txtServerPort.Text = "1433"
        txtServerUser.Text = "rendavex"
        txtServerPwd.Text = "welsalix4 localdb password"


    End Sub

    ''' <summary>
    ''' Starts the MySQL fields from the source server values so that only the differences need
    ''' editing.
    ''' </summary>
    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        txtServerAddressMysql.Text = txtServerAddress.Text
        txtServerPortMysql.Text = txtServerPort.Text
        txtServerUserMysql.Text = txtServerUser.Text
        txtServerPwdMysql.Text = txtServerPwd.Text
    End Sub
End Class
