Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' DbConstring's commands go to the SQL Server location held here, read on every call.
    ''' </summary>
    Protected Overrides ReadOnly Property constring As String
        Get
            Return sqlServerloc
        End Get
    End Property

    ''' <summary>
    ''' A message box that stays above every other window, for messages raised while the sync runs
    ''' behind the open forms.
    ''' </summary>
    Public Class clsTopMostMessageBox
        Public Shared Function Show(ByVal title As String, ByVal message As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
            Dim topmostForm As New Form
            topmostForm.Size = New Size(1, 1)
            topmostForm.StartPosition = FormStartPosition.Manual
            topmostForm.ShowInTaskbar = False
            topmostForm.TopMost = True
            Try
                topmostForm.Show()
                topmostForm.Focus()
                topmostForm.BringToFront()
                Return MessageBox.Show(topmostForm, message, title, buttons, icon)
            Finally
                topmostForm.Dispose()
            End Try
        End Function
    End Class

    ''' <summary>
    ''' The attendance location marked current for this branch, or "" when none is.
    ''' </summary>
    Public Function getCurrentStation() As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(locuuid,'') from attendance_location Where current_location_flag = '1' and branchuuid = @branchuuid;"
        cmd.Parameters.AddWithValue("@branchuuid", currentBranchUUID & "")
        getCurrentStation = ""
        Try
            getCurrentStation = CStr(cmd.ExecuteScalar)
        Catch ex As Exception
            getCurrentStation = ""
        End Try
        cmd.Connection.Close()
    End Function

    ''' <summary>
    ''' The name of a branch from company_branch, or "" when the id has no row.
    ''' </summary>
    Public Function getBranchName(ByVal branchid_int As Integer) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(branch_name,'') from company_branch where branchid = @branchid"
        cmd.Parameters.AddWithValue("@branchid", branchid_int)
        Dim r As Object = cmd.ExecuteScalar()
        cmd.Connection.Close()
        If r Is Nothing OrElse IsDBNull(r) Then Return ""
        Return r.ToString
    End Function

    ''' <summary>
    ''' The company name from companyinfo, or "" when the id has no row.
    ''' </summary>
    Public Function getCompanyName(ByVal companyid_int As Integer) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(companyname,'') from companyinfo where companyid = @companyid"
        cmd.Parameters.AddWithValue("@companyid", companyid_int)
        Dim r As Object = cmd.ExecuteScalar()
        cmd.Connection.Close()
        If r Is Nothing OrElse IsDBNull(r) Then Return ""
        Return r.ToString
    End Function

    ''' <summary>
    ''' Records a sync problem in sync_history (the text is cut to 250 characters), flagged for
    ''' upload.
    ''' </summary>
    Public Sub saveSyncHistory(ByVal description As String)
        If description.Length > 250 Then
            description = description.Substring(0, 250)
        End If
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "insert into sync_history(sync_history_uuid, companyid, sync_history_time, sync_history_desc, offline) values (@uuid, @companyid, @time, @desc, '1');"
        cmd.Parameters.AddWithValue("@uuid", Guid.NewGuid.ToString)
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        cmd.Parameters.AddWithValue("@time", Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@desc", description)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Downloads the stock adjustments named in adjustuuid_multi (":uuid:" items joined by commas)
    ''' and inserts them into inventoryitem_adjust as synced rows. Each record holds adjustuuid,
    ''' itemuuid, description, approval1_date and approval2_date, in that order. An empty list does
    ''' nothing.
    ''' </summary>
    Public Sub importInventoryItemAdjustViaadjustuuid(ByVal adjustuuid_multi As String)
        If adjustuuid_multi = "" Then Exit Sub
        Dim request As Net.WebRequest = Net.WebRequest.Create(New Uri(varWELSALIXLink & "APIv2/get_inventoryitem_adjust_multi.php"))
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim bytes As Byte() = Text.Encoding.ASCII.GetBytes("key=" & apikey & "&adjustuuid_multi=" & adjustuuid_multi)
        request.ContentLength = bytes.Length
        Dim os As IO.Stream = request.GetRequestStream()
        os.Write(bytes, 0, bytes.Length)
        os.Close()
        Dim sr As New IO.StreamReader(request.GetResponse().GetResponseStream())
        Dim get_string As String = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim
        If get_string = "" Or get_string = "Your account expired." Then Exit Sub
        Dim outp As String = gUnZip_php(get_string)
        If outp = "Authentication failed" Then
            MsgBox(outp)
            Exit Sub
        End If

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "INSERT INTO inventoryitem_adjust (adjustuuid, itemuuid, description, approval1_date, approval2_date, offline) values (@adjustuuid, @itemuuid, @description, @approval1_date, @approval2_date, 0)"
        For Each rec As String In Split(outp, "(^|^)")
            If rec = "" Then Continue For
            Dim f() As String = Split(rec, "~~")
            If f.Length < 5 Then Continue For
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@adjustuuid", f(0))
            cmd.Parameters.AddWithValue("@itemuuid", f(1))
            cmd.Parameters.AddWithValue("@description", f(2))
            cmd.Parameters.AddWithValue("@approval1_date", parseDatetime2(CDate(f(3))))
            cmd.Parameters.AddWithValue("@approval2_date", parseDatetime2(CDate(f(4))))
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub
End Class
