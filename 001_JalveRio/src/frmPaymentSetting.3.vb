' Manages part of the payment settings form. It turns the RFID allowed-time grid into one string
' stored on WELSALIXAdmin3x.varRFIDAllowedTimeList and keeps the two RFID options mutually
' exclusive. It also loads active customers into the contact grid, passing the query through
' t_my_select before getAdp fills the bound table.
Imports ixlavel.tsql_mysql

Partial Public Class frmPaymentSetting
    Inherits System.Windows.Forms.Form

    Private Sub saveRFIDAllowedTime()
        Dim rfidList As String = ""

        For i As Integer = 0 To dgwRFIDAllowedTimeList.RowCount - 1
            Dim aRfid As String = dgwRFIDAllowedTimeList.Item("from", i).Value & "~" & dgwRFIDAllowedTimeList.Item("to", i).Value
            ' Separators go only between entries, so two rows 08:00/12:00 and 14:00/18:00 give
            ' "08:00~12:00;14:00~18:00", and an empty grid gives "".
            If rfidList = "" Then
                rfidList = aRfid
            Else
                rfidList &= ";" & aRfid
            End If
        Next

        WELSALIXAdmin3x.varRFIDAllowedTimeList = rfidList
    End Sub

    Private Sub btnIPAY88_Click(sender As Object, e As EventArgs) Handles btnIPAY88.Click
        Dim filePath As String = Application.StartupPath & "/infopage/ipay88.htm"
        System.Diagnostics.Process.Start(filePath)
    End Sub

    Private Sub chkSetRFIDAllowedTime_CheckedChanged(sender As Object, e As EventArgs) Handles chkSetRFIDAllowedTime.CheckedChanged
        If chkSetRFIDAllowedTime.Checked Then
            ' Unchecking the other box raises its handler, but that handler acts only when
            ' checked, so this never loops.
            chkRFIDPayKeepOpen.Checked = False
        End If
    End Sub

    Private Sub chkRFIDPayKeepOpen_CheckedChanged(sender As Object, e As EventArgs) Handles chkRFIDPayKeepOpen.CheckedChanged
        If chkRFIDPayKeepOpen.Checked Then
            chkSetRFIDAllowedTime.Checked = False
        End If
    End Sub

    Private Sub populateContact()

        Dim dt As DataTable = New DataTable
        Dim focusview As String = ""

        ' Keeps customers with no delete date or one before 2010, and with a blank, null or Active
        ' status.
        focusview = "Select c.comname, c.customeruuid From customer c where (DATEPART(year, c.datedelete) < 2010 or c.datedelete is null) and (c.[status] = '' or c.[status] is null or c.[status] = 'Active') order by comname"

        focusview = t_my_select(focusview)
        Dim ad As SqlClient.SqlDataAdapter = getAdp(focusview)
        ad.Fill(dt)

        gcContact.DataSource = dt

        gvContact.RefreshData()
        gvContact.OptionsView.ShowAutoFilterRow = True
        ' The key stays in the table for lookups but is hidden from users and the column chooser.
        gvContact.Columns("customeruuid").Visible = False
        gvContact.Columns("customeruuid").OptionsColumn.ShowInCustomizationForm = False
        gvContact.Columns("comname").Caption = "Contact Name"
        gvContact.Columns("comname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvContact.Columns("comname").OptionsColumn.AllowEdit = False
    End Sub

End Class
