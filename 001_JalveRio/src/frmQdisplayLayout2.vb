Imports System.Data.SqlClient

''' <summary>
''' The queue display with a line per counter: each counter and the number it is serving now, read
''' from qnumber_hist every two seconds. Escape closes it.
''' </summary>
Public Class frmQdisplayLayout2

    Private Sub frmQdisplayLayout2_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        dgvCounter.DefaultCellStyle.BackColor = Color.Black
        dgvCounter.DefaultCellStyle.ForeColor = Color.Yellow
        dgvCounter.DefaultCellStyle.SelectionBackColor = Color.Black
        dgvCounter.DefaultCellStyle.SelectionForeColor = Color.Yellow
        dgvCounter.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 36.0!, FontStyle.Bold)
        dgvCounter.RowTemplate.Height = 80
        dgvCounter.Columns.Add("counter", "Counter")
        dgvCounter.Columns.Add("qno", "No")
        refreshDisplay()
        tmRefresh.Enabled = True
    End Sub

    Private Sub frmQdisplayLayout2_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        tmRefresh.Enabled = False
    End Sub

    Private Sub refreshDisplay()
        Try
            Dim cmd As SqlCommand = DB.getlzcmd()
            cmd.Connection.Open()
            cmd.CommandText = "SELECT serve_by_counter, qno_format FROM qnumber_hist where serving = 1 order by serve_by_counter, served_date"
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            ' The last number served at a counter is the one it shows.
            Dim counters As New SortedDictionary(Of String, String)
            While dr.Read()
                counters(dr("serve_by_counter").ToString) = dr("qno_format").ToString
            End While
            dr.Close()
            cmd.Connection.Close()
            dgvCounter.Rows.Clear()
            For Each c As KeyValuePair(Of String, String) In counters
                dgvCounter.Rows.Add("Counter " & c.Key, c.Value)
            Next
            dgvCounter.ClearSelection()
        Catch ex As Exception
            ' The display keeps its last numbers when the queue cannot be read.
        End Try
    End Sub

    Private Sub tmRefresh_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmRefresh.Tick
        refreshDisplay()
    End Sub

    Private Sub frmQdisplayLayout2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

End Class
