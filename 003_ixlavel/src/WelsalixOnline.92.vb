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
End Class
