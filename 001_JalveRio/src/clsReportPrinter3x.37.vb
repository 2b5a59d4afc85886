' Returns the day batch number for a date, creating a new pos_day_batch row when the date has
' none. New numbers continue from the row with the highest internal counter and wrap back to 0 or
' 1 past maxBatchID, while the internal counter keeps increasing.
Imports System.Data.SqlClient
Partial Public Class clsReportPrinter3x

    Private Function getBatchID(ByVal dateFrom As Date, ByVal maxBatchID As Integer, Optional ByVal startID As String = "") As Integer

        Dim batchID As Integer = 0
        Dim rsList As DataTable
        Dim batchInternal = 0

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sqlStr As String = ""

        ' Style 20 renders the date as yyyy-mm-dd hh:mi:ss, so only rows stored at exactly
        ' midnight of that day match, and rows with offline '3' are ignored.
        sqlStr = "select pos_day_batch_id from pos_day_batch where convert(nvarchar(50), pos_day_batch_date, 20) = '" & dateFrom.ToString("yyyy-MM-dd") & " 00:00:00' and (offline <> '3' or offline is null);"


        sqlStr = ixlavel.TSQL_MySql.t_my_select(sqlStr)
        rsList = New DataTable
        Dim da = getAdp(sqlStr)
        da.Fill(rsList)

        If rsList.Rows.Count = 0 Then
            'get the next batchID
            sqlStr = "select top(1) pos_day_batch_id, coalesce(pos_day_batch_internal, 0) as pos_day_batch_internal from pos_day_batch where (offline <> '3' or offline is null) order by pos_day_batch_internal desc, pos_day_batch_id desc"
            ' Ordering by the internal counter first finds the latest batch even after the visible
            ' id has wrapped.
            sqlStr = ixlavel.TSQL_MySql.t_my_select(sqlStr)
            Dim rsList2 As New DataTable
            da = getAdp(sqlStr)
            da.Fill(rsList2)

            If rsList2.Rows.Count = 0 Then
                If startID = "0" Then
                    batchID = 0
                Else
                    batchID = 1
                End If
                batchInternal = 1
            Else
                batchID = Val(rsList2(0)("pos_day_batch_id")) + 1
                batchInternal = Val(rsList2(0)("pos_day_batch_internal")) + 1
            End If 'rsList2.Rows.Count = 0 Then

            If batchID > 0 Then
                ' For example, with maxBatchID 99 and last id 99, the next id 100 wraps to 1, or
                ' to 0 when startID is "0".
                If batchID > maxBatchID Then
                    If startID = "0" Then
                        batchID = 0
                    Else
                        batchID = 1
                    End If
                End If
            End If 'If batchID > 0 Then

            'create the entry
            sqlStr = "insert into pos_day_batch(pos_day_batch_uuid, companyid, pos_day_batch_date, pos_day_batch_id, pos_day_batch_uploaded, pos_day_batch_internal, offline) values('" & System.Guid.NewGuid.ToString & "', @companyid, '" & dateFrom.ToString("yyyy-MM-dd") & " 00:00:00'" & ", '" & batchID.ToString & "', '0', '" & batchInternal.ToString & "', '1');"
            ' The new row gets uploaded '0' and offline '1', so the next call for this date finds
            ' it.
            cmd.CommandText = sqlStr
            cmd.Parameters.AddWithValue("@companyid", If(CObj(WELSALIX3x.companyid), DBNull.Value))
            cmd.ExecuteNonQuery()
        Else
            batchID = rsList(0)("pos_day_batch_id")
        End If    'rsList.Rows.Count = 0 Then

        cmd.Connection.Close()
        getBatchID = batchID

    End Function



End Class
