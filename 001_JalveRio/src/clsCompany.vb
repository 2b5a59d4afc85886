''' <summary>
''' Reads and writes company-level settings for the current WELSALIX3x.companyid: the two
''' stock-deduction flags in companyinfo and key/value pairs in the configuration table. Each method
''' takes a fresh command from getCmd, opens its connection, runs one or two statements and closes
''' the connection before returning, so no connection is held between calls.
''' </summary>
Public Class clsCompany

    Sub setDeductItemInvoiceDO(ByVal deductAtInvoice As Boolean, Optional ByVal deductAtDO As Boolean = False)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Connection.Open()

        ' The flag is stored as 1 or 0 in deduct_qty_inv.
        If deductAtInvoice = True Then
            cmd.CommandText = "UPDATE companyinfo set deduct_qty_inv = 1 where companyid=@companyid"
            cmd.ExecuteNonQuery()
        Else
            cmd.CommandText = "UPDATE companyinfo set deduct_qty_inv = 0 where companyid=@companyid"
            cmd.ExecuteNonQuery()
        End If

        cmd.Connection.Close()
        Return
    End Sub

    Function getDeductItemInvoice() As Boolean
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Connection.Open()

        Dim dedInv As Integer
        cmd.CommandText = "SELECT deduct_qty_inv from companyinfo where companyid=@companyid"
        ' The scalar is converted to Integer. With no matching company row it is Nothing, which
        ' becomes 0, so only a stored 1 yields True.
        dedInv = cmd.ExecuteScalar

        cmd.Connection.Close()


        If dedInv = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Function getDeductItemCS() As Boolean
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Connection.Open()

        Dim dedCS As Integer
        cmd.CommandText = "SELECT deduct_qty_cs from companyinfo where companyid=@companyid"
        ' This uses the same conversion as getDeductItemInvoice, so only deduct_qty_cs = 1 reads
        ' as True.
        dedCS = cmd.ExecuteScalar


        cmd.Connection.Close()


        If dedCS = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Sub setDeductItemCSDO(ByVal deductAtCS As Boolean, Optional ByVal deductAtDO As Boolean = False)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Connection.Open()

        ' The flag is stored as 1 or 0 in deduct_qty_cs.
        If deductAtCS = True Then
            cmd.CommandText = "UPDATE companyinfo set deduct_qty_cs = 1 where companyid=@companyid"
            cmd.ExecuteNonQuery()
        Else
            cmd.CommandText = "UPDATE companyinfo set deduct_qty_cs = 0 where companyid=@companyid"
            cmd.ExecuteNonQuery()
        End If

        cmd.Connection.Close()

        Return

    End Sub

    Sub setConfig(ByVal conf_key As String, ByVal value As String)
        Dim cmd As SqlClient.SqlCommand
        Dim sqlCmd As String

        cmd = getCmd()
        cmd.Connection.Open()

        ' Backslashes are doubled before storing, e.g. C:\data becomes C:\\data; getConfig returns
        ' the stored text without undoing this.
        value = value.Replace("\", "\\")
        cmd.Parameters.AddWithValue("@conf_key", conf_key)
        cmd.Parameters.AddWithValue("@value", value)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid.ToString)

        ' Existence is checked by key alone. The insert then adds a row for this company, or the
        ' update targets this key and company.
        sqlCmd = "select configuration_value from configuration where configuration_key=@conf_key"

        cmd.CommandText = sqlCmd
        Dim dtr As SqlClient.SqlDataReader
        dtr = cmd.ExecuteReader
        Dim dt As New DataTable
        ' Loading into a DataTable consumes the reader, so the same command and connection can run
        ' the insert or update next.
        dt.Load(dtr)

        If dt.Rows.Count = 0 Then 'New row
            sqlCmd = "insert into configuration (configuration_value, configuration_key, companyid) values (@value, @conf_key, @companyid)"

            cmd.CommandText = sqlCmd
        Else
            sqlCmd = "update configuration set configuration_value=@value where configuration_key=@conf_key and companyid=@companyid"
            cmd.CommandText = sqlCmd
        End If
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()


    End Sub

    Function getConfig(ByVal conf_key As String) As String
        Dim cmd As SqlClient.SqlCommand
        Dim sqlCmd As String

        cmd = getCmd()
        cmd.Connection.Open()

        sqlCmd = "select configuration_value from configuration where configuration_key=@conf_key and companyid=@companyid"
        cmd.Parameters.AddWithValue("@conf_key", conf_key)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        cmd.CommandText = sqlCmd
        Dim dtr As SqlClient.SqlDataReader
        dtr = cmd.ExecuteReader
        Dim dt As New DataTable
        dt.Load(dtr)
        cmd.Connection.Close()
        ' A missing key returns an empty string rather than Nothing.
        If dt.Rows.Count = 0 Then
            Return ""
        End If
        Dim row As DataRow = dt.Rows(0)
        Return row.Item("configuration_value")
    End Function
End Class
