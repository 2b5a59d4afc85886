Imports System.Data.SqlClient

''' <summary>
''' Loads query results into named tables of a shared DataSet (modGlobals.sysDS) and keeps, in the
''' updatedTable table of the lz database, when each screen last loaded or changed them, so a
''' list is read again only after something changed it.
''' </summary>
Public Class genDS

    Public Enum databaseType
        welsalix
        bmo
    End Enum

    Public Enum sysOp
        populateInventory
        openInventoryForm
        openItemEditForm
        openReceiptListForm
    End Enum

    Private lz As lzDB

    Public Sub New(ByVal db As lzDB)
        lz = db
    End Sub

    Private Function getAdapter(ByVal dbType As databaseType, ByVal sql As String) As SqlDataAdapter
        ' The bmo catalog is the one lzDB opened its own command on; without it both are the main
        ' catalog of modGlobals.
        If dbType = databaseType.bmo AndAlso lz IsNot Nothing AndAlso lz.BMOdbCmd IsNot Nothing Then
            Return New SqlDataAdapter(sql, lz.BMOdbCmd.Connection.ConnectionString)
        End If
        Return getAdp(sql)
    End Function

    ''' <summary>
    ''' Fills ds.Tables(tableName) with the rows of sql. An existing table is kept as it is when
    ''' reload is False; otherwise its rows are replaced in place, so bound controls keep it.
    ''' </summary>
    Public Sub loadTableSQL(ByVal ds As DataSet, ByVal dbType As databaseType, ByVal sql As String, ByVal tableName As String, Optional ByVal reload As Boolean = True)
        If ds.Tables.Contains(tableName) And Not reload Then Exit Sub
        Dim dt As DataTable
        If ds.Tables.Contains(tableName) Then
            dt = ds.Tables(tableName)
            dt.Clear()
        Else
            dt = New DataTable(tableName)
            ds.Tables.Add(dt)
        End If
        Try
            getAdapter(dbType, sql).Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a whole table of the catalog under its own name.
    ''' </summary>
    Public Sub loadTableTo(ByVal ds As DataSet, ByVal dbType As databaseType, ByVal tableName As String, Optional ByVal reload As Boolean = True)
        loadTableSQL(ds, dbType, "select * from [" & tableName.Replace("]", "]]") & "]", tableName, reload)
    End Sub

    ''' <summary>
    ''' Records that op ran now: one row per table it (re)loaded, or one row with no table name.
    ''' </summary>
    Public Sub updatedTable(ByVal ds As DataSet, ByVal tableNames() As String, ByVal op As sysOp, ByVal remark As String)
        If tableNames Is Nothing OrElse tableNames.Length = 0 Then tableNames = {""}
        Try
            Dim cmd As SqlCommand = lz.getlzcmd()
            cmd.CommandText = "insert into updatedTable (updateDate, tableName, operation, remark) values (@updateDate, @tableName, @operation, @remark)"
            cmd.Connection.Open()
            For Each tableName As String In tableNames
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@updateDate", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"))
                cmd.Parameters.AddWithValue("@tableName", If(tableName, ""))
                cmd.Parameters.AddWithValue("@operation", op.ToString)
                cmd.Parameters.AddWithValue("@remark", If(remark, ""))
                cmd.ExecuteNonQuery()
            Next
            cmd.Connection.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' True when op has to load its tables again: a table it loaded last time is missing from ds,
    ''' op never ran, or another operation was recorded after op's last run.
    ''' </summary>
    Public Function ifNeedReload(ByVal op As sysOp, ByVal ds As DataSet) As Boolean
        Try
            Dim dt As New DataTable
            Dim adp As SqlDataAdapter = lz.getlzadp()
            adp.SelectCommand.CommandText = "select tableName, updateDate from updatedTable where operation = @operation and updateDate = (select max(updateDate) from updatedTable where operation = @operation)"
            adp.SelectCommand.Parameters.AddWithValue("@operation", op.ToString)
            adp.Fill(dt)
            If dt.Rows.Count = 0 Then Return True
            For Each rw As DataRow In dt.Rows
                If rw("tableName").ToString <> "" AndAlso Not ds.Tables.Contains(rw("tableName").ToString) Then Return True
            Next

            Dim cmd As SqlCommand = lz.getlzcmd()
            cmd.CommandText = "select count(*) from updatedTable where operation <> @operation and updateDate > @lastRun"
            cmd.Parameters.AddWithValue("@operation", op.ToString)
            cmd.Parameters.AddWithValue("@lastRun", CDate(dt.Rows(0)("updateDate")).ToString("yyyy-MM-dd HH:mm:ss.fff"))
            cmd.Connection.Open()
            Dim later As Integer = cmd.ExecuteScalar
            cmd.Connection.Close()
            Return later > 0
        Catch ex As Exception
            Return True
        End Try
    End Function

End Class
