' Lists kiosk payments that are not yet confirmed in a grid, lets the operator confirm the
' selected ones, and flashes the window's taskbar button to draw attention. On load the pending
' rows are queried and bound, then a timer polls for pending payments. The timer reloads the grid
' only while nothing is selected and flashes the window. Confirming runs four statements per
' selected row on one command with one connection, and can also print a kitchen ticket. Afterwards
' the grid is reloaded and the flashing stops once no rows remain.
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Public Class frmKioskPayments


    Private Sub frmUtilitiesList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        loadUnfirmedKioskPayments()
        tAutoRefresh.Enabled = True
    End Sub

    Private Sub loadUnfirmedKioskPayments()

        ' The left join keeps kiosk rows even without a matching pos_payment row, in which case
        ' the pp columns come back null; only rows whose confirmed value is '0' are listed.
        Dim gc_sql As String = "select pp.posuuid, pp.transno, pp.amount, " & _
        "ppk.tendered, ppk.payment_type_name, ppk.payment_type, pp.otax_type, pp.otax_amount, pp.s_charge_type, pp.s_charge_amount " & _
        "from pos_payment_kiosk ppk left join pos_payment pp " & _
        "on pp.posuuid = ppk.posuuid where confirmed = '0';"

        Dim adp As SqlClient.SqlDataAdapter = getAdp(gc_sql)
        Dim dt As DataTable = New DataTable
        adp.Fill(dt)

        ' A new DataTable is bound on every call, so the grid's columns are rebuilt and layoutUtil
        ' must run after binding to hide them again.
        gcUT.DataSource = dt
        gcUT.RefreshDataSource()
        gvUT.RefreshData()
        gvUT.OptionsView.ShowAutoFilterRow = True
        layoutUtil()
    End Sub

    Private Sub layoutUtil()
        ' Every column is hidden and removed from the customization form, then only receipt
        ' number, amount, tendered and payment type are shown again; posuuid, payment_type and the
        ' tax and charge columns stay in the data for the confirm handler.
        For Each _col As DevExpress.XtraGrid.Columns.GridColumn In gvUT.Columns
            _col.Visible = False
            _col.OptionsColumn.ShowInCustomizationForm = False
            Select Case _col.FieldName
                Case "transno"
                    _col.Caption = "Receipt No."
                    _col.Visible = True
                Case "amount"
                    _col.Caption = "Amount"
                    _col.Visible = True
                Case "tendered"
                    _col.Caption = "Tendered"
                    _col.Visible = True
                Case "payment_type_name"
                    _col.Caption = "Payment Type"
                    _col.Visible = True
            End Select
        Next
    End Sub

    Private Sub gvUT_CustomDrawRowIndicator(sender As Object, e As RowIndicatorCustomDrawEventArgs) Handles gvUT.CustomDrawRowIndicator
        ' Data rows have handles from 0, so handle 0 shows as 1; negative handles belong to
        ' non-data rows such as the auto filter row and keep their default text.
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnConfirmPayments.Click
        ' With no selection the handler does nothing, not even a reload.
        If gvUT.SelectedRowsCount > 0 Then
            Dim sCmd As SqlClient.SqlCommand = getCmd()
            ' The connection is opened once and reused for every selected row; each statement
            ' takes effect as it runs, with no enclosing transaction.
            Call sCmd.Connection.Open()
            For iCount As Integer = 0 To gvUT.SelectedRowsCount - 1
                Dim row As System.Data.DataRow
                ' GetSelectedRows gives a row handle, which GetDataRow maps back to the bound
                ' DataRow holding the hidden columns.
                row = gvUT.GetDataRow(gvUT.GetSelectedRows(iCount))

                Dim sSQL As String = ""
                sSQL = "update pos set offline = '2' where posuuid = @posuuid;"
                sCmd.CommandText = sSQL
                ' The same command object is reused for each statement, so its parameters are
                ' cleared before each new set is added.
                sCmd.Parameters.Clear()
                sCmd.Parameters.AddWithValue("@posuuid", row("posuuid").ToString)
                sCmd.ExecuteNonQuery()

                ' The kiosk's tendered amount and payment type overwrite the payment row's paid
                ' amount and type.
                sSQL = "update pos_payment set paidamount = @paidamount, payment_type = @payment_type where posuuid = @posuuid;"
                sCmd.CommandText = sSQL
                sCmd.Parameters.Clear()
                sCmd.Parameters.AddWithValue("@paidamount", row("tendered").ToString)
                sCmd.Parameters.AddWithValue("@payment_type", row("payment_type").ToString)
                sCmd.Parameters.AddWithValue("@posuuid", row("posuuid").ToString)
                sCmd.ExecuteNonQuery()

                Dim nsperguid As String = System.Guid.NewGuid().ToString
                ' The history row gets a new GUID key; only the parameters come from the grid row
                ' or the session, and every other column is filled with a fixed literal, including
                ' offline '1' where the other statements use '2'.
                sSQL = "INSERT INTO pos_payment_hist (pos_payment_hist_uuid,transno,companyid,posuuid,payment_type,amount,paidamount,tendered,insertby,cc_no,card_type,bank_name,discount,check_no,cc_expiration,voucher,otax_type,otax_amount,s_charge_type,s_charge_amount,remark,allowance_employee_uuid,room_no,privilege_card_no,payment_type_name,cc_service_percent,cc_service_amount,cc_trace_no,cc_approval_code,other_percent,other_amount,ipay88_refno,ipay88_transid,offline) VALUES(" _
                & "@pos_payment_hist_uuid,@transno,@companyid,@posuuid,@payment_type,@amount,@paidamount,@tendered," _
                & "@insertby,'','','','0','','1900-01-01 00:00:00','0',@otax_type,@otax_amount,@s_charge_type,@s_charge_amount,N'','', " _
                & "'','',@payment_type_name," _
                & "'0', '0'," & "'','','0'," & "'0','','','1')"
                sCmd.CommandText = sSQL
                sCmd.Parameters.Clear()
                sCmd.Parameters.AddWithValue("@pos_payment_hist_uuid", nsperguid)
                sCmd.Parameters.AddWithValue("@transno", row("transno").ToString)
                sCmd.Parameters.AddWithValue("@companyid", "" & WELSALIX3x.companyid)
                sCmd.Parameters.AddWithValue("@posuuid", row("posuuid").ToString)
                sCmd.Parameters.AddWithValue("@payment_type", row("payment_type").ToString)
                sCmd.Parameters.AddWithValue("@amount", row("amount").ToString)
                sCmd.Parameters.AddWithValue("@paidamount", Val(row("tendered")).ToString("0.00"))
                sCmd.Parameters.AddWithValue("@tendered", Val(row("tendered")).ToString("0.00"))
                sCmd.Parameters.AddWithValue("@insertby", "" & WELSALIX3x.currentAdminID)
                sCmd.Parameters.AddWithValue("@otax_type", row("otax_type").ToString)
                sCmd.Parameters.AddWithValue("@otax_amount", row("otax_amount").ToString)
                sCmd.Parameters.AddWithValue("@s_charge_type", row("s_charge_type").ToString)
                sCmd.Parameters.AddWithValue("@s_charge_amount", row("s_charge_amount").ToString)
                sCmd.Parameters.AddWithValue("@payment_type_name", row("payment_type_name").ToString)
                sCmd.ExecuteNonQuery()

                ' confirmed_date comes from the local clock as text. Because this update runs last
                ' for each row, a payment leaves the pending list only after the other three
                ' statements have executed.
                sSQL = "update pos_payment_kiosk set confirmed = '1', confirmed_date = '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', offline = '2' where posuuid = @posuuid;"
                sCmd.CommandText = sSQL
                sCmd.Parameters.Clear()
                sCmd.Parameters.AddWithValue("@posuuid", row("posuuid").ToString)
                sCmd.ExecuteNonQuery()
                sCmd.Parameters.Clear()

                ' The printer check sits inside the loop, so with no item printer set the message
                ' appears once for each selected row.
                If chkPrintKitchen.Checked = True Then
                    If WELSALIXAdmin3x.varItemPrinterSetting.PrinterName IsNot Nothing Then
                        Dim rpt As New clsReportPrinter3x(WELSALIXAdmin3x.varItemPrinterSetting)
                        rpt.prepareFullKitchenItemString(WELSALIXAdmin3x.varItemPrinterSetting, row("posuuid"), 0, 0)
                    Else
                        Dim nFastPayMsgBox As New frmTopMsgBox
                        nFastPayMsgBox.showMsg("Please set an item printer.",
                                                       True, "Ok", True, "", False, "", False, 1300, False, True)
                    End If
                End If
            Next
            sCmd.Connection.Close()

            loadUnfirmedKioskPayments()
            ' Flags 0 is FLASHW_STOP, which ends the flashing once no pending payments are left.
            If gvUT.RowCount = 0 Then
                FlashIcon(Me.Handle, 0)
            End If
        End If
    End Sub

