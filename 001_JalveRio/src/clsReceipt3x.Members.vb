Imports System.Data.SqlClient
Imports System.Threading

Partial Public Class clsReceipt3x

    ''' <summary>
    ''' The on-hand changes savePosDtl_single gathers while saveReceipt writes the lines.
    ''' </summary>
    Private autoArrangeSequence As ixlavel.onHandCacheList()

    ''' <summary>
    ''' Writes the on-hand changes of the receipt just saved to the on-hand cache (saveReceipt
    ''' starts it on a thread of its own).
    ''' </summary>
    Private Sub saveToSequenceMysql()
        Dim onHandList As ixlavel.onHandCacheList() = autoArrangeSequence
        If onHandList Is Nothing OrElse onHandList.Length = 0 Then Exit Sub
        Try
            invItem_dll.updateOnHandCache(onHandList)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs once the receipt and its payment are written: today's receipt count is read again.
    ''' </summary>
    Private Sub processEndItems()
        Try
            pos_cls.getTotalReceiptsToday()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The receipt number of the receipt holding a sale line; a receipt's own posuuid is taken as
    ''' well. "" when neither is found.
    ''' </summary>
    Public Function getReceiptNOviaPOSDetailUUID(ByVal posdetailuuid As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.CommandText = "select top(1) p.transno from pos p left join posdetail d on d.posuuid = p.posuuid where d.posdetailuuid = @uuid or p.posuuid = @uuid"
        cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
        cmd.Parameters.AddWithValue("@uuid", If(posdetailuuid, ""))
        cmd.Connection.Open()
        Dim transno As Object = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return If(transno Is Nothing OrElse IsDBNull(transno), "", transno.ToString)
    End Function

    ''' <summary>
    ''' Removes a receipt and everything stored under it for good (the dummy tables when dummy is
    ''' set); nothing is kept for the sync.
    ''' </summary>
    Public Sub raw_delete_receipt(ByVal posuuid As String, ByVal dummy As Boolean)
        Dim sfx As String = If(dummy, "_dummy", "")
        Dim cmd As SqlCommand = getCmd()
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        cmd.Connection.Open()
        Try
            For Each sql As String In {
                "delete from doc_option" & sfx & " where docuuid in (select posdetailuuid from posdetail" & sfx & " where posuuid = @posuuid)",
                "delete from doc_service_by" & sfx & " where posdtluuid in (select posdetailuuid from posdetail" & sfx & " where posuuid = @posuuid)",
                "delete from pos_detail_ext" & sfx & " where posdtluuid in (select posdetailuuid from posdetail" & sfx & " where posuuid = @posuuid)",
                "delete from posdetail" & sfx & " where posuuid = @posuuid",
                "delete from pos_payment" & sfx & " where posuuid = @posuuid",
                "delete from pos_payment_hist" & sfx & " where posuuid = @posuuid",
                "delete from pos_ext" & sfx & " where posuuid = @posuuid",
                "delete from pos_attach" & sfx & " where posuuid = @posuuid",
                "delete from pos" & sfx & " where posuuid = @posuuid"}
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            WelsalixOnline.clsTopMostMessageBox.Show("", "Unable to delete receipt: " & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        cmd.Connection.Close()
    End Sub

End Class
