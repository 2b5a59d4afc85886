' Makes sure a table exists with the expected structure, creating it if absent and then building
' its indexes. It also runs standalone non-query SQL statements.
Partial Public Class clsSQLceUpdate

    Sub checkTable(ByVal tableName As sqltable, ByRef db_counter As Integer)
        If isTableExists(tableName, db_counter) Then
            isTableStructureIntact(tableName, db_counter)
        Else
            createTable(tableName, db_counter, False, Nothing, False, Nothing, False, Nothing)
        End If

        ' Runs on both branches, so a newly created table gets its indexes too.
        Call CREATEINDEX(tableName, False, Nothing, False, Nothing, False, Nothing)

        ' Cancellation is only acknowledged after the table and index work for this table
        ' finishes.
        If cancelUpdate Then
            cancelUpdateComplete = True
        End If
    End Sub

    Public Sub exequery(ByVal querystring As String)
        Dim cmd As SqlClient.SqlCommand = db.getCmd()
        cmd.Connection.Open()

        cmd.CommandText = querystring
        ' The affected-row count returned here is discarded.
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

    End Sub

End Class
