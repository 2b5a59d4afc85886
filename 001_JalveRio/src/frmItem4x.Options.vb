Partial Public Class frmItem4x

    ''' <summary>
    ''' Clear Default Option on the option list's menu: the focused option is no longer a default,
    ''' the reverse of btnSetDefaultOption_Click.
    ''' </summary>
    Private Sub le(ByVal sender As Object, ByVal e As EventArgs)
        Dim igroupuuid As String = Convert.ToString(gvopt.GetFocusedRowCellValue("igroupuuid"))
        If igroupuuid <> "" Then
            Dim MyCmd As SqlClient.SqlCommand = getCmd()
            MyCmd.Connection.Open()
            MyCmd.CommandText = "update item_group_item set [default] = '0', offline = '2' where igroupuuid = @igroupuuid;"
            MyCmd.CommandText = t_my_insert(MyCmd.CommandText)
            MyCmd.Parameters.AddWithValue("@igroupuuid", igroupuuid)
            MyCmd.ExecuteNonQuery()
            MyCmd.Connection.Close()
        End If
        optionPage(False)
    End Sub

End Class
