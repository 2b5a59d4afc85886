' Lets a user edit a set of point-of-sale requirement flags and a list of receipt statuses that
' are kept on WELSALIXAdmin3x. Load registers a receipt_status table in the shared
' Welsalix3xDataSet and fills the grid with the ReceiptStatus enum names. It then preselects the
' names found in the stored comma-joined string. Shown copies each stored flag into its checkbox.
' Done writes the checkboxes and the joined grid selection back, persists them through
' saveSetting_Adhoc and closes the form, so nothing is saved if the form is closed another way.
Imports JalveRio.modGlobals
Imports JalveRio.modGlobals.WELSALIXAdmin3x
Imports BMObject_PluginInterface
Imports Microsoft.Win32.TaskScheduler
Imports DevExpress.XtraReports.UI

Public Class frmPosCompulsory

    ''' <summary>
    ''' Holds the table that is bound to the grid; Load replaces it with a new instance before
    ''' loadReceiptStatus fills it.
    ''' </summary>
    Private receiptStatusDT As New DataTable

    Private Sub frmPosCompulsory_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        chkServiceBy.Checked = WELSALIXAdmin3x.varPosCompulServiceBy
        chkOpenedBy.Checked = WELSALIXAdmin3x.varPosCompulOpenedBy
        chkOption.Checked = WELSALIXAdmin3x.varPosCompulOption
        chkRemark.Checked = WELSALIXAdmin3x.varPosCompulRemark
        chkSerial.Checked = WELSALIXAdmin3x.varPosCompulSerial
        chkSelectContact.Checked = WELSALIXAdmin3x.varPosCompulSelectContact
        chkTableNo.Checked = WELSALIXAdmin3x.varPosCompulTableNo
        chkAppointment.Checked = WELSALIXAdmin3x.varPosCompulAppointment
        chkJobSheet.Checked = WELSALIXAdmin3x.varPosCompulJobSheet
        chkPriceNotZero.Checked = WELSALIXAdmin3x.varPosCompulPriceNotZero
        chkVehicleRegNo.Checked = WELSALIXAdmin3x.varPosCompulVehicleRegNo
        chkQtyCannotZero.Checked = WELSALIXAdmin3x.varPosCompulQtyNotZero
        chkPax.Checked = WELSALIXAdmin3x.varPosCompulPax
        chkPaxPopUp.Checked = WELSALIXAdmin3x.varPosCompulPaxPopUp
        chkPosCompulServiceByUsingOpenedBy.Checked = WELSALIXAdmin3x.varPosCompulServiceByUsingOpenedBy
        chkCashInEveryday.Checked = WELSALIXAdmin3x.varPosCompulCashInEveryday
    End Sub

    ''' <summary>
    ''' Checkbox states map one to one onto the same flags that Shown read, so the two lists must
    ''' stay in step when a flag is added.
    ''' </summary>
    Private Sub btnDone_Click(sender As Object, e As EventArgs) Handles btnDone.Click
        WELSALIXAdmin3x.varPosCompulServiceBy = chkServiceBy.Checked
        WELSALIXAdmin3x.varPosCompulOpenedBy = chkOpenedBy.Checked
        WELSALIXAdmin3x.varPosCompulOption = chkOption.Checked
        WELSALIXAdmin3x.varPosCompulRemark = chkRemark.Checked
        WELSALIXAdmin3x.varPosCompulSerial = chkSerial.Checked
        WELSALIXAdmin3x.varPosCompulSelectContact = chkSelectContact.Checked
        WELSALIXAdmin3x.varPosCompulTableNo = chkTableNo.Checked
        WELSALIXAdmin3x.varPosCompulAppointment = chkAppointment.Checked
        WELSALIXAdmin3x.varPosCompulJobSheet = chkJobSheet.Checked
        WELSALIXAdmin3x.varPosCompulPriceNotZero = chkPriceNotZero.Checked
        WELSALIXAdmin3x.varPosCompulVehicleRegNo = chkVehicleRegNo.Checked
        WELSALIXAdmin3x.varPosCompulQtyNotZero = chkQtyCannotZero.Checked
        WELSALIXAdmin3x.varPosCompulPax = chkPax.Checked
        WELSALIXAdmin3x.varPosCompulPaxPopUp = chkPaxPopUp.Checked
        WELSALIXAdmin3x.varPosCompulServiceByUsingOpenedBy = chkPosCompulServiceByUsingOpenedBy.Checked
        WELSALIXAdmin3x.varPosCompulCashInEveryday = chkCashInEveryday.Checked

        ' Joins the selected status names with commas and no spaces: rows A and B give "A,B", and
        ' no selection gives an empty string.
        Dim strReceiptStatus As String = ""
        For i As Integer = 0 To gvReceiptStatus.SelectedRowsCount - 1
            If strReceiptStatus = "" Then
                strReceiptStatus = gvReceiptStatus.GetDataRow(gvReceiptStatus.GetSelectedRows(i))("receipt_status").ToString
            Else
                strReceiptStatus = strReceiptStatus & "," & gvReceiptStatus.GetDataRow(gvReceiptStatus.GetSelectedRows(i))("receipt_status").ToString
            End If
        Next
        WELSALIXAdmin3x.varPosCompulTableNoReceiptStatus = strReceiptStatus

        ' Only this call persists the values; the assignments above change only the in-memory
        ' settings.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        Me.Close()
    End Sub

    Private Sub frmPosCompulsory_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' A table already registered under this name from an earlier opening is not added again
        ' here; loadReceiptStatus swaps it for this new instance.
        receiptStatusDT = New DataTable("receipt_status")
        If Welsalix3xDataSet.Tables.Contains("receipt_status") = False Then
            Welsalix3xDataSet.Tables.Add(receiptStatusDT)
        End If

        loadReceiptStatus()
    End Sub

    Private Sub loadReceiptStatus()
        gcReceiptStatus.DataSource = Nothing
        gvReceiptStatus.Columns.Clear()
        ' Removing and re-adding makes the dataset table read at the binding below the same object
        ' that is filled next, not a stale one.
        If Welsalix3xDataSet.Tables.Contains("receipt_status") Then
            Welsalix3xDataSet.Tables.Remove("receipt_status")
            Welsalix3xDataSet.Tables.Add(receiptStatusDT)
        End If
        receiptStatusDT.Rows.Clear()
        receiptStatusDT.Columns.Clear()
        receiptStatusDT.Columns.Add("receipt_status")

        Dim status As String
        ' Adds one single-column row per ReceiptStatus name, in the order GetNames returns them.
        Dim statuses As Array = System.Enum.GetNames(GetType(ReceiptStatus))
        For Each status In statuses
            Dim rowValues As String() = New String() {status}
            receiptStatusDT.Rows.Add(rowValues)
        Next

        gcReceiptStatus.DataSource = Welsalix3xDataSet.Tables("receipt_status").DefaultView
        gcReceiptStatus.RefreshDataSource()
        gvReceiptStatus.RefreshData()

        ' Grid columns exist only after the data source is bound, so they are configured after the
        ' binding.
        gvReceiptStatus.Columns("receipt_status").Width = 110
        gvReceiptStatus.Columns("receipt_status").Caption = "Status"
        gvReceiptStatus.Columns("receipt_status").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        ''Get selected row
        gvReceiptStatus.SelectAll()
        ' Starts with every row selected and unselects each row whose name does not occur in the
        ' stored string. The test is a substring match against the whole joined string, not a
        ' split list.
        Dim status1 As String
        For i As Integer = 0 To gvReceiptStatus.RowCount - 1
            status1 = gvReceiptStatus.GetDataRow(i)("receipt_status").ToString
            If Not WELSALIXAdmin3x.varPosCompulTableNoReceiptStatus.Contains(status1) Then
                gvReceiptStatus.UnselectRow(i)
            End If
        Next

    End Sub
End Class