#Region "Alert"
    Public Const FLASHW_STOP = 0
    Public Const FLASHW_CAPTION = 1
    Public Const FLASHW_TRAY = 2
    Public Const FLASHW_ALL = 3
    Public Const FLASHW_TIMER = 4
    Public Const FLASHW_TIMERNOFG = 12

    Private Declare Function FlashWindowEx Lib "user32.dll" (ByRef pfwi As FLASHWINFO) As Integer

    Structure FLASHWINFO
        Public cbSize As Integer
        ' The size of the structure in bytes.
        Public hwnd As IntPtr
        ' A Handle to the Window to be Flashed. The window can be either opened or minimized.
        Public dwFlags As Integer
        ' The Flash Status.
        Public uCount As Integer
        ' number of times to flash the window
        Public dwTimeout As Integer
        ' The rate at which the window is to be flashed, in milliseconds. If Zero, the function uses the default cursor blink rate.
    End Structure

    ''' <summary>
    ''' cbSize must hold the structure's marshalled size for the API call. uCount stays 0 and
    ''' dwTimeout is 500 ms; with flags 6, which is FLASHW_TRAY (2) plus FLASHW_TIMER (4), the
    ''' taskbar button flashes until a call with FLASHW_STOP.
    ''' </summary>
    Public Sub FlashIcon(ByVal Handle As Integer, ByVal Flags As Integer)
        ' Make a new instance of the window info structure
        Dim FlashWindowInfo As New FLASHWINFO()
        ' Set the Properties of the structure...
        With FlashWindowInfo
            .cbSize = System.Runtime.InteropServices.Marshal.SizeOf(FlashWindowInfo)
            .hwnd = Handle
            .dwFlags = Flags
            .dwTimeout = 500
        End With
        ' Use the FlashWindowEx API To Flash The Window
        FlashWindowEx(FlashWindowInfo)
    End Sub
#End Region


    Private Sub frmKioskPayments_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        ' FLASH FORM MINIMIZED
        FlashIcon(Me.Handle, 6)
    End Sub

    Private Sub tAutoRefresh_Tick(sender As Object, e As EventArgs) Handles tAutoRefresh.Tick
        ' The grid reloads only while no row is selected, so a refresh cannot drop a selection the
        ' operator is about to confirm; the window flashes on every tick that reports pending
        ' payments.
        If pos_cls.checkUnconfirmedKioskPayments > 0 Then
            If gvUT.SelectedRowsCount = 0 Then
                loadUnfirmedKioskPayments()
            End If
            ' FLASH FORM MINIMIZED
            FlashIcon(Me.Handle, 6)
        End If
    End Sub
End Class
