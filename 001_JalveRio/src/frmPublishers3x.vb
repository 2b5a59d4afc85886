' Manages the current company's publisher list in a grid backed by the SQL publisher table.
' populatePublishers reloads the grid and resets the selection. Clicking a row loads that row's
' name and id into the form, and update and delete then use them. The New button also serves as
' Save, and its caption records which step comes next. Deletion is soft: it sets offline to '3',
' which the list query filters out, and it runs only when no book inventory row references the
' publisher.
Imports System.Data.SqlClient
Public Class frmPublishers3x
    ''' <summary>
    ''' Id of the publisher last clicked in the grid. It is emptied on every reload and passed to
    ''' update, the usage check and delete.
    ''' </summary>
    Dim selectedPublisher As String = ""

    Private Sub frmPublishers_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        txtPublisherName.Text = ""
        btnNew.Text = "New"
        populatePublishers()
    End Sub

    ''' <summary>
    ''' Clears both columns and rows before rebuilding, so repeated calls do not duplicate columns.
    ''' It also resets the selection and disables Delete until a row is clicked again.
    ''' </summary>
    Private Sub populatePublishers()
        Dim sqlcmd As SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        dgwPublishers.Rows.Clear()
        dgwPublishers.Columns.Clear()
        dgwPublishers.Columns.Add("pubuuid", "pubuuid")
        dgwPublishers.Columns.Add("pubname", "pubname")
        ' Rows with offline '3' are the soft-deleted ones. NULL is tested separately because NULL
        ' <> '3' is not true in SQL, and those rows would otherwise be dropped.
        sqlcmd.CommandText = "select pubuuid, pubname from publisher where (offline <> '3' or offline is null) and companyid=@companyid;"
        sqlcmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        Dim myreader As SqlDataReader = sqlcmd.ExecuteReader

        Do While myreader.Read = True
            ' Values follow column order: index 0 is the hidden id and index 1 is the visible
            ' name.
            Dim myarray(1) As String
            myarray(0) = myreader("pubuuid").ToString
            myarray(1) = myreader("pubname").ToString
            dgwPublishers.Rows.Add(myarray)
        Loop
        myreader.Close()
        dgwPublishers.Columns(0).HeaderText = "pubuuid"
        dgwPublishers.Columns(0).Width = 130
        dgwPublishers.Columns(0).ReadOnly = False
        ' The id column is hidden but is still read by name in the cell click handler.
        dgwPublishers.Columns(0).Visible = False
        dgwPublishers.Columns(1).HeaderText = "Publisher"
        dgwPublishers.Columns(1).Width = 120
        dgwPublishers.Columns(1).Visible = True

        sqlcmd.Connection.Close()

        selectedPublisher = ""
        txtPublisherName.Text = ""
        btnDelete.Enabled = False
    End Sub
    Private Sub dgwPublishers_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwPublishers.CellClick
        ' Clicking the header row gives RowIndex -1, which holds no data.
        If e.RowIndex < 0 Then Exit Sub
        txtPublisherName.Text = dgwPublishers.Item("pubname", e.RowIndex).Value.ToString
        selectedPublisher = dgwPublishers.Item("pubuuid", e.RowIndex).Value.ToString
        btnDelete.Enabled = True
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' The first click clears the name box for entry and turns the button into Save. The second
        ' click inserts the publisher, switches back to New and reloads the list.
        If btnNew.Text = "New" Then
            txtPublisherName.Text = ""
            btnNew.Text = "Save"
        ElseIf btnNew.Text = "Save" Then
            savePublisher()
            btnNew.Text = "New"
            populatePublishers()
        End If
    End Sub

    Private Sub savePublisher()
        Dim saved As Object
        Dim sqlcmd As SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        Dim cmd As String = ""
        ' Each insert gets a fresh GUID string as the publisher id, and new rows start with
        ' offline '1'.
        Dim pubuuid As String = System.Guid.NewGuid.ToString
        cmd = "insert into publisher(pubuuid, companyid, pubname, offline) values(@pubuuid, @companyid, @pubname, '1'" & ");"
        sqlcmd.CommandText = cmd
        sqlcmd.Parameters.AddWithValue("@pubuuid", pubuuid)
        sqlcmd.Parameters.AddWithValue("@companyid", If(WELSALIXAdmin3x.getCompanyID, ""))
        sqlcmd.Parameters.AddWithValue("@pubname", txtPublisherName.Text)
        Try
            sqlcmd.ExecuteNonQuery()
            saved = True
        Catch ex As Exception
            MsgBox(ex.Message)
            saved = False
        End Try
        sqlcmd.Connection.Close()
    End Sub
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim updated As Object
        Dim sqlcmd As SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        Dim cmd As String = ""
        ' Renaming also sets offline to '2'. The reload afterwards clears the selection and the
        ' name box.
        cmd = "update publisher set pubname = @pubname, offline = '2' where pubuuid = @pubuuid;"
        sqlcmd.CommandText = cmd
        sqlcmd.Parameters.AddWithValue("@pubname", txtPublisherName.Text)
        sqlcmd.Parameters.AddWithValue("@pubuuid", selectedPublisher)
        Try
            sqlcmd.ExecuteNonQuery()
            updated = True
        Catch ex As Exception
            MsgBox(ex.Message)
            updated = False
        End Try
        sqlcmd.Connection.Close()

        populatePublishers()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        txtPublisherName.Text = ""
        btnNew.Text = "New"
        populatePublishers()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' The publisher is deleted only if no inventory book row for this company references it.
        If checkPublisherUsed(selectedPublisher) = False Then
            deletePublisher(selectedPublisher)
            MsgBox("Publisher successfully deleted")
            btnNew.Text = "New"
            populatePublishers()
        Else
            MsgBox("The publisher cannot be deleted")
        End If
    End Sub
    Private Function checkPublisherUsed(publisheruuid As String) As Boolean
        Dim sqlcmd As SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "select count(*) from inventoryproperties_book where companyid = @companyid and [(UID)Publisher] = @publisheruuid;"
        sqlcmd.Parameters.AddWithValue("@companyid", If(WELSALIXAdmin3x.getCompanyID, ""))
        sqlcmd.Parameters.AddWithValue("@publisheruuid", If(publisheruuid, ""))
        Dim count As String = ""
        ' ExecuteScalar returns the count, which is converted to a string here, so any value other
        ' than "0" counts as in use. For example, a count of 2 becomes "2" and the function
        ' returns True.
        count = sqlcmd.ExecuteScalar
        sqlcmd.Connection.Close()
        If count = "0" Then
            Return False
        Else
            Return True
        End If
    End Function
    Private Sub deletePublisher(publisheruuid As String)
        Dim sqlcmd As SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        Dim cmd As String = ""
        cmd = "update publisher set offline = '3' where pubuuid = @pubuuid;"
        sqlcmd.CommandText = cmd
        sqlcmd.Parameters.AddWithValue("@pubuuid", If(publisheruuid, ""))
        Try
            ' Any exception here is discarded, and btnDelete_Click shows its success message
            ' either way.
            sqlcmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        sqlcmd.Connection.Close()
    End Sub
End Class
