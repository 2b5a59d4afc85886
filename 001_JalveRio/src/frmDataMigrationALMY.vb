' Copies a local SQL Server Compact database file into a new MySQL database. The migration runs on
' a background thread, and a form timer reports its progress. The thread first builds the target
' schema through clsSQLceUpdate and removes a few columns and tables from the source file. It then
' walks every source table and copies it row by row, with each row becoming one parameterised
' INSERT built by insertRow. The thread and the timer communicate only through the private fields.
' When doneMigrate turns true, the timer saves the new server settings and exits the application.
Imports ixlavel.WelsalixOnline

Public Class frmDataMigrationALMY
    ''' <summary>
    ''' These fields are written by the migrate thread and read by Timer1_Tick without locking. tbl
    ''' and tbltotal drive the "n/total" progress text. creatingTable selects which progress message
    ''' is shown. doneMigrate is the single signal that the work has finished.
    ''' </summary>
    Private dbcounter As Integer = 0
    Private creatingTable As Boolean = False
    Private tbl As Integer = 0
    Private tbltotal As Integer = 1
    Private tblname As String
    Private copyrownum As Integer = 0
    Private insertrownum As Integer = 0
    Private skip As Integer = 0
    Private doneMigrate As Boolean = False
    Private insertRowValues As New List(Of Object)
    ''' <summary>
    ''' Set by migrate once the timestamped database name is chosen. The timer copies it into the
    ''' form and later saves it as the server database name.
    ''' </summary>
    Dim databaseMigrationTarget As String = ""
    ''' <summary>
    ''' Nothing starts without a source .sdf path. Disabling the button keeps a second migration
    ''' thread from being started while the first is still running.
    ''' </summary>
    Private Sub btnMigrate_Click(sender As Object, e As EventArgs) Handles btnMigrate.Click
        If txtDBManagement.Text = "" Then
            Exit Sub
        End If
        btnMigrate.Enabled = False
        Timer1.Enabled = True
        Dim demothread1 = New Threading.Thread(AddressOf migrate)
        demothread1.Start()
    End Sub
    ''' <summary>
    ''' Polls the shared fields on each tick, because the worker thread does not update the UI
    ''' itself.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim ex As Exception

        If creatingTable = True Then
            lblTimerInfo.Text = "Creating table " & tblname & " " & tbl.ToString & "/" & tbltotal.ToString
            txtMigrationTarget.Text = databaseMigrationTarget
        Else
            lblTimerInfo.Text = tblname & ", " & tbl.ToString & "/" & tbltotal.ToString & " , copyrownum =" & copyrownum.ToString & " , insertrow = " & insertrownum.ToString & ", skip = " & skip.ToString
        End If

        ' Runs once, because the timer disables itself first. The saved settings point the
        ' application at the new database in client/server mode, and then every window is closed.
        If doneMigrate = True Then
            Timer1.Enabled = False
            clsTopMostMessageBox.Show("", "Migration done", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)


            modGlobals.WELSALIXAdmin3x.varServerIP = txtServerAddress.Text
            modGlobals.WELSALIXAdmin3x.varServerPort = txtServerPort.Text
            modGlobals.WELSALIXAdmin3x.varServerUser = txtServerUser.Text
            modGlobals.WELSALIXAdmin3x.varServerPwd = txtServerPwd.Text
            modGlobals.WELSALIXAdmin3x.varServerDBName = databaseMigrationTarget
            modGlobals.WELSALIXAdmin3x.varSystemDatabaseType = "clientserver"
            modGlobals.WELSALIXAdmin3x.saveSetting_Adhoc(modGlobals.sqlServerloc, modGlobals.sqlceloc, "", False)
            clsTopMostMessageBox.Show("", "New setting saved, please restart this application.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Try
                Me.Close()
                frmLogin3x.Close()
                frmKioskControl.Close()
                Application.Exit()
            Catch ex
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. The first phase creates the target database and its tables. The
    ''' second phase strips some legacy columns and tables from the source file and copies all the
    ''' remaining data. The order matters: tables must exist in MySQL before any INSERT runs.
    ''' </summary>
    Private Sub migrate()
        '1. create db
        '2. create table

        Dim sqlcecmd As System.Data.SqlServerCe.SqlCeCommand
        Dim sqlcecmd2 As System.Data.SqlServerCe.SqlCeCommand
        Dim sqlceconn As System.Data.SqlServerCe.SqlCeConnection
        Dim sqlceconn2 As System.Data.SqlServerCe.SqlCeConnection
        Dim sqlcedr As System.Data.SqlServerCe.SqlCeDataReader

        Dim RowIndex As Integer
        Dim sqlceloc As String = "Data Source=" & txtDBManagement.Text & ";Max Buffer Size=4096;Max Database Size=4091;Password=YOUR_SQLCE_PASSWORD;Persist Security Info=True;"
        sqlceconn = New System.Data.SqlServerCe.SqlCeConnection(sqlceloc)
        sqlcecmd = New System.Data.SqlServerCe.SqlCeCommand("", sqlceconn)
        sqlcecmd.Connection.Open()

        ' A second connection is opened on the same file because sqlcedr keeps the first
        ' connection busy while it lists tables. The per-table column and row readers need their
        ' own connection.
        sqlceconn2 = New System.Data.SqlServerCe.SqlCeConnection(sqlceloc)
        sqlcecmd2 = New System.Data.SqlServerCe.SqlCeCommand("", sqlceconn2)
        sqlcecmd2.Connection.Open()


        ' This first connection string names no database, because the database it is used to
        ' create does not exist yet.
        Dim mysqlserverconn As String = "Data Source=" & txtServerAddress.Text & ";Port=" & txtServerPort.Text & ";CharSet=utf8;User Id=" & txtServerUser.Text & ";Password=" & txtServerPwd.Text
        Dim mysqlconnectServ As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(mysqlserverconn)
        Dim mysqlcmd As New MySql.Data.MySqlClient.MySqlCommand("", mysqlconnectServ)

        mysqlcmd.Connection.Open()
        ' The name carries a timestamp down to the second, so each run creates a separate
        ' database. For example, a run at 14:05:09 on a given day gets a name ending in that day's
        ' yyyyMMdd followed by 140509.
        databaseMigrationTarget = "welsalix_offline_migrate_" + DateTime.Now.ToString("yyyyMMddHHmmss")

        mysqlcmd.CommandText = "create database " & databaseMigrationTarget & " CHARACTER SET utf8;"
        mysqlcmd.ExecuteNonQuery()
        mysqlcmd.Connection.Close()

        ' The connection is rebuilt with Database= set, so that schema creation and the inserts go
        ' into the new database.
        mysqlserverconn = "Database=" & databaseMigrationTarget & ";Data Source=" & txtServerAddress.Text & ";Port=" & txtServerPort.Text & ";CharSet=utf8;User Id=" & txtServerUser.Text & ";Password=" & txtServerPwd.Text
        mysqlconnectServ = New MySql.Data.MySqlClient.MySqlConnection(mysqlserverconn)
        mysqlcmd = New MySql.Data.MySqlClient.MySqlCommand("", mysqlconnectServ)

        Dim mysqlDBCreate As New ixlavel.dbComm(mysqlserverconn, mysqlserverconn)
        Dim sqlu As New ixlavel.clsSQLceUpdate(sqlceloc, mysqlDBCreate, WELSALIXAdmin3x, modGlobals.varDatabaseVersion, mysqlserverconn)
        Dim dbtypearray As Array


        ' The target tables are taken from the members of the sqltable enum, not from the source
        ' file. tbltotal therefore counts enum members during this phase.
        dbtypearray = [Enum].GetValues(GetType(ixlavel.clsSQLceUpdate.sqltable))
        creatingTable = True
        tbltotal = dbtypearray.Length
        Dim targetIndex As New Dictionary(Of String, String)
        ' The existing index set is saved and cleared before the loop. CREATEINDEX then works from
        ' an empty set, and the saved set is restored once every table has been created.
        targetIndex = sqlu.getSQLIndexes() 'store existing index
        sqlu.clearSQLIndexes()

        For Each t As Object In dbtypearray
            tblname = t.ToString
            tbl = tbl + 1
            Dim _t As ixlavel.clsSQLceUpdate.sqltable = t
            ' Each call sends its DDL through mysqlcmd, so the statements run on the connection to
            ' the new database.
            sqlu.createTable(_t, dbcounter, False, Nothing, False, Nothing, True, mysqlcmd)
            sqlu.CREATEINDEX(_t, False, Nothing, False, Nothing, True, mysqlcmd)
        Next
        sqlu.setSQLIndexes(targetIndex)
        creatingTable = False
        'migrate table
        mysqlcmd.Connection.Open()

        'drop legacy column
        sqlcecmd.CommandText = "ALTER TABLE pos DROP COLUMN terminal_name;"
        ' Each drop is wrapped in an empty catch, so a column or table that is already gone does
        ' not stop the migration. The same pattern repeats for the drops below.
        Try
            sqlcecmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        sqlcecmd.CommandText = "ALTER TABLE contacthistory_task DROP COLUMN duedate;"
        Try
            sqlcecmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        sqlcecmd.CommandText = "ALTER TABLE events_attendance DROP COLUMN event_attnuuid;"
        Try
            sqlcecmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        sqlcecmd.CommandText = "ALTER TABLE zkteco_device_list DROP COLUMN locname;"
        Try
            sqlcecmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        'drop legacy table
        '2021-07-22 
        sqlcecmd.CommandText = "DROP TABLE rate_voip;"
        Try
            sqlcecmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        sqlcecmd.CommandText = "DROP TABLE crm_call_temp;"
        Try
            sqlcecmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        sqlcecmd.CommandText = "select count(table_name) from Information_SCHEMA.tables;"
        ' This counts every table in the file, including the ones skipped below. The skipped
        ' tables still advance tbl, so the progress counter reaches the total.
        tbltotal = sqlcecmd.ExecuteScalar
        sqlcecmd.CommandText = "select table_name from Information_SCHEMA.tables;"
        sqlcedr = sqlcecmd.ExecuteReader

        tbl = 0
        While sqlcedr.Read()

            tbl = tbl + 1
            tblname = sqlcedr("table_name").ToString
            ' These tables are listed but never copied. Their target tables are left as the schema
            ' phase created them.
            If tblname = "a_ver" Then Continue While

            If tblname = "deliveryorder" Then Continue While
            If tblname = "deliveryorderdetail" Then Continue While
            If tblname = "deliveryorderservice" Then Continue While
            If tblname = "country" Then Continue While
            If tblname = "syncdb" Then Continue While
            ' The same metadata query is read twice. The first pass adds one DataTable column per
            ' source column. The second pass builds collist and the comma-joined name and type
            ' strings, which stay index-aligned.
            sqlcecmd2.CommandText = "SELECT COLUMN_NAME, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, COLUMN_DEFAULT, IS_NULLABLE FROM INFORMATION_SCHEMA.COLUMNS where TABLE_NAME=@tblname"
            sqlcecmd2.Parameters.Clear()
            sqlcecmd2.Parameters.AddWithValue("@tblname", tblname)

            Dim sqlcedr2 As System.Data.SqlServerCe.SqlCeDataReader = sqlcecmd2.ExecuteReader
            Dim dt As New DataTable
            dt.Rows.Clear()
            dt.Columns.Clear()
            While sqlcedr2.Read()
                dt.Columns.Add(sqlcedr2("COLUMN_NAME").ToString)
            End While
            sqlcedr2.Close()
            Dim strcol2 As String = ""
            Dim strcol2f As String = ""
            Dim strcol2type As String = ""
            Dim strcol2s As String = ""
            sqlcedr2 = sqlcecmd2.ExecuteReader
            Dim collist As New List(Of String)

            While sqlcedr2.Read()
                Try
                    ' Each collist entry has the form "name,type,maxlength,default,nullable".
                    ' insertRow reads it back by position, so the field order here must match the
                    ' indexes used there.
                    collist.Add(sqlcedr2("COLUMN_NAME").ToString & "," &
                                    sqlcedr2("DATA_TYPE").ToString & "," &
                                    sqlcedr2("CHARACTER_MAXIMUM_LENGTH").ToString & "," &
                                    sqlcedr2("COLUMN_DEFAULT").ToString & "," &
                                    sqlcedr2("IS_NULLABLE").ToString)

                    If strcol2 = "" Then
                        ' Backticks quote the name for MySQL, and any backtick inside the name is
                        ' doubled. strcol2 becomes the INSERT column list, while strcol2f keeps
                        ' the raw names for reading the source row.
                        strcol2 = "`" & sqlcedr2("COLUMN_NAME").ToString.Replace("`", "``") & "`"
                        strcol2f = sqlcedr2("COLUMN_NAME").ToString
                        strcol2type = sqlcedr2("DATA_TYPE").ToString
                    Else
                        strcol2 = strcol2 & ",`" & sqlcedr2("COLUMN_NAME").ToString.Replace("`", "``") & "`"
                        strcol2f = strcol2f & "," & sqlcedr2("COLUMN_NAME").ToString
                        strcol2type = strcol2type & "," & sqlcedr2("DATA_TYPE").ToString
                    End If
                Catch ex As Exception

                End Try
            End While
            sqlcedr2.Close()

            Try
                sqlcecmd2.Parameters.Clear()
                ' The table name comes straight from the file's own schema listing.
                sqlcecmd2.CommandText = "SELECT * from " & tblname
                sqlcedr2 = sqlcecmd2.ExecuteReader

                copyrownum = 0
                While sqlcedr2.Read()
                    ' splitCol and splitType share the same index, so RowIndex selects the type of
                    ' the current column.
                    Dim splitCol As String() = Split(strcol2f, ",")
                    Dim splitType As String() = Split(strcol2type, ",")
                    Dim comma1 As String = ""
                    Try
                        RowIndex = 0
                        For Each value As String In splitCol

                            Dim s As String = ""
                            Dim stype As String
                            stype = splitType(RowIndex)
                            Try
                                ' Only these two spellings are treated as dates. When a value does
                                ' not parse, TryParse leaves dateinput at Date.MinValue, so s
                                ' becomes "0001-01-01 00:00:00". insertRow later replaces that
                                ' value with its 1900 placeholder.
                                If stype = "DateTime" Or stype = "datetime" Then


                                    Try
                                        Dim dateinput As Date
                                        Date.TryParse(sqlcedr2(value).ToString, dateinput)
                                        s = dateinput.ToString("yyyy-MM-dd HH:mm:ss")
                                    Catch ex As Exception
                                        s = "null"
                                    End Try

                                Else
                                    'remove image
                                    If stype = "image" Then
                                        ' Image data is not carried over. The literal text "null"
                                        ' serves as the marker for a missing value until insertRow
                                        ' turns it into DBNull.
                                        s = "null"
                                    Else
                                        s = sqlcedr2(value).ToString
                                        ' An empty string is also marked "null". At this stage a
                                        ' real DB null and an empty text cannot be told apart.
                                        If s = "" Then
                                            s = "null"
                                        End If
                                    End If

                                End If

                            Catch ex As Exception
                                'sqlsvr table returned has a DateTime column, but it's value cannot be converted to System.DateTime
                                s = "null"
                            End Try


                            ' The values are joined with "|s|" and then split back, which yields a
                            ' string array in column order for dt.Rows.Add.
                            If comma1 = "" Then
                                comma1 = s
                            Else
                                comma1 = comma1 & "|s|" & s
                            End If
                            RowIndex = RowIndex + 1
                        Next

                        Dim output As String() = Split(comma1, "|s|")

                        Try
                            ' dt holds exactly one row at this point, because it is cleared after
                            ' every insert. insertRow therefore builds the statement for this
                            ' single row.
                            dt.Rows.Add(output)
                            copyrownum = copyrownum + 1
                            insertrownum = copyrownum

                            Dim sqlstring As String = insertRow(dt, collist, sqlcedr("table_name").ToString, strcol2)
                            mysqlcmd.CommandText = sqlstring
                            mysqlcmd.Parameters.Clear()
                            For paramIndex As Integer = 0 To insertRowValues.Count - 1
                                mysqlcmd.Parameters.AddWithValue("@p" & paramIndex.ToString, insertRowValues(paramIndex))
                            Next

                            Try
                                ' A failed insert does not stop the table. It increments skip and
                                ' writes the statement and its joined values into MIGRATIONLOG on
                                ' the same connection.
                                mysqlcmd.ExecuteNonQuery()
                            Catch ex As Exception
                                skip = skip + 1
                                Dim logcmd As New MySql.Data.MySqlClient.MySqlCommand("INSERT INTO MIGRATIONLOG (failedsql) VALUES (@failedsql)", mysqlcmd.Connection)
                                logcmd.Parameters.AddWithValue("@failedsql", sqlstring & " values: " & String.Join("|", insertRowValues))
                                logcmd.ExecuteNonQuery()
                            End Try


                            ' Clearing the row keeps the next call to insertRow limited to the
                            ' next source row.
                            dt.Rows.Clear()

                        Catch ex As Exception

                        End Try
                    Catch ex As Exception

                    End Try
                End While
                sqlcedr2.Close()

            Catch ex As Exception

            End Try
            insertrownum = 0


        End While
        sqlcedr.Close()
        sqlcecmd.Connection.Close()
        sqlcecmd2.Connection.Close()
        mysqlcmd.Connection.Close()
        ' This is set only after every connection has been closed. The timer treats it as the
        ' point at which it is safe to save settings and exit.
        doneMigrate = True
    End Sub

    ''' <summary>
    ''' Fills the server fields from the current settings, so by default the migration targets the
    ''' configured server.
    ''' </summary>
    Private Sub frmDataMigration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = modGlobals.WELSALIXAdmin3x.varTopMost
        txtServerAddress.Text = modGlobals.WELSALIXAdmin3x.varServerIP
        txtServerPort.Text = modGlobals.WELSALIXAdmin3x.varServerPort
        txtServerUser.Text = modGlobals.WELSALIXAdmin3x.varServerUser
        txtServerPwd.Text = modGlobals.WELSALIXAdmin3x.varServerPwd
    End Sub

    Private Function insertRow(ByVal dt As DataTable, collist As List(Of String), tableName As String, strcol As String) As String
        ' The list is cleared on each call, so the placeholder numbers restart at @p0 for every
        ' statement.
        insertRowValues.Clear()
        For iRowIndex As Integer = 0 To dt.Rows.Count - 1
            Dim insert_val As String = ""
            For Each ordinal As String In collist
                Dim cellValue As String = ""
                Dim data_type() As String = Split(ordinal, ",")
                cellValue = dt.Rows(iRowIndex).Item(data_type(0)).ToString


                ' A cell is either the "null" marker set by migrate or text that gets converted by
                ' type. Matching on data_type(1) is case-sensitive string equality, so only the
                ' spellings listed are handled.
                If cellValue <> "null" Then

                    If data_type(1) = "bigint" Then
                        If cellValue = "" Then
                            cellValue = "0"
                        Else
                            ' Val reads the leading number and ignores the rest. For example,
                            ' "12.5x" becomes 12.5, and text with no leading digits becomes 0.
                            Dim temp As Double = Val(cellValue)
                            cellValue = temp.ToString
                        End If
                    ElseIf data_type(1) = "bit" Then
                        If cellValue = "" Then
                            cellValue = "0"
                        Else
                            cellValue = Val(cellValue)
                        End If
                    ElseIf data_type(1) = "DateTime" Or data_type(1) = "datetime" Then
                        Dim dateinput As Date
                        Try
                            ' An unparsable date stays Date.MinValue, so the check below also
                            ' catches it. Any date before 1910, such as 0001-01-01, is replaced
                            ' with "1900-01-01 00:00:01".
                            Date.TryParse(cellValue, dateinput)
                            cellValue = dateinput.ToString("yyyy-MM-dd HH:mm:ss")
                        Catch ex As Exception
                            cellValue = "1900-01-01 00:00:01"
                        End Try

                        If dateinput < "1910-01-01" Then
                            cellValue = "1900-01-01 00:00:01"
                        End If
                    ElseIf data_type(1) = "float" Then

                        If cellValue = "" Then
                            ' An empty numeric cell takes the column default only when Val reads
                            ' it as nonzero. A default such as "((0))" begins with a parenthesis,
                            ' so Val returns 0 and the result is "0".
                            If Val(data_type(3)) <> 0 Then
                                Dim temp As Double = Val(data_type(3))
                                cellValue = temp.ToString
                            Else
                                cellValue = "0"
                            End If
                        Else
                            Dim temp As Double = Val(cellValue)
                            cellValue = temp.ToString
                        End If
                    ElseIf data_type(1) = "Image" Then
                        cellValue = "null"
                    ElseIf data_type(1) = "Int" Then
                        If cellValue = "" Then
                            If Val(data_type(3)) <> 0 Then
                                Dim temp As Integer = Val(data_type(3))
                                cellValue = temp.ToString
                            Else
                                cellValue = "0"
                            End If
                        Else
                            Dim temp As Integer = Val(cellValue)
                            cellValue = temp.ToString
                        End If
                    ElseIf data_type(1) = "nchar" Then
                        ' data_type(2) is the maximum length as text, and VB converts it for the
                        ' comparison. With a length of 10, a 14-character value is cut to its
                        ' first 10 characters. If the column name contains "uuid" or "UUID", the
                        ' value is replaced instead by a fresh 36-character GUID.
                        If cellValue.Length > data_type(2) Then
                            'destroy uuid
                            If data_type(0).Contains("uuid") Or data_type(0).Contains("UUID") Then

                                Dim uuid As Guid = System.Guid.NewGuid
                                cellValue = uuid.ToString
                            Else
                                cellValue = Mid(cellValue, 1, data_type(2))
                            End If
                        End If
                        ' The "unicodenvarchar" prefix marks the value as text, so the final step
                        ' below passes it through as a string. Without the prefix, a value equal
                        ' to "(NULL)" would be turned into DBNull.
                        cellValue = "unicodenvarchar" & cellValue
                    ElseIf data_type(1) = "ntext" Then
                        cellValue = "unicodenvarchar" & cellValue
                    ElseIf data_type(1) = "numeric" Then
                        If cellValue = "" Then
                            If Val(data_type(3)) <> 0 Then
                                Dim temp As Double = Val(data_type(3))
                                cellValue = temp.ToString
                            Else
                                cellValue = "0"
                            End If
                        Else
                            Dim temp As Double = Val(cellValue)
                            cellValue = temp.ToString
                        End If


                    ElseIf data_type(1) = "nvarchar" Then
                        If cellValue.Length > data_type(2) Then
                            If data_type(0).Contains("uuid") Or data_type(0).Contains("UUID") Then

                                Dim uuid As Guid = System.Guid.NewGuid
                                cellValue = uuid.ToString
                            Else
                                cellValue = Mid(cellValue, 1, data_type(2))
                            End If
                        End If
                        cellValue = "unicodenvarchar" & cellValue
                    ElseIf data_type(1) = "tinyint" Then
                        If cellValue = "" Then
                            If Val(data_type(3)) <> 0 Then
                                Dim temp As Double = Val(data_type(3))
                                cellValue = temp.ToString
                            Else
                                cellValue = "0"
                            End If
                        Else
                            Dim temp As Integer = Val(cellValue)
                            cellValue = temp.ToString
                        End If
                    End If
                Else  'null value
                    ' For null text cells, a real column default is used with its quotes and
                    ' parentheses trimmed, so "('abc')" becomes "abc". When there is no real
                    ' default, the cell becomes an empty string rather than DBNull.
                    If data_type(1) = "nvarchar" Or data_type(1) = "nchar" Or data_type(1) = "ntext" Then
                        If data_type(3) <> "" And data_type(3) <> "NULL" And data_type(3) <> "''" And data_type(3) <> "(NULL)" Then
                            cellValue = data_type(3).Trim(Chr(39), "(", ")")
                        Else
                            cellValue = ""
                        End If

                    ElseIf data_type(1) = "bigint" Or data_type(1) = "int" Or data_type(1) = "float" Or data_type(1) = "numeric" Or data_type(1) = "tinyint" Then
                        'sql count, cannot null
                        If data_type(3) <> "''" Then
                            ' A null numeric cell takes the default only when Val reads it as
                            ' nonzero. A "''" default leaves the cell as "null", which later
                            ' becomes DBNull.
                            If Val(data_type(3)) <> 0 Then
                                cellValue = data_type(3)
                            Else
                                cellValue = "0"
                            End If

                        End If
                    End If
                End If

                Dim paramValue As Object
                ' Each marker maps to the value actually bound. "null" and "(NULL)" become DBNull,
                ' and a prefixed value is stripped back to plain text. Replace removes every
                ' occurrence of the prefix, not only the leading one.
                If cellValue = "null" Then
                    paramValue = DBNull.Value
                ElseIf cellValue.Contains("unicodenvarchar") Then
                    paramValue = cellValue.Replace("unicodenvarchar", "")
                ElseIf cellValue = "(NULL)" Then
                    paramValue = DBNull.Value
                Else
                    paramValue = cellValue
                End If
                ' The placeholder number is taken from the list size before Add, so the
                ' placeholder and its value always stay at the same index.
                cellValue = "@p" & insertRowValues.Count.ToString
                insertRowValues.Add(paramValue)

                If insert_val = "" Then
                    insert_val = cellValue
                Else
                    insert_val = insert_val & "," & cellValue
                End If

            Next

            ' The table name gets the same backtick quoting as the column list. Only the values
            ' are sent as parameters.
            Dim sqlstring As String = "INSERT INTO `" & tableName.Replace("`", "``") & "` (" & strcol & ") values (" & insert_val & ")"
            Return sqlstring
        Next
    End Function

    ''' <summary>
    ''' Only .sdf files are offered. The chosen path fills txtDBManagement, which btnMigrate_Click
    ''' requires before it will start.
    ''' </summary>
    Private Sub btnBrowseDBManagement_Click(sender As Object, e As EventArgs) Handles btnBrowseDBManagement.Click
        fileDlg.Filter = "supported files|*.sdf"

        If fileDlg.ShowDialog() = DialogResult.OK Then
            txtDBManagement.Text = fileDlg.FileName
        End If
    End Sub
End Class
