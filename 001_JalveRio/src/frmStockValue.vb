''' <summary>
''' Lets the user pick a fiscal year and edit one stock value for each month of it, stored in the
''' stock_value table. Load reads every fiscal year into dt to fill the combo box. It then looks up
''' the opening, closing and balance stock GL accounts from configuration. Only when all three are
''' set does it attach the year-selection and Save handlers. Selecting a year loads that year's rows
''' into the grid and adds a zero-value row for each missing month. Save deletes the year's rows and
''' reinserts every grid row, so a year must be selected and loaded before saving.
''' </summary>
Public Class frmStockValue
    ''' <summary>
    ''' Holds every fiscal_year row. Both handlers look up the selected year's dates and fiscal_uuid
    ''' here instead of querying the database again.
    ''' </summary>
    Dim dt As New DataTable
    Dim open_stock_uuid, close_stock_uuid, balance_stock_uuid As String
    Private Sub frmSTockValue_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        Dim strSQL As String = "Select fiscal_uuid, fiscal_year, fiscal_date_start, fiscal_date_end from fiscal_year"
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.CommandText = strSQL
        cmd.Connection.Open()
        Dim dr As SqlClient.SqlDataReader
        dr = cmd.ExecuteReader
        dt.Load(dr)
        cmd.Connection.Close()
        cboFiscalYear.DataSource = dt
        cboFiscalYear.DisplayMember = "fiscal_year"
        cboFiscalYear.ValueMember = "fiscal_year"
        ' Clearing the selection before the handler is attached further down means no year is
        ' loaded when the form opens.
        cboFiscalYear.SelectedIndex = -1
        ' These locals, not the class fields of the same names, hold the configured account uuids.
        ' The two lambdas below capture them and write them into the rows they create.
        Dim open_stock_uuid, close_stock_uuid, balance_stock_uuid As String
        open_stock_uuid = WELSALIX3x.getConfigPara("OPEN_STOCK_UUID")
        close_stock_uuid = WELSALIX3x.getConfigPara("CLOSE_STOCK_UUID")
        balance_stock_uuid = WELSALIX3x.getConfigPara("BALANCE_STOCK_UUID")

        Dim acc As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        Dim openStockString As String = "", closeStockString As String = "", balanceStockString As String = ""
        ' Each account is checked in turn. The first missing one shows a message and exits before
        ' any handler is attached, so the combo box and Save button then do nothing.
        If open_stock_uuid <> "" Then
            openStockString = acc.getGLAcc_via_glaccuuid(open_stock_uuid).GLacc
        Else
            Dim frm As New frmTopMsgBox
            frm.showMsg("Please setup opening stock account.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        If close_stock_uuid <> "" Then
            closeStockString = acc.getGLAcc_via_glaccuuid(close_stock_uuid).GLacc
        Else
            Dim frm As New frmTopMsgBox
            frm.showMsg("Please setup closing stock account.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        If balance_stock_uuid <> "" Then
            balanceStockString = acc.getGLAcc_via_glaccuuid(balance_stock_uuid).GLacc
        Else
            Dim frm As New frmTopMsgBox
            frm.showMsg("Please setup balance stock account.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        txtOpenStock.Text = openStockString
        txtCloseStock.Text = closeStockString
        txtBalanceStock.Text = balanceStockString

        ' Attached only after the combo box is bound and cleared, so it runs for selections the
        ' user makes.
        AddHandler cboFiscalYear.SelectedIndexChanged, Sub()
            Dim fiscal_date_start, fiscal_date_End As Date
            Dim fiscalmonth As Integer = 0
            Dim fy As String = cboFiscalYear.SelectedValue
            Dim fystr = "fiscal_year = '" & fy & "'"
            Dim selectfy() = dt.Select(fystr)

            If selectfy.Count > 0 Then
                fiscal_date_start = selectfy(0)("fiscal_date_start")
                fiscal_date_End = selectfy(0)("fiscal_date_end")
                Dim fiscal_uuid As String = selectfy(0)("fiscal_uuid")
                ' DateDiff with Month counts month boundaries crossed. A year running from the
                ' first day of one month to the last day of the month eleven months later gives
                ' 11, so the loop below runs m from 0 to 11, covering twelve months.
                fiscalmonth = DateDiff(DateInterval.Month, fiscal_date_start, fiscal_date_End)

                Dim stockSQL As String = "select stock_id, stock_uuid, companyid, fiscal_uuid, open_stock_uuid, close_stock_uuid, balance_stock_uuid,fiscal_year, fiscal_month, fiscal_date, stock_value from stock_value where fiscal_year = @fiscal_year"

                Dim stockCmd As SqlClient.SqlCommand
                Dim stockDr As SqlClient.SqlDataReader
                stockCmd = getCmd()
                stockCmd.Connection.Open()
                stockCmd.CommandText = stockSQL
                stockCmd.Parameters.AddWithValue("@fiscal_year", fy)
                stockDr = stockCmd.ExecuteReader
                Dim dtStockVal As New DataTable
                dtStockVal.Load(stockDr)
                ' Sorting the default view, which the grid displays, keeps the zero-value rows
                ' added below in date order among the loaded ones.
                dtStockVal.DefaultView.Sort = "fiscal_date"
                gcStockValue.DataSource = dtStockVal
                Dim m As Integer
                ' For each month of the year, the calendar month number is taken from start plus
                ' m. Existing rows are matched on fiscal_month alone, not on the date or the year.
                For m = 0 To fiscalmonth Step 1
                    Dim daterow As Date = fiscal_date_start.AddMonths(m)
                    Dim rowmonth As Integer = daterow.Month
                    Dim rowtoInsert As Boolean = False
                    Dim foundfiscalmonth As Integer
                    For Each fmrow As DataRow In dtStockVal.Rows
                        foundfiscalmonth = Val(fmrow("fiscal_month"))
                        ' rowtoInsert becomes True when the month is already present, so a
                        ' zero-value row is added only when no row matched.
                        If foundfiscalmonth = rowmonth Then
                            rowtoInsert = True
                            Exit For
                        End If
                    Next
                    If rowtoInsert = False Then
                        Dim insRow As DataRow = dtStockVal.NewRow
                        ' Each added row gets a new uuid and a stock value of zero. It exists only
                        ' in dtStockVal until Save writes it.
                        insRow("stock_uuid") = Guid.NewGuid.ToString
                        insRow("companyid") = WELSALIX3x.companyid
                        insRow("fiscal_uuid") = fiscal_uuid
                        insRow("open_stock_uuid") = open_stock_uuid
                        insRow("close_stock_uuid") = close_stock_uuid
                        insRow("balance_stock_uuid") = balance_stock_uuid
                        insRow("fiscal_year") = Val(fy)
                        insRow("fiscal_month") = rowmonth
                        insRow("fiscal_date") = daterow
                        insRow("stock_value") = 0
                        dtStockVal.Rows.Add(insRow)
                    End If
                Next

                ' Hides every column, then shows and captions only year, month, date and value.
                For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvStockValue.Columns
                    col.Visible = False
                    Select Case col.FieldName
                        Case "fiscal_year"
                            col.Caption = "Fiscal Year"
                            col.Visible = True
                        Case "fiscal_month"
                            col.Caption = "Fiscal Month"
                            col.Visible = True
                        Case "fiscal_date"
                            col.Caption = "Fiscal Date"
                            col.Visible = True
                        Case "stock_value"
                            col.Caption = "Stock Value"
                            col.Visible = True
                    End Select
                Next
                ' The connection stays open until the grid is built; closing it also ends the
                ' reader.
                stockCmd.Connection.Close()
            End If
        End Sub

        AddHandler btnSave.Click, Sub()
            Dim fiscalmonth As Integer = 0
            Dim fy As String = cboFiscalYear.SelectedValue
            Dim fystr = "fiscal_year = '" & fy & "'"
            Dim selectfy() = dt.Select(fystr)
            If selectfy.Count > 0 Then
                Dim fiscal_date_start As Date = selectfy(0)("fiscal_date_start")
                Dim fiscal_date_End As Date = selectfy(0)("fiscal_date_end")
                Dim fiscal_uuid As String = selectfy(0)("fiscal_uuid")
                fiscalmonth = DateDiff(DateInterval.Month, fiscal_date_start, fiscal_date_End)

                ' One command and one open connection serve the delete and every insert that
                ' follows.
                Dim delcmd As SqlClient.SqlCommand
                delcmd = getCmd()
                ' Save replaces the whole year. It deletes all of its rows, then reinserts each
                ' grid row, including untouched zero-value rows.
                delcmd.CommandText = "delete from stock_value where fiscal_year = @fiscal_year"
                delcmd.Parameters.AddWithValue("@fiscal_year", fy)
                delcmd.Connection.Open()
                delcmd.ExecuteNonQuery()
                ' This is the table built by the year-selection handler, so it holds the rows of
                ' the year last loaded.
                Dim grid As DataTable = gcStockValue.DataSource

                For Each r As DataRow In grid.Rows
                    Dim stock_uuid As String = r("stock_uuid")
                    Dim fisy As String = r("fiscal_year")
                    Dim fismonth As String = r("fiscal_month")
                    Dim dtemp As Date
                    ' If fiscal_date does not parse, dtemp keeps Date.MinValue and that date is
                    ' written.
                    Date.TryParse(r("fiscal_date"), dtemp)
                    ' The date is sent as text with the time fixed at midnight.
                    Dim fisDate As String = dtemp.ToString("yyyy-MM-dd 00:00:00")
                    Dim stvalue As String = r("stock_value")
                    Dim sqlstr As String = "Insert into stock_value (stock_uuid, companyid, fiscal_uuid, open_stock_uuid, close_stock_uuid, balance_stock_uuid,fiscal_year, fiscal_month, fiscal_date, stock_value) values (@stock_uuid, @companyid, @fiscal_uuid, @open_stock_uuid, @close_stock_uuid, @balance_stock_uuid, @fiscal_year, @fiscal_month, @fiscal_date, @stock_value)"
                    delcmd.CommandText = sqlstr
                    ' Clearing removes the delete's @fiscal_year and the previous row's values, so
                    ' each insert carries exactly this row's ten parameters.
                    delcmd.Parameters.Clear()
                    delcmd.Parameters.AddWithValue("@stock_uuid", stock_uuid)
                    ' A Nothing company id is stored as an empty string.
                    delcmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                    delcmd.Parameters.AddWithValue("@fiscal_uuid", fiscal_uuid)
                    ' The account uuids come from the captured configuration values, not from the
                    ' row, so every saved row takes the accounts configured when the form loaded.
                    delcmd.Parameters.AddWithValue("@open_stock_uuid", open_stock_uuid)
                    delcmd.Parameters.AddWithValue("@close_stock_uuid", close_stock_uuid)
                    delcmd.Parameters.AddWithValue("@balance_stock_uuid", balance_stock_uuid)
                    delcmd.Parameters.AddWithValue("@fiscal_year", fisy)
                    delcmd.Parameters.AddWithValue("@fiscal_month", fismonth)
                    delcmd.Parameters.AddWithValue("@fiscal_date", fisDate)
                    delcmd.Parameters.AddWithValue("@stock_value", stvalue)
                    delcmd.ExecuteNonQuery()

                Next
                ' The confirmation appears only after every row is inserted, and the connection
                ' closes once it is dismissed.
                MsgBox("Data Saved")
                delcmd.Connection.Close()

            End If
        End Sub
    End Sub
End Class
