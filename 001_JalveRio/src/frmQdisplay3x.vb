Imports System.Data.SqlClient

''' <summary>
''' The queue display for one counter with two history lines: the number served last, large, and
''' the two served before it, read from qnumber_hist every two seconds. Escape closes it.
''' </summary>
Public Class frmQdisplay3x

    Private Sub frmQdisplay3x_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        refreshDisplay()
        tmRefresh.Enabled = True
    End Sub

    Private Sub frmQdisplay3x_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        tmRefresh.Enabled = False
    End Sub

    Private Sub refreshDisplay()
        Try
            Dim cmd As SqlCommand = DB.getlzcmd()
            cmd.Connection.Open()
            cmd.CommandText = ixlavel.tsql_mysql.t_my_select("SELECT top 3 qno_format, serve_by_counter FROM qnumber_hist where served_date is not null order by served_date desc")
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            Dim lines As New List(Of String)
            While dr.Read()
                Dim counter As String = dr("serve_by_counter").ToString
                lines.Add(dr("qno_format").ToString & If(counter <> "", "  >  Counter " & counter, ""))
            End While
            dr.Close()
            cmd.Connection.Close()
            lblCurrent.Text = If(lines.Count > 0, lines(0), "")
            lblHist1.Text = If(lines.Count > 1, lines(1), "")
            lblHist2.Text = If(lines.Count > 2, lines(2), "")
        Catch ex As Exception
            ' The display keeps its last numbers when the queue cannot be read.
        End Try
    End Sub

    Private Sub tmRefresh_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmRefresh.Tick
        refreshDisplay()
    End Sub

    Private Sub frmQdisplay3x_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

End Class
