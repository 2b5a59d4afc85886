' Lets the user pick customers from a grid that lists each customer with the invoice numbers
' issued to them in a chosen date range. On load, the customer table is read into contactDT, which
' is also placed in the dataset as "contact" and bound to the grid. fillInvoiceToGV then queries
' the invoices for each customer and writes them, comma-joined, into the invoiceno column. The
' range comes from the preset combo, whose change handler sets the two date pickers, or from the
' pickers directly, which switch the combo to "Custom". Saving copies the selected rows'
' customeruuid values into selectedCustomeruuid_Arr, hands that list to frmAccNewInvoice and
' closes the form.
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports JalveRio.modGlobals

Public Class frmAccInvSelectCust

    ''' <summary>
    ''' Rows shown in the grid: one per customer, with an invoiceno column that starts empty and is
    ''' filled per row by fillInvoiceToGV.
    ''' </summary>
    Dim contactDT As New DataTable
    ''' <summary>
    ''' Customer ids that fillInvoiceToGV re-selects in the grid on each refill;
    ''' btnSaveContacts_Click rebuilds it from the grid selection.
    ''' </summary>
    Public selectedCustomeruuid_Arr As New ArrayList
    Dim populatingContacts As Boolean = False
    ''' <summary>
    ''' Bounds passed as SQL parameters, formatted "yyyy-MM-dd HH:mm:ss"; both are set to empty when
    ''' the combo reads "All".
    ''' </summary>
    Public invDateFrom As String = ""
    Public invDateTo As String = ""
    ''' <summary>
    ''' Extra invoice-date condition appended to the per-customer invoice query; it is empty for
    ''' "All", so no date filter applies then.
    ''' </summary>
    Dim whereQ As String = ""
    Private Sub frmAccInvSelectContacts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' The table must be named "contact" because populateContacts and the grid binding look it
        ' up in the dataset by that name.
        contactDT = New DataTable("contact")
        If Me.Welsalix3xDataSet.Tables.Contains("contact") = False Then
            Me.Welsalix3xDataSet.Tables.Add(contactDT)
        End If
        cboInvGenerated.SelectedIndex = cboInvGenerated.FindStringExact("All")
        dtpInvFrom.CustomFormat = "dd MMM yyyy HH:mm:ss"
        dtpInvTo.CustomFormat = "dd MMM yyyy HH:mm:ss"
        dtpInvFrom.Value = New DateTime(2000, 1, 1).ToString("dd MMM yyyy 00:00:00")
        dtpInvTo.Value = DateTime.Now.ToString("dd MMM yyyy 23:59:59")

        populateContacts()
    End Sub
    ''' <summary>
    ''' Rebinds the grid from scratch, so the columns are cleared first and layoutContacts can
    ''' address them by name once they are regenerated.
    ''' </summary>
    Private Sub populateContacts()
        Me.gcContact.DataSource = Nothing
        Me.gvContact.Columns.Clear()

        ' Swaps any table already registered as "contact" for this form's contactDT, so the
        ' dataset view bound below is the same table that gets filled and edited.
        If Me.Welsalix3xDataSet.Tables.Contains("contact") Then
            Me.Welsalix3xDataSet.Tables.Remove("contact")
            Me.Welsalix3xDataSet.Tables.Add(contactDT)
        End If

        Dim sqlStr As String = ""
        ' The empty invoiceno literal creates a string column that fillInvoiceToGV later writes
        ' into.
        sqlStr = "Select c.comname, c.customeruuid, '' as invoiceno From customer c order by c.comname"
        Dim contactAdp As SqlDataAdapter = getAdp(sqlStr)
        contactDT.Clear()
        contactAdp.Fill(contactDT)

        Me.gcContact.DataSource = Me.Welsalix3xDataSet.Tables("contact").DefaultView
        Me.gcContact.RefreshDataSource()
        Me.gvContact.RefreshData()

        gvContact.OptionsView.ShowAutoFilterRow = True

        ' layoutContacts sets the combo to "Today" before the invoices are filled, so this first
        ' fill takes the date-filtered branch and uses whatever the pickers hold at that point.
        Call Me.layoutContacts()
        
        Call Me.fillInvoiceToGV(contactDT)
    End Sub
    Private Sub layoutContacts()
        Me.gvContact.Columns("invoiceno").ColumnEdit = Me.RepoItemMemoEdit
        
        Me.gvContact.Columns("comname").Width = 170
        Me.gvContact.Columns("comname").Caption = "Name"
        Me.gvContact.Columns("comname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        Me.gvContact.Columns("customeruuid").Visible = False
        Me.gvContact.Columns("customeruuid").OptionsColumn.ShowInCustomizationForm = False

        Me.gvContact.Columns("invoiceno").Width = 350
        Me.gvContact.Columns("invoiceno").Caption = "Invoice No"
        Me.gvContact.Columns("invoiceno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        Me.cboInvGenerated.Text = "Today"
    End Sub
    ''' <summary>
    ''' Opens one connection and runs one invoice query per customer row, reusing a single command
    ''' and clearing its parameters on each pass. Any exception is written to the console and the
    ''' remaining rows keep their previous invoiceno text.
    ''' </summary>
    Private Sub fillInvoiceToGV(contactDT As DataTable)
        Try
            Dim customeruuid, invoiceno As String
            customeruuid = ""
            Dim invoiceArr As New List(Of String)
            invoiceno = ""
            populatingContacts = True
            If cboInvGenerated.Text = "All" Then
                invDateFrom = ""
                invDateTo = ""
                dtpInvFrom.Value = New DateTime(2000, 1, 1).ToString("dd MMM yyyy 00:00:00")
                dtpInvTo.Value = DateTime.Now.ToString("dd MMM yyyy 23:59:59")
                whereQ = ""
            Else
                invDateFrom = dtpInvFrom.Value.ToString("yyyy-MM-dd HH:mm:ss")
                invDateTo = dtpInvTo.Value.ToString("yyyy-MM-dd HH:mm:ss")
                ' The range is inclusive at both ends, so a picker value of 23:59:59 still
                ' includes invoices dated at that exact second.
                whereQ = " AND invoicedate >=@invDateFrom AND invoicedate <=@invDateTo"
            End If
            Dim readCmd As SqlCommand = getCmd()
            readCmd.Connection.Open()
            For i = 0 To contactDT.Rows.Count - 1
                ' Restores the previous selection by using the table row index as the grid row
                ' handle.
                If selectedCustomeruuid_Arr.Contains(contactDT.Rows(i)("customeruuid").ToString) Then
                    gvContact.SelectRow(i)
                End If
                customeruuid = contactDT.Rows(i)("customeruuid").ToString
                readCmd.CommandText = "SELECT invoiceno, customeruuid FROM invoice WHERE customeruuid =@customeruuid" & whereQ
                readCmd.Parameters.Clear()
                readCmd.Parameters.AddWithValue("@customeruuid", customeruuid)
                ' Both date parameters are added even for "All", when whereQ leaves them
                ' unreferenced in the query.
                readCmd.Parameters.AddWithValue("@invDateFrom", invDateFrom)
                readCmd.Parameters.AddWithValue("@invDateTo", invDateTo)
                Dim rdr As SqlDataReader = readCmd.ExecuteReader
                invoiceArr.Clear()
                While rdr.Read
                    invoiceArr.Add(rdr("invoiceno").ToString)
                End While
                rdr.Close()
                ' For example, invoices 1001 and 1002 become "1001, 1002"; a customer with no
                ' invoices in the range gets an empty string.
                contactDT.Rows(i)("invoiceno") = String.Join(", ", invoiceArr)
            Next
            readCmd.Connection.Close()
            populatingContacts = False
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try

    End Sub

    Private Sub btnSaveContacts_Click(sender As Object, e As EventArgs) Handles btnSaveContacts.Click
        selectedCustomeruuid_Arr.Clear()
        ' Selected row handles are mapped back to data rows so the hidden customeruuid column can
        ' be read.
        For i = 0 To gvContact.SelectedRowsCount - 1
            Dim customeruuid As String = gvContact.GetDataRow(gvContact.GetSelectedRows()(i))("customeruuid").ToString
            selectedCustomeruuid_Arr.Add(customeruuid)
        Next
        ' The ArrayList is a reference type, so the other form receives this same list object.
        frmAccNewInvoice.selectedContactsuuid = selectedCustomeruuid_Arr
        Me.Close()
    End Sub

    Private Sub cboInvGenerated_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboInvGenerated.SelectedIndexChanged
        Dim dmyTS As TimeSpan
        ' The configured start-of-day hour is converted to 24-hour form. For example, 6 PM gives
        ' "06", which becomes 18, while 12 PM stays 12. The string is then compared directly with
        ' integer hours through VB implicit conversion.
        Dim dayHour As String = WELSALIXAdmin3x.varDayStartHour.ToString("00")
        Dim dayMin As String = WELSALIXAdmin3x.varDayStartMin.ToString("00")

        If WELSALIXAdmin3x.varDayStartAMPM = "PM" And dayHour <> "12" Then
            dayHour = (Val(dayHour) + 12).ToString
        End If

        dtpInvFrom.CustomFormat = "dd MMM yyyy HH:mm:ss"
        dtpInvTo.CustomFormat = "dd MMM yyyy HH:mm:ss"

        Dim startDateTime As DateTime = DateTime.Today

        If cboInvGenerated.Text = "All" Then
            dtpInvFrom.Value = New DateTime(2000, 1, 1).ToString("dd MMM yyyy 00:00:00")
            dtpInvTo.Value = DateTime.Now.ToString("dd MMM yyyy 23:59:59")
        ElseIf cboInvGenerated.Text = "Today" Then
            ' The time part is a fixed literal in the format, so the string parses back to
            ' midnight or to 23:59:59 of that date.
            dtpInvFrom.Value = DateTime.Now.ToString("dd MMM yyyy 00:00:00")
            dtpInvTo.Value = DateTime.Now.ToString("dd MMM yyyy 23:59:59")
            If WELSALIXAdmin3x.varForceDayStart = True Then
                ' With a forced day start, "Today" means the business day ending at the next start
                ' time. For a 6:00 AM start, a 24-hour duration and a current time of 10:00, the
                ' window runs from today 06:00 to tomorrow 06:00. At 04:00 it runs from yesterday
                ' 06:00 to today 06:00. Only times after the start minute count as past the start.
                If DateTime.Now.Hour > dayHour Or (DateTime.Now.Hour = dayHour And DateTime.Now.Minute > dayMin) Then
                    dmyTS = New TimeSpan(24, 0, 0)
                    startDateTime = startDateTime.Add(dmyTS)
                End If
                Dim finishDateTime As DateTime

                dmyTS = New TimeSpan(dayHour, dayMin, 0)
                finishDateTime = startDateTime.Add(dmyTS)
                dmyTS = New TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
                startDateTime = finishDateTime.Subtract(dmyTS)
                dtpInvFrom.Value = startDateTime.ToString("dd MMM yyyy HH:mm:ss")
                dtpInvTo.Value = finishDateTime.ToString("dd MMM yyyy HH:mm:ss")
            End If
        ElseIf cboInvGenerated.Text = "Yesterday" Then
            Dim yesterday As DateTime
            dmyTS = New TimeSpan(24, 0, 0)
            yesterday = startDateTime.Subtract(dmyTS)
            dtpInvFrom.Value = yesterday.ToString("dd MMM yyyy 00:00:00")
            dtpInvTo.Value = yesterday.ToString("dd MMM yyyy 23:59:59")
            If WELSALIXAdmin3x.varForceDayStart = True Then
                ' The same calculation shifted back one day. For a 6:00 AM start at 10:00, the
                ' window runs from yesterday 06:00 to today 06:00. At 04:00 it runs from two days
                ' ago 06:00 to yesterday 06:00.
                If DateTime.Now.Hour > dayHour Or (DateTime.Now.Hour = dayHour And DateTime.Now.Minute > dayMin) Then
                    dmyTS = New TimeSpan(24, 0, 0)
                    yesterday = yesterday.Add(dmyTS)
                End If
                Dim y_finishDateTime As DateTime

                dmyTS = New TimeSpan(dayHour, dayMin, 0)
                y_finishDateTime = yesterday.Add(dmyTS)
                dmyTS = New TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
                yesterday = y_finishDateTime.Subtract(dmyTS)
                dtpInvFrom.Value = yesterday.ToString("dd MMM yyyy HH:mm:ss")
                dtpInvTo.Value = y_finishDateTime.ToString("dd MMM yyyy HH:mm:ss")
            End If
        ElseIf cboInvGenerated.Text = "This Week" Then
            Dim thisWeekSunday As DateTime = frmReportOption.GetStartOfWeek(DateTime.Today)
            ' The week spans seven days, from the day returned by GetStartOfWeek through six days
            ' later.
            Dim thisWeekSat As DateTime = thisWeekSunday.AddDays(6)
            dtpInvFrom.Value = thisWeekSunday.ToString("yyyy-MM-dd 00:00:00")
            dtpInvTo.Value = thisWeekSat.ToString("yyyy-MM-dd 23:59:59")
        ElseIf cboInvGenerated.Text = "Last Week" Then
            Dim lastWeekSunday As DateTime = frmReportOption.GetStartOfWeek(DateTime.Today).AddDays(-7)
            Dim lastWeekSat As DateTime = lastWeekSunday.AddDays(6)
            dtpInvFrom.Value = lastWeekSunday.ToString("yyyy-MM-dd 00:00:00")
            dtpInvTo.Value = lastWeekSat.ToString("yyyy-MM-dd 23:59:59")
        ElseIf cboInvGenerated.Text = "This Month" Then
            Dim thisMonthFirstDay As DateTime = DateSerial(DateTime.Today.Year, DateTime.Today.Month, 1)
            ' DateSerial normalises out-of-range parts: day 0 is the last day of the previous
            ' month, and month 13 rolls into January of the next year. So in December this yields
            ' 31 December.
            Dim thisMonthLastDay As DateTime = DateSerial(DateTime.Today.Year, DateTime.Today.Month + 1, 0)
            dtpInvFrom.Value = thisMonthFirstDay.ToString("yyyy-MM-dd 00:00:00")
            dtpInvTo.Value = thisMonthLastDay.ToString("yyyy-MM-dd 23:59:59")
        ElseIf cboInvGenerated.Text = "Last Month" Then
            ' In January, month 0 rolls back to December of the previous year, so last month still
            ' resolves correctly.
            Dim lastMonthFirstDay As DateTime = DateSerial(DateTime.Today.Year, DateTime.Today.Month - 1, 1)
            Dim lastMonthLastDay As DateTime = DateSerial(DateTime.Today.Year, DateTime.Today.Month, 0)
            dtpInvFrom.Value = lastMonthFirstDay.ToString("yyyy-MM-dd 00:00:00")
            dtpInvTo.Value = lastMonthLastDay.ToString("yyyy-MM-dd 23:59:59")
        ElseIf cboInvGenerated.Text = "This Year" Then
            Dim thisYearFirstDay As DateTime = DateSerial(DateTime.Today.Year, 1, 1)
            Dim thisYearLastDay As DateTime = DateSerial(DateTime.Today.Year, 12, 31)
            dtpInvFrom.Value = thisYearFirstDay.ToString("yyyy-MM-dd 00:00:00")
            dtpInvTo.Value = thisYearLastDay.ToString("yyyy-MM-dd 23:59:59")
        ElseIf cboInvGenerated.Text = "Last Year" Then
            Dim lastYearFirstDay As DateTime = DateSerial(DateTime.Today.Year - 1, 1, 1)
            Dim lastYearLastDay As DateTime = DateSerial(DateTime.Today.Year - 1, 12, 31)
            dtpInvFrom.Value = lastYearFirstDay.ToString("yyyy-MM-dd 00:00:00")
            dtpInvTo.Value = lastYearLastDay.ToString("yyyy-MM-dd 23:59:59")
        End If
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Me.gvContact.RefreshData()
        Call Me.fillInvoiceToGV(contactDT)
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ' Changing the combo text resets the range to the "Today" preset before the invoices are
        ' refilled.
        cboInvGenerated.Text = "Today"
        Me.gvContact.RefreshData()
        Call Me.fillInvoiceToGV(contactDT)
    End Sub

    Private Sub dtpInvFrom_GotFocus(sender As Object, e As EventArgs) Handles dtpInvFrom.GotFocus
        ' Marks the range as hand-picked, so the next fill does not take the "All" branch and
        ' instead filters by the picker values.
        cboInvGenerated.Text = "Custom"
    End Sub

    Private Sub dtpInvTo_GotFocus(sender As Object, e As EventArgs) Handles dtpInvTo.GotFocus
        cboInvGenerated.Text = "Custom"
    End Sub
End Class
