' Shows the transaction history of one serial-numbered item in a grid. The caller sets serialuuid,
' and serial for the toolbar label, before the form loads. On load, populateSerialHist reads every
' transaction whose refuuid2 matches that uuid, newest first. It calls layoutSerialHist to rebuild
' the columns before adding one row per record.
Imports ixlavel
Public Class frmItemSerialHist
    ''' <summary>
    ''' Must be set before the form loads; while it stays empty, nothing is queried and the grid is
    ''' left without columns.
    ''' </summary>
    Public serialuuid As String = ""
    Public serial As String = ""


    Private Sub frmBatches_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost

        populateSerialHist()

    End Sub

    Private Sub populateSerialHist()
        If serialuuid <> "" Then
            tslblSerial.Text = serial
            Dim i As Integer
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "select * from inventoryitem_transaction it left join inventory_barcode ib " +
                                "on ib.serialuuid = it.refuuid2 left join pos p on p.posuuid = it.refuuid " +
                                "where refuuid2 = @serialuuid " +
                                "order by it.transactiondate desc;"
            cmd.Parameters.AddWithValue("@serialuuid", serialuuid)
            Dim r As SqlClient.SqlDataReader = cmd.ExecuteReader

            ' Clears earlier rows and columns before the new rows go in, so reloading never
            ' duplicates the history.
            layoutSerialHist()

            Dim newrow As String()
            ' A running counter fills the hidden "No" column with 1, 2, 3… in the newest-first
            ' order of the query.
            i = 1

            While r.Read
                newrow = {i.ToString, r.Item("serial").ToString,
                          r.Item("transactiondate").ToString,
                          r.Item("description").ToString,
                          r.Item("transno").ToString}
                i = i + 1
                dgwSerialHist.Rows.Add(newrow)
            End While

            r.Close()
            cmd.Connection.Close()
        End If
    End Sub

    Private Sub layoutSerialHist()
        dgwSerialHist.Rows.Clear()
        dgwSerialHist.Columns.Clear()

        dgwSerialHist.Columns.Add("no", "No")
        dgwSerialHist.Columns("no").Width = 30
        dgwSerialHist.Columns("no").Visible = False


        dgwSerialHist.Columns.Add("serial", "Serial")
        dgwSerialHist.Columns("serial").Width = 120

        dgwSerialHist.Columns.Add("transactiondate", "Date")
        dgwSerialHist.Columns("transactiondate").Width = 120

        dgwSerialHist.Columns.Add("description", "Description")
        dgwSerialHist.Columns("description").Width = 300

        dgwSerialHist.Columns.Add("transno", "Recipt")
        dgwSerialHist.Columns("transno").Width = 80


    End Sub
End Class
