' Sets up a report options form: it fills the date range, the filter grids and the time pickers,
' and lets callers show or hide groups of controls to suit one report. On load the date range is
' copied from the first open list form found, checked in a fixed order, or else taken from
' frmReceipt3x. After that the period combo and the shift combo rewrite both pickers whenever
' their selection changes. The grids for categories, departments, groups, employees, customers,
' tax codes and vendors are each filled from one query and all set up the same way. OpenRDL and
' saveRDL read and write report definition text, pointing it at the SQL connection held in
' sqlServerloc.
Imports DevExpress.Utils
Imports System.IO
Imports System.Text.RegularExpressions
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns

Partial Public Class frmReportOption
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the report definition text with its data provider set to SQL and its connect string
    ''' set to sqlServerloc. The file itself is left unchanged; pass the result to saveRDL to keep
    ''' it.
    ''' </summary>
    Public Function OpenRDL(ByVal FullFilePath As String) As String
        Dim FileName As String
        FileName = Path.GetFileName(FullFilePath)
        Dim myStreamReader As StreamReader = New StreamReader(FullFilePath)
        Dim reportDocument As String = myStreamReader.ReadToEnd()
        myStreamReader.Close()
        Dim reportStr As String = reportDocument
        ' Regex.Replace changes every match, not just the first. Because "." does not match a
        ' newline by default, a tag pair is only rewritten when both tags are on one line. The
        ' pattern ".+." needs at least two characters between the tags. It is also greedy, so two
        ' pairs on one line become a single replacement.
        Dim newstr As String = Regex.Replace(reportStr, "(<DataProvider>).+.(</DataProvider>)", "<DataProvider>SQL</DataProvider>")
        Dim newstr1 As String = Regex.Replace(newstr, "(<ConnectString>).+.(</ConnectString>)", "<ConnectString>" + sqlServerloc + "</ConnectString>")
        Return newstr1
    End Function
    Public Sub saveRDL(ByVal FullFilePath As String, ByVal reportStr As String)
        Dim FileName As String
        FileName = Path.GetFileName(FullFilePath)
        ' Passing False overwrites the file instead of appending. The text is written with
        ' StreamWriter's default UTF-8 encoding.
        Dim myStreamWriter As StreamWriter = New StreamWriter(FullFilePath, False)
        myStreamWriter.Write(reportStr)
        myStreamWriter.Close()
    End Sub

    Private Sub cboReportDay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReportDay.SelectedIndexChanged

        Dim hour, minute As String
        hour = WELSALIXAdmin3x.varDayStartHour.ToString("00")
        minute = WELSALIXAdmin3x.varDayStartMin.ToString("00")

        If WELSALIXAdmin3x.varDayStartAMPM = "PM" Then
            hour = (Val(hour) + 12).ToString
        End If

        Dim selectedDateTime, datefromconvert, datetoconvert As DateTime

        selectedDateTime = Date.Today

        ' An entry holding AM or PM is read as an hour slot. Each picker keeps its own date and
        ' gets only that hour. For example "3 PM-4 PM" splits on "-" to "3 PM", becomes 15, and
        ' gives 15:00:00 for the from picker and 15:59:59 for the to picker.
        If cboReportDay.Text.Contains("AM") Or cboReportDay.Text.Contains("PM") Then
            Dim xdatefrom, xdateto As String
            xdatefrom = dtpDateFrom.Value.ToString("dd MMM yyyy HH:mm:ss")
            xdateto = dtpDateto.Value.ToString("dd MMM yyyy HH:mm:ss")
            Dim strDateTime As String() = cboReportDay.Text.Split("-"c)
            If strDateTime(0).Contains("PM") Then
                strDateTime(0) = strDateTime(0).Replace(" PM", "")
                strDateTime(0) = (Val(strDateTime(0)) + 12).ToString
            Else
                strDateTime(0) = strDateTime(0).Replace(" AM", "")
            End If

            ' The first 12 characters are the "dd MMM yyyy " part of the picker's value. The built
            ' string is converted to a DateTime in the current culture when it is assigned.
            datefromconvert = xdatefrom.Substring(0, 12) + strDateTime(0).PadLeft(2, "0"c) + ":00:00"
            datetoconvert = xdateto.Substring(0, 12) + strDateTime(0).PadLeft(2, "0"c) + ":59:59"

            dtpDateFrom.Value = datefromconvert
            dtpDateto.Value = datetoconvert

        Else

            ' Any other entry, such as a named period, is turned into a from/to pair by
            ' clsReport.getRange.
            Dim rep As New clsReport
            Dim dates As clsReport.reportDate
            dates = rep.getRange(cboReportDay.Text)

            dtpDateFrom.Value = dates.dtFrom
            dtpDateto.Value = dates.dtTo

        End If

    End Sub

    Private Sub frmReportOption_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears the shared order value so the next use of the form starts without one.
        order = ""
        Try
            ' Any exception from closing the splash screen, for example when none is showing, is
            ' ignored so the form can still close.
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmReportOption_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' Only the first matching open form in this chain supplies the range. Each form is read
        ' through its default instance.
        If System.Windows.Forms.Application.OpenForms.OfType(Of frmDummyCash).Any Then
            dtpDateFrom.Value = frmDummyCash.dtpReceiptFrom.Value
            dtpDateto.Value = frmDummyCash.dtpReceiptto.Value
        ElseIf System.Windows.Forms.Application.OpenForms.OfType(Of frmPOList).Any Then
            ' For these three list forms the range is widened to whole days. The value is
            ' formatted with 00:00:00 or 23:59:59 and then converted back when it is assigned.
            dtpDateFrom.Value = frmPOList.dtpPOFrom.Value.ToString("yyyy-MM-dd 00:00:00")
            dtpDateto.Value = frmPOList.dtpPOTo.Value.ToString("yyyy-MM-dd 23:59:59")
        ElseIf System.Windows.Forms.Application.OpenForms.OfType(Of frmInvoiceList).Any Then
            dtpDateFrom.Value = frmInvoiceList.dtpFrom.Value.ToString("yyyy-MM-dd 00:00:00")
            dtpDateto.Value = frmInvoiceList.dtpTo.Value.ToString("yyyy-MM-dd 23:59:59")

        ElseIf System.Windows.Forms.Application.OpenForms.OfType(Of frmAccReceiptList).Any Then
            dtpDateFrom.Value = frmAccReceiptList.dtpFrom.Value.ToString("yyyy-MM-dd 00:00:00")
            dtpDateto.Value = frmAccReceiptList.dtpTo.Value.ToString("yyyy-MM-dd 23:59:59")

        ElseIf System.Windows.Forms.Application.OpenForms.OfType(Of frmPettyCash3x).Any Then
            dtpDateFrom.Value = frmPettyCash3x.dtpPettyCashFrom.Value
            dtpDateto.Value = frmPettyCash3x.dtpPettyCashto.Value

        ElseIf System.Windows.Forms.Application.OpenForms.OfType(Of frmNewCalendar).Any Then
            cboReportDay.Text = "Custom"

        Else

            ' With nothing selected on frmReceipt3x, setting the text to "Today" selects that
            ' entry if the combo has it, which runs the period change handler and fills the
            ' pickers.
            If frmReceipt3x.cboReportDay.SelectedIndex < 0 Then
                cboReportDay.Text = "Today"
            Else
                dtpDateFrom.Value = frmReceipt3x.dtpReceiptFrom.Value
                dtpDateto.Value = frmReceipt3x.dtpReceiptto.Value
            End If

        End If


        ' The default payment type id 1 is applied only when no payment type is selected yet.
        If cboPaymentType.SelectedIndex < 0 Then
            cboPaymentType.SelectedValue = 1
        End If

        cboOption.SelectedIndex = 0

        ' Paid and unpaid both checked, or neither, gives option 0. Paid only gives 1, and unpaid
        ' only gives 2. The string indexes are converted to integers.
        If frmReceipt3x.chkunpaid.Checked And frmReceipt3x.chkpaid.Checked Then
            cboOption.SelectedIndex = 0
        ElseIf frmReceipt3x.chkpaid.Checked Then
            cboOption.SelectedIndex = "1"
        ElseIf frmReceipt3x.chkunpaid.Checked Then
            cboOption.SelectedIndex = "2"
        End If

        populateLstItem()
        populateLstEmployeeDepartment()
        populateLstEmployeeGroup()
        ' Called without filters, so every active employee is listed.
        populateLstEmployee()
        populateLstCustomer()
        populateLstTaxCode()
        populateLstVendor()

        cbShiftPeriod.Items.Clear()
        If WELSALIXAdmin3x.varShiftPeriod <> "" Then
            ' The setting is a comma-separated list. Each "|" becomes " - ", which is the
            ' separator cbShiftPeriod_SelectedIndexChanged splits on.
            Dim shiftPeriods As String() = Split(WELSALIXAdmin3x.varShiftPeriod, ",")
            For Each shift As String In shiftPeriods
                cbShiftPeriod.Items.Add(Replace(shift, "|", " - "))
            Next
        End If

        ' The times are set as values: a picker's text is read back in its own display format only.
        breakfastTimeFrom.Value = WELSALIXAdmin3x.varBreakfastFrom
        breakfastTimeTo.Value = WELSALIXAdmin3x.varBreakfastTo
        lunchTimeFrom.Value = WELSALIXAdmin3x.varLunchFrom
        lunchTimeTo.Value = WELSALIXAdmin3x.varLunchTo
        dinnerTimeFrom.Value = WELSALIXAdmin3x.varDinnerFrom
        dinnerTimeTo.Value = WELSALIXAdmin3x.varDinnerTo

        ' These shared selection values are blanked on every load so choices from an earlier run
        ' do not carry over.
        invoiceuuid = ""
        adminuuid = ""
        customeruuidQ = ""
        taxCodeuuidQ = ""

        btnDesign.Visible = False

    End Sub

    Public Sub hidedate()
        cboReportDay.Visible = False
        lbldatefrom.Visible = False
        lbldateto.Visible = False

        dtpDateFrom.Visible = False
        dtpDateto.Visible = False
    End Sub

    Public Sub showdate()
        cboReportDay.Visible = True
        lbldatefrom.Visible = True
        lbldateto.Visible = True

        dtpDateFrom.Visible = True
        dtpDateto.Visible = True
    End Sub
    Private Function dhFirstDayInQuarter(Optional ByVal dtmDate As Date = Nothing) As Date
        Dim dtmFirstDay As Date
        ' A Date left as Nothing is DateTime.MinValue, so passing MinValue explicitly also means
        ' today.
        If dtmDate = Nothing Then dtmDate = Date.Today

        ' For month 5, Int((5 - 1) / 3) is 1, giving month 1 * 3 + 1 = 4, so the quarter starts on
        ' the first of April of that year.
        dtmFirstDay = DateSerial(DatePart(DateInterval.Year, dtmDate), _
        Int((DatePart(DateInterval.Month, dtmDate) - 1) / 3) * 3 + 1, 1)
        Return dtmFirstDay

    End Function
    Private Function dhLastDayInQuarter(Optional ByVal dtmDate As Date = Nothing) As Date
        Dim dtmFirstDay As Date
        If dtmDate = Nothing Then dtmDate = Date.Today

        ' Day 0 in DateSerial is the last day of the month before. Month 5 gives month 7, day 0,
        ' which is the thirtieth of June. Month 11 gives month 13, which rolls into January of the
        ' next year, so day 0 lands on the thirty-first of December.
        dtmFirstDay = DateSerial(DatePart(DateInterval.Year, dtmDate), _
        Int((DatePart(DateInterval.Month, dtmDate) - 1) / 3) * 3 + 4, 0)
        Return dtmFirstDay
    End Function

    Public Function GetStartOfWeek(ByRef XDate As Date) As Date
        ' DayOfWeek counts Sunday as 0, so the result is the Sunday on or before XDate, with its
        ' time of day kept. XDate itself is not changed even though it is passed ByRef.
        GetStartOfWeek = XDate.AddDays(-(XDate.DayOfWeek))
    End Function
    Private Sub hideCategory()
        lblCategory.Visible = False
        gcCategory.Visible = False
        ' The reset button is hidden along with the category grid.
        btnReset.Visible = False
    End Sub
    Private Sub showcategory()
        ' Showing the category grid also hides the option combo, so the two are not shown
        ' together.
        gcCategory.Visible = True
        lblOption.Visible = False
        cboOption.Visible = False
    End Sub

    Private Sub showOption()
        lblOption.Visible = True
        cboOption.Visible = True
    End Sub

    Private Sub hideOption()
        lblOption.Visible = False
        cboOption.Visible = False
    End Sub
    Private Sub showShift()
        lblShiftPeriod.Visible = True
        cbShiftPeriod.Visible = True
    End Sub

    Private Sub hideShift()
        lblShiftPeriod.Visible = False
        cbShiftPeriod.Visible = False
    End Sub

    ''' <summary>
    ''' The combo items are replaced by the given members and the first one is selected. At least
    ''' one member must be passed, because selecting index 0 in an empty list throws.
    ''' </summary>
    Private Sub showTop(ByVal ParamArray members As String())
        gbTopLast.Visible = True

        cboTop.Items.Clear()
        For Each member As String In members
            cboTop.Items.Add(member)
        Next

        cboTop.SelectedIndex = 0
    End Sub

    Private Sub hideTop()
        gbTopLast.Visible = False
    End Sub
    Private Sub showBLD()
        lblBreakfast.Visible = True
        lblLunch.Visible = True
        lblDinner.Visible = True

        breakfastTimeFrom.Visible = True
        breakfastTimeTo.Visible = True
        lunchTimeFrom.Visible = True
        lunchTimeTo.Visible = True
        dinnerTimeFrom.Visible = True
        dinnerTimeTo.Visible = True

    End Sub
    ''' <summary>
    ''' Same as showBLD without the breakfast controls. hideLD likewise leaves the breakfast
    ''' controls as they are.
    ''' </summary>
    Private Sub showLD()
        lblLunch.Visible = True
        lblDinner.Visible = True

        lunchTimeFrom.Visible = True
        lunchTimeTo.Visible = True
        dinnerTimeFrom.Visible = True
        dinnerTimeTo.Visible = True

    End Sub
    Private Sub hideBLD()
        lblBreakfast.Visible = False
        lblLunch.Visible = False
        lblDinner.Visible = False

        breakfastTimeFrom.Visible = False
        breakfastTimeTo.Visible = False
        lunchTimeFrom.Visible = False
        lunchTimeTo.Visible = False
        dinnerTimeFrom.Visible = False
        dinnerTimeTo.Visible = False

    End Sub

    Private Sub hideLD()
        lblLunch.Visible = False
        lblDinner.Visible = False

        lunchTimeFrom.Visible = False
        lunchTimeTo.Visible = False
        dinnerTimeFrom.Visible = False
        dinnerTimeTo.Visible = False
    End Sub

    Public Sub hidePaymentType()
        lblPaymentType.Visible = False
        cboPaymentType.Visible = False
    End Sub

    Private Sub hideTerminal()
        lblTerminal.Visible = False
        lstTerminal.Visible = False
    End Sub

    ''' <summary>
    ''' With no ids every payment type is listed. Otherwise the ids are joined into the IN clause as
    ''' given, so showPaymentType("1", "3") adds " where payment_type_id in (1,3) ".
    ''' </summary>
    Public Sub showPaymentType(ByVal ParamArray payment_type As String())
        Dim sqlstr As String = ""
        Dim dt As New DataTable

        Dim paymentTypeQuery As String = ""
        If payment_type IsNot Nothing AndAlso payment_type.Count > 0 Then
            paymentTypeQuery = " where payment_type_id in (" & Join(payment_type, ",") & ") "
        End If
        sqlstr = "Select p.payment_type_id, p.payment_type From pos_payment_type p " & paymentTypeQuery & " order by p.payment_type"
        Dim sqlA As SqlClient.SqlDataAdapter = getAdp(sqlstr)
        sqlA.Fill(dt)

        cboPaymentType.DataSource = dt
        cboPaymentType.DisplayMember = "payment_type"
        cboPaymentType.ValueMember = "payment_type_id"

        ' The selection is cleared after binding. If this runs before the form loads, the Load
        ' handler then selects payment type id 1.
        cboPaymentType.SelectedIndex = -1
        cboPaymentType.AutoCompleteSource = AutoCompleteSource.ListItems

        lblPaymentType.Visible = True
        cboPaymentType.Visible = True
    End Sub

    Public Sub hideListEmployeeDepartment()
        gcEmployeeDepartment.Visible = False
    End Sub
    Public Sub showListEmployeeDepartment()
        gcEmployeeDepartment.Visible = True
    End Sub

    Public Sub hideListEmployeeGroup()
        gcEmployeeGroup.Visible = False
    End Sub
    Public Sub showListEmployeeGroup()
        gcEmployeeGroup.Visible = True
    End Sub

    Public Sub hideListEmployee()
        gcEmployee.Visible = False
        ' Hiding the employee grid also shrinks the form and moves the grid. showListEmployee
        ' restores neither.
        Me.Size = New Size(467, 383)
        gcEmployee.Location = New Point(266, 152)
    End Sub
    Public Sub showListEmployee()
        gcEmployee.Visible = True
    End Sub

    Public Sub hideListCustomer()
        gcListCustomer.Visible = False
    End Sub
    Public Sub showListCustomer()
        gcListCustomer.Visible = True
    End Sub

    Public Sub hideListTaxCode()
        gcTaxCode.Visible = False
    End Sub
    Public Sub showListTaxCode()
        gcTaxCode.Visible = True
    End Sub

    Public Sub hideListVendor()
        gcListVendor.Visible = False
    End Sub
    Public Sub showListVendor()
        gcListVendor.Visible = True
    End Sub

    Public Sub hidePosNeg()
        ' Both radio buttons are cleared so a hidden group cannot keep a positive or negative
        ' choice.
        rdoPositive.Checked = False
        rdoNegative.Checked = False
        gbPosNeg.Visible = False
    End Sub

    Public Sub showPosNeg()
        gbPosNeg.Visible = True
    End Sub

    Private Sub cbShiftPeriod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbShiftPeriod.SelectedIndexChanged
        ' The item reads "<label> - <start> to <end>" after the load-time replacement. The part
        ' after the first " - " is split again into the start and end texts.
        Dim strOpenCloseDate As String() = Split(cbShiftPeriod.SelectedItem, " - ")
        Dim strOpenCloseDateTime As String() = Split(strOpenCloseDate(1).ToString, " to ")

        Dim xdateStart As DateTime = DateTime.Parse(strOpenCloseDateTime(0))
        Dim xdateEnd As DateTime = DateTime.Parse(strOpenCloseDateTime(1))

        ' Setting the seconds to 59 takes in the whole final minute. An end that is not later than
        ' the start, such as 22:00 to 06:00, is taken as the next day, so 06:00:59 is moved
        ' forward one day. Equal times give a 24-hour range.
        If xdateEnd > xdateStart Then
            dtpDateFrom.Value = xdateStart
            dtpDateto.Value = xdateEnd.ToString("yyyy-MM-dd HH:mm:59")
        Else
            Dim dateNext As Date = xdateEnd.ToString("yyyy-MM-dd HH:mm:59")
            dtpDateFrom.Value = xdateStart
            dtpDateto.Value = DateAdd(DateInterval.Day, 1, dateNext)
        End If
    End Sub
    Private Sub populateLstItem()
        Dim dt As New DataTable
        Dim sqlstr As String = ""

        ' Only categories for the current company are listed, and rows with offline '3' are left
        ' out. A null company id is sent as an empty string.
        sqlstr = "select category_uuid, category_desc from category_display where companyid = @companyid and (offline != '3' or offline is null);"
        Dim sqlA As SqlClient.SqlDataAdapter = getAdp(sqlstr)
        sqlA.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        sqlA.Fill(dt)

        ' Each list grid is set up the same way: it is bound and refreshed, it gets a "contains"
        ' auto filter row on the caption column, and the uuid column stays bound but is hidden,
        ' including from the column chooser.
        gcCategory.DataSource = dt
        gcCategory.RefreshDataSource()
        gvCategory.RefreshData()
        gvCategory.OptionsView.ShowAutoFilterRow = True

        gvCategory.Columns("category_desc").Width = 115
        gvCategory.Columns("category_desc").Caption = "Category"
        gvCategory.Columns("category_desc").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvCategory.Columns("category_uuid").Visible = False
        gvCategory.Columns("category_uuid").OptionsColumn.ShowInCustomizationForm = False


    End Sub

    Private Sub populateLstEmployeeDepartment()
        Dim dt As New DataTable
        Dim sqlstr As String = ""

        sqlstr = "select departmentuuid, department_desc from department order by department_desc;"
        Dim sqlA As SqlClient.SqlDataAdapter = getAdp(sqlstr)
        sqlA.Fill(dt)

        gcEmployeeDepartment.DataSource = dt
        gcEmployeeDepartment.RefreshDataSource()
        gvEmployeeDepartment.RefreshData()
        gvEmployeeDepartment.OptionsView.ShowAutoFilterRow = True

        gvEmployeeDepartment.Columns("department_desc").Width = 115
        gvEmployeeDepartment.Columns("department_desc").Caption = "Department"
        gvEmployeeDepartment.Columns("department_desc").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvEmployeeDepartment.Columns("departmentuuid").Visible = False
        gvEmployeeDepartment.Columns("departmentuuid").OptionsColumn.ShowInCustomizationForm = False
    End Sub

    Private Sub populateLstEmployeeGroup()
        Dim dt As New DataTable
        Dim sqlstr As String = ""

        sqlstr = "select groupuuid, groupname from admin_group order by groupname;"
        Dim sqlA As SqlClient.SqlDataAdapter = getAdp(sqlstr)
        sqlA.Fill(dt)

        gcEmployeeGroup.DataSource = dt
        gcEmployeeGroup.RefreshDataSource()
        gvEmployeeGroup.RefreshData()
        gvEmployeeGroup.OptionsView.ShowAutoFilterRow = True

        gvEmployeeGroup.Columns("groupname").Width = 115
        gvEmployeeGroup.Columns("groupname").Caption = "Group"
        gvEmployeeGroup.Columns("groupname").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvEmployeeGroup.Columns("groupuuid").Visible = False
        gvEmployeeGroup.Columns("groupuuid").OptionsColumn.ShowInCustomizationForm = False
    End Sub

    ''' <summary>
    ''' Both filters are comma-separated id text pasted straight into IN clauses, so callers must
    ''' quote the values. For example "'a','b'" gives " and departmentuuid in ('a','b') ".
    ''' </summary>
    Private Sub populateLstEmployee(Optional ByVal departmentuuidLst As String = "", Optional ByVal groupuuidLst As String = "")
        Dim dt As New DataTable
        Dim sqlstr As String = ""

        Dim wheres As String = ""
        Dim joins As String = ""
        If departmentuuidLst <> "" Then
            wheres &= " and departmentuuid in (" & departmentuuidLst & ") "
        End If

        If groupuuidLst <> "" Then
            wheres &= " and groupuuid in (" & groupuuidLst & ") "
            ' groupuuid comes from admin_group_matrix, so the join is added only when a group
            ' filter is used.
            joins &= " left join admin_group_matrix agm on agm.admin_uuid = admin.adminuuid "
        End If

        sqlstr = ""
        ' Only ACTIVE employees are listed, each shown as "username - usercode".
        sqlstr = "select adminuuid, username + ' - ' + usercode as username from admin " & joins & " where active = 'ACTIVE' " & wheres & " order by username;"
        Dim sqlA As SqlClient.SqlDataAdapter = getAdp(sqlstr)
        sqlA.Fill(dt)

        gcEmployee.DataSource = dt
        gcEmployee.RefreshDataSource()
        gvEmployee.RefreshData()
        gvEmployee.OptionsView.ShowAutoFilterRow = True

        gvEmployee.Columns("username").Width = 115
        gvEmployee.Columns("username").Caption = "Employee"
        gvEmployee.Columns("username").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvEmployee.Columns("adminuuid").Visible = False
        gvEmployee.Columns("adminuuid").OptionsColumn.ShowInCustomizationForm = False
    End Sub

    Private Sub populateLstCustomer()
        Dim dt As New DataTable
        Dim sqlstr As String = ""

        sqlstr = "select customeruuid, comname from customer where (offline is null or offline != 3) order by comname;"
        Dim sqlA As SqlClient.SqlDataAdapter = getAdp(sqlstr)
        sqlA.Fill(dt)

        gcListCustomer.DataSource = dt
        gcListCustomer.RefreshDataSource()
        gvListCustomer.RefreshData()
        gvListCustomer.OptionsView.ShowAutoFilterRow = True

        gvListCustomer.Columns("comname").Width = 115
        gvListCustomer.Columns("comname").Caption = "Customer"
        gvListCustomer.Columns("comname").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvListCustomer.Columns("customeruuid").Visible = False
        gvListCustomer.Columns("customeruuid").OptionsColumn.ShowInCustomizationForm = False
    End Sub

    Private Sub populateLstTaxCode()
        Dim dt As New DataTable
        Dim sqlstr As String = ""

        sqlstr = "select taxcodeuuid, taxcode from taxcode where (offline is null or offline != 3);"
        Dim sqlA As SqlClient.SqlDataAdapter = getAdp(sqlstr)
        sqlA.Fill(dt)

        gcTaxCode.DataSource = dt
        gcTaxCode.RefreshDataSource()
        gvTaxCode.RefreshData()
        gvTaxCode.OptionsView.ShowAutoFilterRow = True

        gvTaxCode.Columns("taxcode").Width = 115
        gvTaxCode.Columns("taxcode").Caption = "Tax"
        gvTaxCode.Columns("taxcode").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvTaxCode.Columns("taxcodeuuid").Visible = False
        gvTaxCode.Columns("taxcodeuuid").OptionsColumn.ShowInCustomizationForm = False
    End Sub

    Private Sub showCboTaxCalcu(ByVal isShow As Boolean)
        lblCalcuTax.Visible = isShow
        cboCalcuTax.Visible = isShow
    End Sub

    Private Sub showTerminal()
        ' The terminal list is shown only when the terminal setting is "View All". Otherwise its
        ' visibility is left unchanged.
        If WELSALIXAdmin3x.varTerminalClientServer = "View All" Then
            lblTerminal.Visible = True
            lstTerminal.Visible = True
        End If
    End Sub

    Private Sub populateLstVendor()
        Dim dt As New DataTable
        Dim sqlstr As String = ""

        ' Lists vendors for the current branch together with vendors that have no branch, leaving
        ' out offline 3. A null branch id is sent as an empty string.
        sqlstr = "select vendor_uuid, vendorcode from vendor where (branchuuid = @branchuuid or branchuuid is null or branchuuid = '') and (offline is null or offline != 3) order by vendorcode;"
        Dim sqlA As SqlClient.SqlDataAdapter = getAdp(sqlstr)
        sqlA.SelectCommand.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
        sqlA.Fill(dt)

        gcListVendor.DataSource = dt
        gcListVendor.RefreshDataSource()
        gvListVendor.RefreshData()
        gvListVendor.OptionsView.ShowAutoFilterRow = True

        gvListVendor.Columns("vendorcode").Width = 115
        gvListVendor.Columns("vendorcode").Caption = "Vendor"
        gvListVendor.Columns("vendorcode").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvListVendor.Columns("vendor_uuid").Visible = False
        gvListVendor.Columns("vendor_uuid").OptionsColumn.ShowInCustomizationForm = False
    End Sub
End Class
