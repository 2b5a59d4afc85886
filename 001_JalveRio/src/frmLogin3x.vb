Imports System.Data.SqlClient

''' <summary>
''' The older login screen: user name, password and location, checked against the company's admin
''' list through WELSALIX3x.validateUser. A good login opens the till (frmPOS25x) and hides this
''' form. The on-screen number pad types into the user name or password box last used.
''' </summary>
Public Class frmLogin3x

    Private numPadField As String = "Username"

    Private Sub frmLogin3x_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        loadLogin()
    End Sub

    ''' <summary>
    ''' Fills the location list with the inventory locations of this branch and picks the first.
    ''' </summary>
    Public Sub loadLogin()
        lstLoc.Items.Clear()
        txtStatus.Text = ""
        Try
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "Select coalesce(locname, '') as locname from inventorylocation where branchid = @branchid and (datedelete is null or datepart(year, datedelete) < 2010) order by locname asc;"
            cmd.Parameters.AddWithValue("@branchid", CStr(WELSALIXAdmin3x.getBranchID & ""))
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            While dr.Read
                If dr("locname").ToString <> "" Then lstLoc.Items.Add(dr("locname").ToString)
            End While
            dr.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            txtStatus.Text = ex.Message
        End Try
        If lstLoc.Items.Count > 0 Then lstLoc.SelectedIndex = 0
    End Sub

    Private Sub txtUserName_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txtUserName.Enter
        numPadField = "Username"
        If frmNumPad.Visible Then frmNumPad.gbonumpad.Text = numPadField
    End Sub

    Private Sub txtPassword_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txtPassword.Enter
        numPadField = "Password"
        If frmNumPad.Visible Then frmNumPad.gbonumpad.Text = numPadField
    End Sub

    Private Sub btnNumPad_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNumPad.Click
        frmNumPad.gbonumpad.Text = numPadField
        frmNumPad.Show()
    End Sub

    Private Sub btnLogin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLogin.Click
        If txtUserName.Text.Trim = "" Or txtPassword.Text = "" Then
            Dim mb As New frmTopMsgBox
            mb.showMsg("Please enter your user name and password.", 1500)
            Exit Sub
        End If
        Try
            ' The admin list keeps user codes and passwords in lower case.
            If WELSALIX3x.validateUser(txtUserName.Text.Trim.ToLower, txtPassword.Text.ToLower, lstLoc.Text) = True Then
                txtPassword.Text = ""
                If frmNumPad.Visible Then frmNumPad.Close()
                frmPOS25x.Show()
                Me.Hide()
            Else
                txtPassword.Text = ""
                txtPassword.Focus()
                Dim mb As New frmTopMsgBox
                mb.showMsg("Invalid user name or password.", 1500)
            End If
        Catch ex As Exception
            txtStatus.Text = ex.Message
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        If frmNumPad.Visible Then frmNumPad.Close()
        Me.Close()
    End Sub

End Class
