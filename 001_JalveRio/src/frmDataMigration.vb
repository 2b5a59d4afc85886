' Copies every non-view table that exists on the server database reached through getCmd from a
' SQLite database, working on a background thread while a timer shows progress on the form. The
' click handler refuses to start when pos_payment_type already has rows, and otherwise enables the
' timer and starts migrate. For each server table, migrate reads the server's column names, types
' and lengths, loads the matching SQLite rows into a string DataTable, adjusts each value to the
' server type and issues one INSERT per row. Failed inserts are counted in skip and stored in
' MIGRATIONLOG. The worker writes the shared progress fields and doneMigrate, and the timer only
' reads them, closing the application once doneMigrate is set.
Imports System.Data.SqlClient
Imports System.Threading

Public Class frmDataMigration
    ''' <summary>
    ''' Progress counters written by the migration thread and read by Timer1_Tick; tbltotal starts
    ''' at 1, so the label shows a nonzero total before the count query runs.
    ''' </summary>
    Dim tbl As Integer = 0
    Dim tbltotal As Integer = 1
    Dim tblname As String
    Dim copyrownum As Integer = 0
    Dim insertrownum As Integer = 0
    Dim skip As Integer = 0
    ''' <summary>
    ''' Set only at the very end of migrate; the timer polls it to finish up.
    ''' </summary>
    Dim doneMigrate As Boolean = False
    Private Sub btnMigrate_Click(sender As Object, e As EventArgs) Handles btnMigrate.Click
        ' A single row in pos_payment_type is enough to abort before the timer or thread starts.
        Dim cmd = getCmd()
        cmd.Connection.Open()
        Dim SQL As String = ""
        SQL = "select count(payment_type_id) from pos_payment_type"
        cmd.CommandText = SQL
        Dim totalcount As Integer = CInt(cmd.ExecuteScalar())
        cmd.Connection.Close()

        If totalcount > 0 Then
            MsgBox("Database not empty, migration will now exit")
            Exit Sub
        End If
        Timer1.Enabled = True
        ' The timer reads the shared fields on each tick, so migrate reports progress only through
        ' them.
        Dim mThread As New Threading.Thread(AddressOf migrate)
        mThread.Start()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Example text: "orders, 3/40 , copyrownum =120 , insertrow = 57, skip = 2".
        lblTimerInfo.Text = tblname & ", " & tbl.ToString & "/" & tbltotal.ToString & " , copyrownum =" & copyrownum.ToString & " , insertrow = " & insertrownum.ToString & ", skip = " & skip.ToString
        If doneMigrate = True Then
            Timer1.Enabled = False
            MsgBox("Migration done")
            MsgBox("New setting saved, please restart this application.")
            Me.Close()
            frmLogin3x.Close()
            frmKioskControl.Close()
            Application.Exit()
        End If
    End Sub
    Private Sub migrate()
        ' Two server commands are used because cmd keeps the table-name reader open for the whole
        ' loop while cmd2 runs the column queries and the inserts.
        Dim cmd = getCmd()
        Dim cmd2 = getCmd()
        Dim SQLliteconn = New SQLite.SQLiteConnection(sqliteDBloc)
        Dim SQLitecmd = New SQLite.SQLiteCommand(SQLliteconn)
        cmd.Connection.Open()
        cmd2.Connection.Open()
        SQLliteconn.Open()
        ' The table list and total come from the server schema, so a SQLite table with no server
        ' counterpart is never read.
        cmd.CommandText = "select count(table_name) as tbl from information_schema.tables where TABLE_TYPE <> 'VIEW'"
        tbltotal = CInt(cmd.ExecuteScalar())
        cmd.CommandText = "select table_name from information_schema.tables where TABLE_TYPE <> 'VIEW'"
        Dim reader = cmd.ExecuteReader
        While (reader.Read)
            tbl = tbl + 1
            tblname = reader("table_name").ToString
            Dim sqlstr As String
            Dim fieldarr() As String
            Dim typearr() As String
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@tblname", tblname)
            cmd2.CommandText = "SELECT COLUMN_NAME, DATA_TYPE, CHARACTER_MAXIMUM_length FROM INFORMATION_SCHEMA.COLUMNS where TABLE_NAME=@tblname"
            ' First pass over the column query adds one column per server column to the DataTable;
            ' Columns.Add(name) gives it the String type.
            Dim fieldreader = cmd2.ExecuteReader
            Dim dt As New DataTable()
            dt.Rows.Clear()
            dt.Columns.Clear()
            While (fieldreader.Read)
                dt.Columns.Add(fieldreader("COLUMN_NAME").ToString())
            End While
            fieldreader.Close()

            ' Second run of the same query builds "name,type,maxlen" entries, e.g.
            ' "Name,nvarchar,50", or "Notes,nvarchar,-1" for a max column; non-character types
            ' have an empty length.
            fieldreader = cmd2.ExecuteReader
            Dim columnlist As New List(Of String)
            Dim sqlfield As String = ""
            Dim sqlfieldsource As String = ""
            Dim sqlfieldtype As String = ""
            While (fieldreader.Read)
                Try
                    columnlist.Add(fieldreader("COLUMN_NAME").ToString & "," & fieldreader("DATA_TYPE").ToString() & "," & fieldreader("CHARACTER_MAXIMUM_length").ToString)
                    If sqlfield = "" Then
                        ' The bracketed list is used for the INSERT; the unbracketed
                        ' sqlfieldsource indexes the SQLite reader by name.
                        sqlfield = "[" & fieldreader("COLUMN_NAME").ToString & "]"
                        sqlfieldsource = fieldreader("COLUMN_NAME").ToString
                        sqlfieldtype = fieldreader("DATA_TYPE").ToString
                    Else
                        sqlfield = sqlfield & ",[" & fieldreader("COLUMN_NAME").ToString & "]"
                        sqlfieldsource = sqlfieldsource & "," & fieldreader("COLUMN_NAME").ToString
                        sqlfieldtype = sqlfieldtype & "," & fieldreader("DATA_TYPE").ToString
                    End If
                Catch ex As Exception
                End Try

            End While
            fieldreader.Close()

            Try
                'copy data to datatable
                SQLitecmd.CommandText = "SELECT * from " & tblname
                Dim reader2 = SQLitecmd.ExecuteReader()
                copyrownum = 0
                While reader2.Read()
                    fieldarr = Split(sqlfieldsource, ",")
                    typearr = Split(sqlfieldtype, ",")
                    Dim rowvalue As String = ""
                    Try
                        Dim t As Integer = 0
                        For Each fld In fieldarr
                            Dim fieldvalue1 As String = ""
                            ' typearr is index-aligned with fieldarr, so t picks the server type
                            ' of the current column.
                            Dim fieldtype As String = typearr(t)
                            Try
                                If fieldtype = "DateTime" Or fieldtype = "datetime" Then
                                    Try
                                        Dim outdate As Date
                                        ' When TryParse fails, outdate stays Date.MinValue and
                                        ' formats as "0001-01-01 00:00:00"; the insert stage later
                                        ' replaces it.
                                        DateTime.TryParse(reader2(fld).ToString(), outdate)
                                        fieldvalue1 = outdate.ToString("yyyy-MM-dd HH:mm:ss")
                                    Catch ex As Exception
                                        fieldvalue1 = "null"
                                    End Try
                                ElseIf fieldtype = "image" Then
                                    fieldvalue1 = "null"
                                Else
                                    fieldvalue1 = reader2(fld).ToString()
                                    ' A SQLite NULL reads as DBNull, whose ToString is empty, so
                                    ' both NULL and empty text become the "null" marker.
                                    If fieldvalue1 = "" Then
                                        fieldvalue1 = "null"
                                    End If
                                End If


                            Catch ex As Exception
                                ' A server column absent from the SQLite table makes the indexer
                                ' throw, which yields "null".
                                fieldvalue1 = "null"
                            End Try

                            If rowvalue = "" Then
                                rowvalue = fieldvalue1
                            Else
                                ' "|s|" separates values so that commas inside data survive, e.g.
                                ' 5 and "a,b" give "5|s|a,b" and split back into two items.
                                rowvalue = rowvalue & "|s|" & fieldvalue1
                            End If
                            t = t + 1
                        Next
                        'copy record here
                        Dim datarowarr() As String
                        datarowarr = Split(rowvalue, "|s|")

                        Try
                            ' Rows.Add fills the columns in order; a row that fails to add is
                            ' dropped and not counted.
                            dt.Rows.Add(datarowarr)
                            copyrownum = copyrownum + 1
                        Catch ex As Exception

                        End Try
                    Catch ex As Exception
                    End Try
                End While
                reader2.Close()
            Catch ex As Exception
            End Try

            insertrownum = 0


            For i As Integer = 0 To dt.Rows.Count - 1
                ' The label shows the zero-based index, so the last value is Rows.Count - 1.
                insertrownum = i
                Dim sqlstrinsert As String = ""
                For Each col In columnlist
                    Dim t2 As String = ""
                    Dim ty() As String

                    ty = Split(col, ",")

                    t2 = dt.Rows(i)(ty(0)).ToString
                    ' Apostrophes are removed because values are embedded as quoted literals, e.g.
                    ' "O'Brien" becomes "OBrien".
                    t2 = t2.Replace("'", "")

                    ' The "null" marker bypasses type handling and is emitted unquoted as SQL
                    ' NULL.
                    If t2 <> "null" Then
                        If ty(1) = "bigint" Then
                            If t2 = "" Then
                                t2 = "0"
                            Else
                                ' Val reads the leading number only: "12abc" gives 12 and "abc"
                                ' gives 0.
                                t2 = Val(t2).ToString
                            End If
                        ElseIf ty(1) = "bit" Then
                            If t2 = "" Then
                                t2 = "0"
                            Else
                                ' A bit value becomes "True" or "False", e.g. "1" gives True and
                                ' "0" gives False.
                                t2 = (Val(t2) <> 0).ToString
                            End If

                        ElseIf ty(1) = "DateTime" Or ty(1) = "datetime" Then
                            Dim outdate As Date
                            Try
                                DateTime.TryParse(t2, outdate)
                                t2 = outdate.ToString("yyyy-MM-dd HH:mm:ss")
                            Catch ex As Exception
                                t2 = "1999-01-01 00:00:01"
                            End Try
                            ' The string is converted to a Date for the comparison, so any date
                            ' before 2000, including MinValue from a failed parse, becomes
                            ' 1999-01-01 00:00:01.
                            If outdate < "2000-01-01" Then
                                t2 = "1999-01-01 00:00:01"
                            End If
                        ElseIf ty(1) = "float" Then
                            If t2 = "" Then
                                t2 = "0"
                            Else
                                t2 = Val(t2).ToString
                            End If
                        ElseIf ty(1) = "Image" Then
                            t2 = "null"
                        ElseIf ty(1) = "Int" Then
                            If t2 = "" Then
                                t2 = "0"
                            Else
                                t2 = CInt(Val(t2)).ToString
                            End If
                        ElseIf ty(1) = "nchar" Then
                            ' The length is compared numerically; an over-long uuid column gets a
                            ' fresh GUID, and other columns are cut, e.g. with length 10
                            ' "abcdefghijkl" becomes "abcdefghij".
                            If t2.Length > ty(2) Then
                                If ty(0).Contains("uuid") Or ty(0).Contains("UUID") Then
                                    t2 = Guid.NewGuid().ToString
                                Else
                                    t2 = Mid(t2, 1, ty(2))
                                End If

                            End If
                        ElseIf ty(1) = "ntext" Then

                        ElseIf ty(1) = "numeric" Then
                            If t2 = "" Then
                                t2 = "0"
                            Else
                                t2 = Val(t2).ToString
                            End If
                        ElseIf ty(1) = "nvarchar" Then
                            ' -1 marks a max-length column, which is never truncated.
                            If ty(2) <> "-1" AndAlso t2.Length > ty(2) Then
                                If ty(0).Contains("uuid") Or ty(0).Contains("UUID") Then
                                    t2 = Guid.NewGuid().ToString
                                Else
                                    t2 = Mid(t2, 1, ty(2))
                                End If
                            End If
                        ElseIf ty(1) = "tinyint" Then
                            If t2 = "" Then
                                t2 = "0"
                            Else
                                t2 = CInt(Val(t2)).ToString
                            End If

                        End If
                    End If

                    ' Every value except "null" is sent as a quoted literal, numbers included,
                    ' leaving conversion to the server.
                    If t2 <> "null" Then
                        t2 = "'" & t2 & "'"
                    End If

                    If sqlstrinsert = "" Then
                        sqlstrinsert = t2
                    Else
                        sqlstrinsert = sqlstrinsert & "," & t2
                    End If

                Next

                ' The table name comes from the outer reader's current row, the same value as
                ' tblname.
                sqlstr = "INSERT INTO " & reader("table_name").ToString & " (" & sqlfield & ") values (" & sqlstrinsert & ")"
                cmd2.CommandText = sqlstr
                Try
                    cmd2.ExecuteNonQuery()
                Catch ex As Exception
                    skip = skip + 1
                    ' Quotes are doubled so that the failed statement can be stored as a string
                    ' literal.
                    sqlstr = sqlstr.Replace("'", "''")
                    cmd2.CommandText = "INSERT INTO MIGRATIONLOG (failedsql) VALUES ('" & sqlstr & "')"
                    cmd2.ExecuteNonQuery()

                End Try

                'next record

            Next


        End While

        SQLliteconn.Close()
        cmd.Connection.Close()
        cmd2.Connection.Close()
        ' Set only after all connections are closed; the next timer tick then reports completion.
        doneMigrate = True


    End Sub

    Private Sub frmDataMigration_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The form's TopMost follows the shared setting from WELSALIXAdmin3x.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
    End Sub
End Class
