' Copies an offline SQL Server Compact (.sdf) file into a newly created SQL Server database, then
' stores the new database name as the server setting and closes the application. The migrate
' button starts migrate on a background thread and enables Timer1. The worker writes the private
' counters and flags, and the tick handler reads them to show progress. migrate first builds the
' schema through clsSQLceUpdate.createTable, once per member of its sqltable enum, then reads
' every table listed in the compact file's schema, buffers its rows in a DataTable and inserts
' them one by one with parameters, logging failed statements into MIGRATIONLOG.
Imports ixlavel
Imports System.Threading

Public Class frmDataMigrationCSAL

    Private dbcounter As Integer = 0
    ''' <summary>
    ''' True only during the schema phase, which switches the tick label to the "Creating table"
    ''' text.
    ''' </summary>
    Private creatingTable As Boolean = False
    ''' <summary>
    ''' tbl is the 1-based position of the current table and tbltotal is the count shown after the
    ''' slash; both are set again for the copy phase, so the label counts up twice.
    ''' </summary>
    Private tbl As Integer = 0
    Private tbltotal As Integer = 1
    Private tblname As String
    ''' <summary>
    ''' copyrownum counts rows buffered for the current table, insertrownum holds the 0-based index
    ''' of the row being inserted, and skip is the running total of failed inserts across all
    ''' tables, never reset.
    ''' </summary>
    Private copyrownum As Integer = 0
    Private insertrownum As Integer = 0
    Private skip As Integer = 0
    ''' <summary>
    ''' Set by the worker as its last step; the timer polls it to know when to finish.
    ''' </summary>
    Private doneMigrate As Boolean = False
    ''' <summary>
    ''' Filled by the worker with the created database's name and saved as the server database name
    ''' once the migration is done.
    ''' </summary>
    Private databaseMigrationTarget As String = ""

    Private Sub btnMigrate_Click(sender As System.Object, e As System.EventArgs) Handles btnMigrate.Click

        ' With no compact file chosen, nothing starts.
        If txtDBManagement.Text = "" Then
            Exit Sub
        End If

        ' The button stays disabled for the rest of the run, which ends with the application
        ' exiting, so only one worker is started from here.
        btnMigrate.Enabled = False
        Timer1.Enabled = True

        Dim threadMigrate As New Thread(AddressOf migrate)
        threadMigrate.Start()

    End Sub

    ''' <summary>
    ''' Runs on the UI thread and only reads the shared fields, e.g. "name, 5/12 , copyrownum =300 ,
    ''' insertrow = 120, skip = 2" while copying.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick

        If creatingTable = True Then
            lblTimerInfo.Text = "Creating table " + tblname + " " + tbl.ToString + "/" + tbltotal.ToString
        Else
            lblTimerInfo.Text = tblname + ", " + tbl.ToString + "/" + tbltotal.ToString + " , copyrownum =" + copyrownum.ToString + " , insertrow = " + insertrownum.ToString + ", skip = " + skip.ToString
        End If


        If doneMigrate Then
            ' The timer is stopped before the modal message box so later ticks cannot show the
            ' completion dialogs again.
            Timer1.Enabled = False
            MsgBox("Migration done")

            ' Points the stored server database name at the database just created, then writes the
            ' setting.
            WELSALIXAdmin3x.varServerDBName = databaseMigrationTarget
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
            MsgBox("New setting saved, please restart this application.")
            ' Closes this form and the other two forms before exiting the application.
            Me.Close()
            frmLogin3x.Close()
            frmKioskControl.Close()
            Application.Exit()
        End If

    End Sub

    Private Sub migrate()
        ' Built from the chosen .sdf path; the same string serves both compact connections and is
        ' passed to clsSQLceUpdate.
        Dim sqlceconstr = "Data Source=" + txtDBManagement.Text + ";" + "Max Buffer Size=4096;Max Database Size=4091;Password=password_for_pos_offline;Persist Security Info=True;"
        Dim sqlceconn As New SqlServerCe.SqlCeConnection(sqlceconstr)
        Dim sqlcecmd As New SqlServerCe.SqlCeCommand("", sqlceconn)
        sqlcecmd.Connection.Open()

        ' A second connection is needed because the reader over the table list on the first one
        ' stays open while per-table queries run here.
        Dim sqlceconn2 As New SqlServerCe.SqlCeConnection(sqlceconstr)
        Dim sqlcecmd2 As New SqlServerCe.SqlCeCommand("", sqlceconn2)
        sqlcecmd2.Connection.Open()

        ' No Initial Catalog yet, so the CREATE DATABASE runs against the login's default
        ' database.
        Dim sqlconstr = "Data Source=" + txtServerAddress.Text + "," + txtServerPort.Text + ";User Id=" + txtServerUser.Text + ";Password=" + txtServerPwd.Text + ";"
        Dim sqlconn As New SqlClient.SqlConnection(sqlconstr)
        Dim sqlcmd As New SqlClient.SqlCommand("", sqlconn)
        sqlcmd.Connection.Open()
        ' The timestamp gives each run its own database, for example welsalix_offline_migrate_
        ' followed by 14 digits. Two runs in the same second would try to create the same name.
        databaseMigrationTarget = "welsalix_offline_migrate_" + Date.Now.ToString("yyyyMMddHHmmss")
        ' The new database uses a case- and accent-insensitive collation.
        sqlcmd.CommandText = "create database " + databaseMigrationTarget + " COLLATE Latin1_General_CI_AI;"
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Connection.Close()
        ' Rebuilt with Initial Catalog set to the new database; this connection stays closed until
        ' after the schema loop.
        sqlconstr = "Data Source=" + txtServerAddress.Text + "," + txtServerPort.Text + ";Initial Catalog=" + databaseMigrationTarget + ";User Id=" + txtServerUser.Text + ";Password=" + txtServerPwd.Text + ";"
        sqlconn = New SqlClient.SqlConnection(sqlconstr)
        sqlcmd = New SqlClient.SqlCommand("", sqlconn)

        ' Schema creation is delegated to this object, which receives both connection strings.
        Dim update As New clsSQLceUpdate(sqlceconstr, db_conn, WELSALIXAdmin3x, varDatabaseVersion, sqlconstr)

        Dim myEnumArray As System.Array = System.Enum.GetValues(GetType(clsSQLceUpdate.sqltable))
        creatingTable = True
        tbltotal = myEnumArray.Length
        ' One createTable call per sqltable enum member; tbl and tblname feed the label.
        For Each myEnum As Object In myEnumArray
            tblname = myEnum.ToString
            tbl = tbl + 1
            Dim sqltbl As clsSQLceUpdate.sqltable = CType(myEnum, clsSQLceUpdate.sqltable)
            update.createTable(sqltbl, dbcounter, True, sqlcmd, False, Nothing, False, Nothing)
        Next

        creatingTable = False
        sqlcmd.Connection.Open()

        ' These drops change the source .sdf file itself, so the dropped column and table are not
        ' copied; errors, such as the column already being gone, are ignored.
        sqlcecmd.CommandText = "ALTER TABLE pos DROP COLUMN terminal_name;"
        Try
            sqlcecmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        sqlcecmd.CommandText = "ALTER TABLE contacthistory_task DROP COLUMN duedate;"
        Try
            sqlcecmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        sqlcecmd.CommandText = "DROP TABLE rate_voip;"
        Try
            sqlcecmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        ' Shared by both phases. Date.TryParse sets it to Date.MinValue when parsing fails, so an
        ' unreadable date becomes 0001-01-01 00:00:00 rather than an error.
        Dim validDate As Date


        sqlcecmd.CommandText = "select count(table_name) from Information_SCHEMA.tables;"
        ' The copy phase recounts tables from the compact schema for the label.
        tbltotal = sqlcecmd.ExecuteScalar
        sqlcecmd.CommandText = "select table_name from Information_SCHEMA.tables;"


        ' This reader stays open until every table is done; its current row also names the insert
        ' target.
        Dim rd As SqlServerCe.SqlCeDataReader = sqlcecmd.ExecuteReader

        tbl = 0

        While rd.Read
            tbl = tbl + 1
            tblname = rd.Item("table_name").ToString

            ' Single quotes in the table name are doubled so the name can sit inside the string
            ' literal.
            sqlcecmd2.CommandText = "SELECT COLUMN_NAME, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, COLUMN_DEFAULT, IS_NULLABLE FROM INFORMATION_SCHEMA.COLUMNS where TABLE_NAME='" + tblname.Replace("'", "''") + "'"

            Dim rdtable As SqlServerCe.SqlCeDataReader = sqlcecmd2.ExecuteReader
            ' First pass over the metadata: one DataTable column per source column, named after it
            ' and typed as String.
            Dim dt As New DataTable
            dt.Rows.Clear()
            dt.Columns.Clear()
            While rdtable.Read
                dt.Columns.Add(rdtable.Item("COLUMN_NAME").ToString)
            End While
            rdtable.Close()


            ' Second pass over the same metadata. For columns id (int) and name (nvarchar 50,
            ' nullable), columnlist gets "id,int,,,NO" and "name,nvarchar,50,,YES", sqlcolumn
            ' becomes "[id],[name]", sqlcolumn2 "id,name" and sqlcolumndatatype2 "int,nvarchar".
            rdtable = sqlcecmd2.ExecuteReader
            Dim columnlist As New List(Of String)
            Dim sqlcolumn As String = ""
            Dim sqlcolumn2 As String = ""
            Dim sqlcolumndatatype As String = ""
            Dim sqlcolumndatatype2 As String = ""
            While rdtable.Read
                Try
                    columnlist.Add(rdtable.Item("COLUMN_NAME").ToString + "," + rdtable.Item("DATA_TYPE").ToString + "," + rdtable.Item("CHARACTER_MAXIMUM_LENGTH").ToString + "," + rdtable.Item("COLUMN_DEFAULT").ToString + "," + rdtable.Item("IS_NULLABLE").ToString)
                    If sqlcolumn = "" Then
                        sqlcolumn = quoteIdentifier(rdtable.Item("COLUMN_NAME").ToString)
                        sqlcolumn2 = rdtable.Item("COLUMN_NAME").ToString
                        sqlcolumndatatype2 = rdtable.Item("DATA_TYPE").ToString
                    Else
                        sqlcolumn = sqlcolumn + "," + quoteIdentifier(rdtable.Item("COLUMN_NAME").ToString)
                        sqlcolumn2 = sqlcolumn2 + "," + rdtable.Item("COLUMN_NAME").ToString
                        sqlcolumndatatype2 = sqlcolumndatatype2 + "," + rdtable.Item("DATA_TYPE").ToString
                    End If
                Catch ex As Exception
                End Try
            End While
            rdtable.Close()

            Try

                sqlcecmd2.CommandText = "SELECT * from " + quoteIdentifier(tblname)

                rdtable = sqlcecmd2.ExecuteReader
                copyrownum = 0
                While rdtable.Read
                    ' cln and datatype are index-aligned, so datatype(i) is the type of the i-th
                    ' column name.
                    Dim cln() As String = Split(sqlcolumn2, ",")
                    Dim datatype() As String = Split(sqlcolumndatatype2, ",")

                    Dim sqlvalue As String = ""
                    Try

                        Dim i As Integer = 0
                        For Each col As String In cln
                            Dim savevalue As String = ""
                            Dim itemdatatype As String = datatype(i)

                            Try
                                ' Every value becomes text. Dates are normalised to yyyy-MM-dd
                                ' HH:mm:ss, images are dropped, and NULL or empty text both become
                                ' the literal "null", so the two cannot be told apart later.
                                If itemdatatype = "DateTime" Or itemdatatype = "datetime" Then
                                    Try
                                        Date.TryParse(rdtable.Item(col).ToString, validDate)
                                        savevalue = validDate.ToString("yyyy-MM-dd HH:mm:ss")
                                    Catch ex As Exception
                                        savevalue = "null"
                                    End Try
                                ElseIf itemdatatype = "image" Then
                                    savevalue = "null"
                                Else
                                    savevalue = rdtable.Item(col).ToString
                                    If savevalue = "" Then
                                        savevalue = "null"
                                    End If
                                End If
                            Catch ex As Exception
                                savevalue = "null"
                            End Try

                            If sqlvalue = "" Then
                                sqlvalue = savevalue
                            Else
                                sqlvalue = sqlvalue + "|s|" + savevalue
                            End If
                            i = i + 1
                        Next
                        ' The values are joined with "|s|" and split again into one string per
                        ' column. A value that itself contains "|s|" yields too many fields,
                        ' Rows.Add throws, and the row is dropped uncounted.
                        Dim rowtoadd() As String = Split(sqlvalue, "|s|")
                        Try
                            dt.Rows.Add(rowtoadd)
                            copyrownum = copyrownum + 1
                        Catch ex As Exception
                        End Try

                    Catch ex As Exception

                    End Try

                End While
                rdtable.Close()


            Catch ex As Exception

            End Try

            ' Insert phase: each buffered row becomes one parameterised INSERT into the new
            ' database.
            insertrownum = 0
            For i As Integer = 0 To dt.Rows.Count - 1
                insertrownum = i
                Dim sql As String = ""
                Dim sqlvalue As String = ""
                Dim paramnames As String = ""
                Dim paramindex As Integer = 0
                sqlcmd.Parameters.Clear()
                ' columnlist follows the same order as sqlcolumn, so the parameters line up with
                ' the column list of the INSERT.
                For Each row In columnlist
                    Dim value As String = ""
                    Dim sinfo() As String = Split(row, ",")
                    value = dt.Rows(i).Item(sinfo(0)).ToString

                    ' Per-type normalisation on the text value. Val keeps the leading number, e.g.
                    ' "12abc" becomes "12". A bit value becomes "True" or "False", e.g. "1" gives
                    ' "True".
                    If value <> "null" Then
                        If sinfo(1) = "bigint" Then
                            If value = "" Then
                                value = "0"
                            Else
                                value = Val(value).ToString
                            End If
                        ElseIf sinfo(1) = "bit" Then
                            If value = "" Then
                                value = "0"
                            Else
                                value = (Not Val(value) = 0).ToString
                            End If
                        ElseIf sinfo(1) = "DateTime" Or sinfo(1) = "datetime" Then
                            ' Any date before 2000-01-01 is replaced with 1900-01-01 00:00:01.
                            ' That includes the MinValue left by a failed parse.
                            Try
                                Date.TryParse(value, validDate)
                                value = validDate.ToString("yyyy-MM-dd HH:mm:ss")
                            Catch ex As Exception
                                value = "1900-01-01 00:00:01"
                            End Try
                            If validDate < "2000-01-01" Then
                                value = "1900-01-01 00:00:01"

                            End If

                        ElseIf sinfo(1) = "float" Then
                            If value = "" Then
                                If Val(sinfo(3)) <> 0 Then
                                    value = Val(sinfo(3)).ToString
                                Else
                                    value = "0"
                                End If
                            Else
                                value = Val(value).ToString
                            End If
                        ElseIf sinfo(1) = "Image" Then
                            value = "null"
                        ElseIf sinfo(1) = "Int" Then
                            If value = "" Then
                                If Val(sinfo(3)) <> 0 Then
                                    value = CInt(Val(sinfo(3))).ToString
                                Else
                                    value = "0"
                                End If
                            Else
                                value = CInt(Val(value)).ToString
                            End If
                        ElseIf sinfo(1) = "nchar" Then
                            ' Text longer than the column's maximum length is handled in one of
                            ' two ways. A uuid column gets a fresh GUID; any other column is cut,
                            ' e.g. max 10 turns "abcdefghijkl" into "abcdefghij". The
                            ' "unicodenvarchar" prefix marks the value for an NVarChar parameter
                            ' later.
                            If value.Length > sinfo(2) Then
                                If sinfo(0).Contains("uuid") Or sinfo(0).Contains("UUID") Then
                                    value = Guid.NewGuid.ToString
                                Else
                                    value = Mid(value, 1, sinfo(2))
                                End If
                            End If

                            value = "unicodenvarchar" + value
                        ElseIf sinfo(1) = "ntext" Then
                            value = "unicodenvarchar" + value
                        ElseIf sinfo(1) = "numeric" Then
                            If value = "" Then
                                If Val(sinfo(3)) <> 0 Then
                                    value = Val(sinfo(3)).ToString
                                Else
                                    value = "0"
                                End If
                            Else
                                value = Val(value).ToString
                            End If
                        ElseIf sinfo(1) = "nvarchar" Then
                            If value.Length > sinfo(2) Then
                                If sinfo(0).Contains("uuid") Or sinfo(0).Contains("UUID") Then
                                    value = Guid.NewGuid.ToString
                                Else
                                    value = Mid(value, 1, sinfo(2))
                                End If
                            End If

                            value = "unicodenvarchar" + value
                        ElseIf sinfo(1) = "tinyint" Then
                            If value = "" Then
                                If Val(sinfo(3)) <> 0 Then
                                    value = Val(sinfo(3)).ToString
                                Else
                                    value = "0"
                                End If
                            Else
                                value = CInt(Val(value)).ToString
                            End If
                        End If

                    Else
                        ' A missing value in a non-nullable nvarchar uuid column is sent as empty
                        ' text instead of NULL.
                        If sinfo(1) = "nvarchar" Then
                            If sinfo(4) = "NO" Then
                                If sinfo(0).Contains("uuid") Or sinfo(0).Contains("UUID") Then
                                    value = ""
                                End If
                            End If
                        End If
                    End If

                    ' Parameters are named @p0, @p1 and so on in column order.
                    Dim paramname As String = "@p" + paramindex.ToString
                    paramindex = paramindex + 1
                    If value <> "null" Then
                        ' Marked values lose their marker and go as NVarChar. Others go as VarChar
                        ' and are converted by the server to the column type. The quoted literal
                        ' built here only feeds the logged SQL text.
                        If value.Contains("unicodenvarchar") Then
                            value = value.Replace("unicodenvarchar", "")
                            sqlcmd.Parameters.Add(paramname, SqlDbType.NVarChar).Value = value
                            value = "N'" + value.Replace("'", "''") + "'"
                        Else
                            sqlcmd.Parameters.Add(paramname, SqlDbType.VarChar).Value = value
                            value = "'" + value.Replace("'", "''") + "'"
                        End If
                    Else
                        sqlcmd.Parameters.AddWithValue(paramname, DBNull.Value)
                    End If

                    If sqlvalue = "" Then
                        sqlvalue = value
                        paramnames = paramname
                    Else
                        sqlvalue = sqlvalue + "," + value
                        paramnames = paramnames + "," + paramname
                    End If

                Next

                ' Uses the open outer reader's table name, which is the same table as tblname.
                Dim insertTarget As String = "INSERT INTO " + quoteIdentifier(rd.Item("table_name").ToString) + " (" + sqlcolumn + ") values ("
                sql = insertTarget + sqlvalue + ")"

                sqlcmd.CommandText = insertTarget + paramnames + ")"
                Try
                    sqlcmd.ExecuteNonQuery()
                Catch ex As Exception
                    ' A failed row is counted in skip, and its literal SQL text is written to
                    ' MIGRATIONLOG. If that log insert also fails, the exception leaves the worker
                    ' and doneMigrate is never set.
                    skip = skip + 1
                    sqlcmd.Parameters.Clear()
                    sqlcmd.CommandText = "INSERT INTO MIGRATIONLOG (failedsql) VALUES (@failedsql)"
                    sqlcmd.Parameters.AddWithValue("@failedsql", sql)
                    sqlcmd.ExecuteNonQuery()
                    Continue For
                End Try

            Next

        End While
        rd.Close()
        sqlcecmd.Connection.Close()
        sqlcecmd2.Connection.Close()
        sqlcmd.Connection.Close()
        ' Set only after all connections are closed, so the timer's completion path runs after the
        ' copy has finished.
        doneMigrate = True

    End Sub

    ''' <summary>
    ''' Wraps a name in brackets and doubles any closing bracket, e.g. "a]b" becomes "[a]]b]".
    ''' </summary>
    Private Shared Function quoteIdentifier(ByVal name As String) As String
        Return "[" + name.Replace("]", "]]") + "]"
    End Function

    ''' <summary>
    ''' Pre-fills the server fields from the stored settings; the user can change them before
    ''' migrating.
    ''' </summary>
    Private Sub frmDataMigration_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        txtServerAddress.Text = WELSALIXAdmin3x.varServerIP
        txtServerPort.Text = WELSALIXAdmin3x.varServerPort
        txtServerUser.Text = WELSALIXAdmin3x.varServerUser
        txtServerPwd.Text = WELSALIXAdmin3x.varServerPwd
    End Sub


    Private Sub btnBrowseDBManagement_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowseDBManagement.Click
        ' Restricts the dialog to .sdf files; cancelling leaves the current path unchanged.
        fileDlg.Filter = "supported files|*.sdf"

        If fileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtDBManagement.Text = fileDlg.FileName
        End If
    End Sub


End Class
