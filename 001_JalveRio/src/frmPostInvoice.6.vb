' Supports an invoice-posting form: it logs in to an accounting server object, tracks unique POS
' ids, stamps them as posted in the pos table, and binds payment types to a combo box. arrayAdd
' builds the id list that updatePosted later consumes. Clicking a grid row loads that invoice's
' details.
Imports System.Data.SqlClient

Partial Public Class frmPostInvoice
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True unless a new login attempt fails; an existing session is reused without logging
    ''' in again.
    ''' </summary>
    Function Login(ByVal dbUser As String, ByVal dbPwd As String, ByVal dbPath As String, ByVal dbName As String)
        Login = True
        Dim sqlacc2014 = CreateSQLAccServer()

        If sqlacc2014.IsLogin = False Then 'check if login already
            ' Resume-next lets a failed Login fall through to the IsLogin check; Err.Raise then
            ' only supplies the text shown in the message box.
            On Error Resume Next
            sqlacc2014.Login(dbUser, dbPwd, dbPath, dbName)
            If sqlacc2014.IsLogin = False Then
                Err.Raise(vbObjectError + 512, , "Can not login to SQL Acc (DBLocation)")
                MsgBox(Err.Description)
                Login = False
            End If
        End If
        ' Clears any leftover error so it doesn't reach the caller.
        Err.Clear()
    End Function

    Private Sub dgwFull_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwFull.CellClick
        ' Header clicks have RowIndex -1 and are ignored.
        If e.RowIndex > -1 Then
            Call populateFullInvoiceDtl(dgwFull.Item("posuuid", e.RowIndex).Value)
        End If
    End Sub

    ''' <summary>
    ''' ByRef replaces the caller's array; matching ignores case, so adding "ab" to {"AB"} changes
    ''' nothing.
    ''' </summary>
    Sub arrayAdd(ByRef arr As String(), ByVal posuuid As String)
        If arr Is Nothing Then
            arr = {posuuid}
        Else
            If arr.Contains(posuuid, StringComparer.CurrentCultureIgnoreCase) = False Then
                Dim x = arr.ToList
                x.Add(posuuid)
                arr = x.ToArray
            End If
        End If
    End Sub

    Private Sub updatePosted(ByVal posuuidArr As String())
        ' With test posting checked, nothing is written.
        If chkTestPost.Checked = False Then
            If posuuidArr IsNot Nothing Then
                Dim sqlcmd = getCmd()
                Dim sSql As String
                sqlcmd.Connection.Open()
                For Each posuuid In posuuidArr
                    If posuuid <> "" Then
                        sSql = ""
                        ' Uses the database server's clock for post_date and sets offline to '2'.
                        sSql = "update pos set post_date = getdate(), offline = '2' where posuuid = @posuuid;"
                        sqlcmd.CommandText = sSql
                        sqlcmd.Parameters.Clear()
                        sqlcmd.Parameters.AddWithValue("@posuuid", posuuid)
                        sqlcmd.ExecuteNonQuery()
                    End If
                Next
                sqlcmd.Connection.Close()
            End If
        End If
    End Sub


    Private Sub populatePaymentType()
        Dim sSql As String = ""
        Dim dt As DataTable = New DataTable
        Dim sqlada As SqlDataAdapter

        ' Hidden types are dropped unless their hide row has offline '3'.
        sSql = "Select p.payment_type_id, p.payment_type From pos_payment_type p left join pos_payment_type_hide b on b.payment_type_id = p.payment_type_id where p.payment_type <> 'Debt Payment' and (b.offline = '3' or b.offline is null) and p.payment_type_id > '0' order by p.payment_type;"
        sqlada = getAdp(sSql)
        sqlada.Fill(dt)

        With cboPaymentType
            .DataSource = dt
            .DisplayMember = "payment_type"
            .ValueMember = "payment_type_id"
            .SelectedIndex = -1
            .AutoCompleteSource = AutoCompleteSource.ListItems
        End With
    End Sub

End Class
