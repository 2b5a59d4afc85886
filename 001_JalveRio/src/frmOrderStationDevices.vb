' Displays the shared orderStationListDT table of order station devices in a grid and lets the
' user remove the selected station from it. Load and refresh rebuild the three columns, then
' refill the rows from that table. The add button builds a new table without the selected station
' and redraws the grid from it.
Imports JalveRio.modGlobals



Public Class frmOrderStationDevices
    Private Sub frmContactPrepaidHistory_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost


        layoutDevices()
        loadDevices()

    End Sub


    Private Sub layoutDevices()
        ' Clearing first lets this run again on each refresh without adding duplicate columns.
        dgwDevices.Columns.Clear()
        dgwDevices.Rows.Clear()

        dgwDevices.Columns.Add("ipaddress", "IP Address")
        dgwDevices.Columns("ipaddress").Width = 100
        dgwDevices.Columns("ipaddress").ReadOnly = True

        dgwDevices.Columns.Add("station", "Station")
        dgwDevices.Columns("station").Width = 100
        dgwDevices.Columns("station").ReadOnly = True

        dgwDevices.Columns.Add("time", "Time")
        dgwDevices.Columns("time").Width = 130
        dgwDevices.Columns("time").ReadOnly = True

    End Sub

    Private Sub loadDevices()

        For Each i In orderStationListDT.Rows
            ' Values go in grid column order: ip, station, time.
            Dim row As String() = New String() {i("ip"), i("name"), i("time")}
            dgwDevices.Rows.Add(row)
        Next

    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' When the shared expired flag is set, the table is left unchanged.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim tempTable As New DataTable
        tempTable.Columns.Add("name")
        tempTable.Columns.Add("ip")
        tempTable.Columns.Add("time")

        For Each i In orderStationListDT.Rows
            ' Every row whose name matches the selected station is dropped, so duplicate names all
            ' go.
            If i("name") <> dgwDevices.Item("station", dgwDevices.CurrentRow.Index).Value Then
                Dim row As String() = New String() {i("name"), i("ip"), i("time")}
                tempTable.Rows.Add(row)
            End If

        Next

        ' Replacing the shared table means loadDevices and any other code reading it see the
        ' reduced list.
        orderStationListDT = tempTable


        layoutDevices()
        loadDevices()

    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click

        layoutDevices()
        loadDevices()

    End Sub
End Class
