' The code loads customer contacts into a grid and connects that grid to the surrounding tools:
' tasks, service history, lockers, reports, SMS, email and job sheets. fillContactToGV builds one
' joined query with caller-supplied select, link and where fragments. A full load refills the
' shared contactDT while fillingContact is True. A single-customer load returns its own table
' instead. tLoadingContactList_Tick polls that flag and binds contactDT to gcContact once loading
' is over. Most menu handlers read customeruuid and comname from the first selected grid row. Many
' of them first check the expired flag or SN3x.checkModule before opening another form.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports ixlavel
Imports ixlavel.WelsalixOnline
Imports DevExpress.Utils
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors

Partial Public Class frmContactList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With an empty customeruuid, the contact list is reloaded into contactDT and the return value
    ''' is left as Nothing. With a customer id, only that customer's rows are returned in a new
    ''' table and contactDT is left alone. whereq must already hold a WHERE clause, because further
    ''' conditions are appended to it with " and ".
    ''' </summary>
    Private Function fillContactToGV(ByVal AllRelationQ As String, ByVal linkQ As String, ByVal whereq As String, ByVal selectStr As String, ByVal unSelectStr As String, ByVal customeruuid As String) As DataTable
        ' This flag is shared with tLoadingContactList_Tick, which will not bind the grid while it
        ' is True.
        fillingContact = True
        ' The id is added as the @customeruuid parameter further down, so it is never placed in
        ' the SQL text.
        If customeruuid <> "" Then
            whereq += " and c.customeruuid = @customeruuid "
        End If

        ' The recurrence subquery keeps only items whose enddate is on or after the current
        ' moment. It reduces them to one row per customer with the earliest start and latest end,
        ' formatted with CONVERT style 106. linkQ is placed after the fixed joins, and the rows
        ' are limited to those whose datedelete is null or falls in a year before 2010.
        Dim lsSql As String = "Select " & selectStr & " From customer c " & _
                            "Left Join membership_category m On c.membership_category_uuid = m.membership_category_uuid " & _
                            "Left Join (Select CONVERT(NVARCHAR(50), Min(r.startdate), 106) As startdate, " & _
                            "CONVERT(NVARCHAR(50), Max(r.enddate), 106) AS enddate, r.customeruuid From recurrence_item r where r.enddate >= '" & _
                            Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' Group By r.customeruuid) r On r.customeruuid = c.customeruuid " & _
                            "left join (select customeruuid from customer_fp where (offline != '3' or offline is null)) fc on fc.customeruuid = c.customeruuid " & _
                            "left join glacc gl on gl.glaccuuid = c.glaccuuid " & _
                            "left join customerterms ct on ct.custtermuuid = c.term " & _
                            "left join company_branch cb on cb.branchuuid = c.branchuuid " & _
                            "left join affiliate_upline au on au.customeruuid = c.customeruuid " & _
                            "left join customer_credit cc on cc.customeruuid = c.customeruuid " & _
                            linkQ & whereq & " and (DATEPART(year, c.datedelete) < 2010 or c.datedelete is null) Order By c.comname"

        ' The text returned by t_my_select is what the adapter runs, so the customer parameter is
        ' added after this step.
        lsSql = ixlavel.tsql_mysql.t_my_select(lsSql)
        Dim selectAdp As SqlDataAdapter = getAdp(lsSql)
        ' CommandTimeout is in seconds, so this query may run for up to ten minutes before
        ' failing.
        selectAdp.SelectCommand.CommandTimeout = 600
        ' This check must match the one that appended the condition to whereq, or the command
        ' would hold a parameter with no placeholder, or a placeholder with no value.
        If customeruuid <> "" Then
            selectAdp.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
        End If

        Try
            If customeruuid = "" Then
                ' Both the rows and the columns are cleared, so the schema comes only from this
                ' query's select list and columns from an earlier selectStr are not kept.
                contactDT.Clear()
                contactDT.Columns.Clear()
                selectAdp.Fill(contactDT)

                ' Each comma-separated name becomes an empty column in every row. For example,
                ' "a,b" adds columns a and b. Split does not trim, so "a, b" adds a column named "
                ' b". A name that already exists makes Columns.Add throw, and the Catch below
                ' reports it.
                If unSelectStr <> "" Then
                    Dim segment As String() = Split(unSelectStr, ",")
                    For Each str As String In segment
                        contactDT.Columns.Add(str)
                    Next
                End If
                ' The result must contain an alternate_email column, either from selectStr or
                ' unSelectStr. Otherwise, writing dr("alternate_email") throws and the Catch shows
                ' the message. Customers missing from cache_cust_alt_email keep whatever value the
                ' query gave.
                If WELSALIXAdmin3x.varContactListShowAltEmail Then
                    For Each dr As DataRow In contactDT.Rows
                        '--------Getting Alternative Email-------
                        If cache_cust_alt_email.ContainsKey(dr("customeruuid")) Then
                            Dim str_alt_email As String = cache_cust_alt_email(dr("customeruuid"))
                            dr("alternate_email") = str_alt_email
                        End If
                    Next
                End If

            Else
                ' Used by the single-customer path so that the grid's bound contactDT is not
                ' touched.
                Dim fillSelectedCustomerDT As New DataTable
                selectAdp.Fill(fillSelectedCustomerDT)
                '--------Getting Alternative Email-------
                If WELSALIXAdmin3x.varContactListShowAltEmail Then
                    For Each dr As DataRow In fillSelectedCustomerDT.Rows
                        If cache_cust_alt_email.ContainsKey(dr("customeruuid")) Then
                            Dim str_alt_email As String = cache_cust_alt_email(dr("customeruuid"))
                            dr("alternate_email") = str_alt_email
                        End If
                    Next
                End If

                ' This path returns while still inside the Try and does not reach the flag reset
                ' below.
                Return fillSelectedCustomerDT
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Reached after a full load or after an error in either path, which lets the polling timer
        ' bind contactDT.
        fillingContact = False

    End Function

    ''' <summary>
    ''' Does nothing on each tick until fillContactToGV has cleared fillingContact. The flag is set
    ''' again during binding so that a reload cannot start while the grid is being rebound.
    ''' </summary>
    Private Sub tLoadingContactList_Tick(sender As Object, e As EventArgs) Handles tLoadingContactList.Tick
        If fillingContact = False Then
            fillingContact = True
            ' The splash screen is closed and the timer stopped here, so both happen exactly once
            ' per load.
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
            tLoadingContactList.Enabled = False
            ' Layout is suspended across the rebinding and the layoutContactGV call, so the grid
            ' lays out once at ResumeLayout.
            gcContact.SuspendLayout()

            gcContact.DataSource = contactDT
            gcContact.RefreshDataSource()
            gvContact.RefreshData()

            layoutContactGV()
            gcContact.ResumeLayout()
            fillingContact = False
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the whole string matches the pattern. A Nothing argument makes
    ''' Regex.Match throw ArgumentNullException.
    ''' </summary>
    Function EmailAddressCheck(emailAddress As String) As Boolean

        Dim pattern As String = "^[a-zA-Z][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"
        Dim emailAddressMatch As Match = Regex.Match(emailAddress, pattern)
        If emailAddressMatch.Success Then
            EmailAddressCheck = True
        Else
            EmailAddressCheck = False
        End If

    End Function

    Private Sub CommissionListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CommissionListToolStripMenuItem.Click
        frmCommList3x.ShowDialog()
    End Sub

    ''' <summary>
    ''' Like several handlers below, this opens the target form only while expired is False.
    ''' </summary>
    Private Sub WithdrawCommissionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WithdrawCommissionToolStripMenuItem.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
        Else
            frmCommAdjust3x.ShowDialog()
        End If
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        clearTextBox()
    End Sub

    ''' <summary>
    ''' These are the same eight controls that enableAllbtn turns back on, so the two lists must be
    ''' kept identical.
    ''' </summary>
    Private Sub disableAllbtn()
        LockerToolStripMenuItem.Enabled = False
        JobListToolStripMenuItem.Enabled = False
        JobSheetToolStripMenuItem.Enabled = False
        EmailToolStripMenuItem.Enabled = False
        BulkSMSToolStripMenuItem.Enabled = False
        SettingToolStripMenuItem.Enabled = False
        btnReset.Enabled = False
        btnSearchCustomer.Enabled = False
    End Sub

    Private Sub enableAllbtn()
        LockerToolStripMenuItem.Enabled = True
        JobListToolStripMenuItem.Enabled = True
        JobSheetToolStripMenuItem.Enabled = True
        EmailToolStripMenuItem.Enabled = True
        BulkSMSToolStripMenuItem.Enabled = True
        SettingToolStripMenuItem.Enabled = True
        btnReset.Enabled = True
        btnSearchCustomer.Enabled = True
    End Sub

    Private Sub ContactGroupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContactGroupToolStripMenuItem.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
        Else
            frmContactGroup.Show()
        End If

    End Sub

    ''' <summary>
    ''' Fills cboRelation from customer_family_relation and adds a blank choice.
    ''' </summary>
    Private Sub populateRelationCBO()
        Dim relationDT As New DataTable
        Dim lsSql As String = ""

        lsSql = "Select relation_name, relation_uuid from customer_family_relation order by relation_name;"

        Dim selectAdp As SqlDataAdapter = getAdp(lsSql)
        selectAdp.Fill(relationDT)
        ' The blank row is added after the ordered fill, so it appears last rather than sorted in.
        relationDT.Rows.Add("", "")
        cboRelation.DataSource = relationDT
        cboRelation.DisplayMember = "relation_name"
        cboRelation.ValueMember = "relation_uuid"
        ' Starts with no relation selected, even though a blank row exists.
        cboRelation.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' Lets through only digits and characters with codes 0 to 8, which include Backspace. A
    ''' decimal point (46) or minus sign (45) is rejected, so only whole numbers can be typed. The
    ''' three handlers below apply the same rule.
    ''' </summary>
    Private Sub txtCreditLimitFr_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
        If ((Asc(e.KeyChar) >= 48) And (Asc(e.KeyChar) <= 57)) Or (Asc(e.KeyChar) <= 8) Then
            e.Handled = False
        End If
    End Sub

    Private Sub txtCreditLimitTo_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
        If ((Asc(e.KeyChar) >= 48) And (Asc(e.KeyChar) <= 57)) Or (Asc(e.KeyChar) <= 8) Then
            e.Handled = False
        End If
    End Sub

    Private Sub txtPrepaidCreditFr_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
        If ((Asc(e.KeyChar) >= 48) And (Asc(e.KeyChar) <= 57)) Or (Asc(e.KeyChar) <= 8) Then
            e.Handled = False
        End If
    End Sub

    Private Sub txtPrepaidCreditTo_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
        If ((Asc(e.KeyChar) >= 48) And (Asc(e.KeyChar) <= 57)) Or (Asc(e.KeyChar) <= 8) Then
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the shared general-table editor on the crm_my_calls_source table.
    ''' </summary>
    Private Sub ContactSourceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContactSourceToolStripMenuItem.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
        Else
            Dim frm As New frmGeneralTable(frmGeneralTable.table_available.crm_my_calls_source)
            frm.ShowDialog()
        End If
    End Sub

    Private Sub DebtorTermsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DebtorTermsToolStripMenuItem.Click

        If expired = True Then
            MsgBox("Your online account may be expired")
        Else
            frmDebtorTerms.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' The customer_info report uses only the first selected row.
    ''' </summary>
    Private Sub IndividualContactToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IndividualContactToolStripMenuItem.Click

        If gvContact.SelectedRowsCount > 0 Then
            Dim cuuid As String = gvContact.GetDataRow(gvContact.GetSelectedRows(0))("customeruuid")

            If cuuid <> "" Then
                ' loadReport runs before customeruuid is set, and showReport runs after it, so the
                ' report is shown for this customer.
                frmReportOption.loadReport(frmReportOption.reportName.customer_info, False, Now, Now, "")
                frmReportOption.customeruuid = cuuid
                frmReportOption.showReport(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' With no selection, both values stay empty and the task list still opens.
    ''' </summary>
    Private Sub tsTasksList_Click(sender As Object, e As EventArgs) Handles tsTasksList.Click
        Dim customeruuid As String = ""
        Dim custcomname As String = ""
        If gvContact.SelectedRowsCount > 0 Then
            Dim i As Integer = 0
            Dim phoneNo As String = ""

            customeruuid = gvContact.GetDataRow(gvContact.GetSelectedRows(i))("customeruuid")
            custcomname = gvContact.GetDataRow(gvContact.GetSelectedRows(i))("comname")
        End If

        frmServiceHistTask.selectedCustomeruuid = customeruuid
        frmServiceHistTask.selectedComname = custcomname
        frmServiceHistTask.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds a new task form each time and shows it without a modal wait, so several can be open
    ''' at once.
    ''' </summary>
    Private Sub tsNewTask_Click(sender As Object, e As EventArgs) Handles tsNewTask.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim customeruuid As String = ""
        Dim custcomname As String = ""
        Dim tsNewTask As frmServiceHistTaskNew

        If gvContact.SelectedRowsCount > 0 Then
            Dim i As Integer = 0
            Dim phoneNo As String = ""

            customeruuid = gvContact.GetDataRow(gvContact.GetSelectedRows(i))("customeruuid")
            custcomname = gvContact.GetDataRow(gvContact.GetSelectedRows(i))("comname")
        End If

        tsNewTask = New frmServiceHistTaskNew
        tsNewTask.selectedcustomeruuid = customeruuid
        tsNewTask.selectedcomname = custcomname
        ' An empty task id is passed to the form.
        tsNewTask.selectedContactHistoryTaskuuid = ""
        tsNewTask.Show()

    End Sub

    ''' <summary>
    ''' Unlike the task handlers, this one refuses to open without a selected customer and shows a
    ''' top-most message instead.
    ''' </summary>
    Private Sub tsNewServiceHistory_Click(sender As Object, e As EventArgs) Handles tsNewServiceHistory.Click

        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If gvContact.SelectedRowsCount > 0 Then
            Dim i As Integer = 0
            Dim phoneNo As String = ""
            Dim cuuid As String

            cuuid = gvContact.GetDataRow(gvContact.GetSelectedRows(i))("customeruuid")
            Dim custcomname As String = gvContact.GetDataRow(gvContact.GetSelectedRows(i))("comname")

            frmServiceHistNew.selectedCustomeruuid = cuuid
            frmServiceHistNew.selectedContactHistoryuuid = ""
            frmServiceHistNew.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select a customer", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If


    End Sub

    ''' <summary>
    ''' The customer name and id are placed on frmServiceHist, and its search is run before the
    ''' dialog opens, so the list is already filtered to that customer.
    ''' </summary>
    Private Sub tsServiceHistoryList_Click(sender As Object, e As EventArgs) Handles tsServiceHistoryList.Click
        Dim customeruuid As String = ""
        Dim custcomname As String = ""
        If gvContact.SelectedRowsCount > 0 Then
            Dim i As Integer = 0
            Dim phoneNo As String = ""

            customeruuid = gvContact.GetDataRow(gvContact.GetSelectedRows(i))("customeruuid")
            custcomname = gvContact.GetDataRow(gvContact.GetSelectedRows(i))("comname")
        End If

        frmServiceHist.txtCustomer.Text = custcomname
        frmServiceHist.txtCustomer.Tag = customeruuid
        frmServiceHist.btnSearch.PerformClick()
        frmServiceHist.ShowDialog()
    End Sub

    Private Sub tsFpVerification_Click(sender As Object, e As EventArgs)
        If expired = True Then
            MsgBox("Your online account may be expired")
        Else
            frmContactFPVerify.ShowDialog()

        End If

    End Sub

    ''' <summary>
    ''' The locker module check runs before the expiry check. If the module check fails, nothing
    ''' else happens.
    ''' </summary>
    Private Sub OpenLockerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenLockerToolStripMenuItem.Click
        If SN3x.checkModule("locker", False) = False Then Exit Sub
        If expired = True Then
            MsgBox("Your online account may be expired")
        Else
            ' A password prompt appears only when the perm_disable_locker permission is set.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_locker) Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_locker
                frmPassword3x.ShowDialog()
            End If
            ' Blocks the locker only when that permission is set and the password dialog did not
            ' authenticate. Without the permission, the locker opens directly.
            If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_locker) = True Then
                MsgBox("You do not have permission to open locker.", MsgBoxStyle.OkOnly, "")
            Else
                Dim cuuid As String = ""

                ' cuuid stays empty when the grid has no rows or nothing is selected, and the
                ' locker form still opens.
                If gvContact.RowCount > 0 And gvContact.GetSelectedRows.Length > 0 Then
                    cuuid = gvContact.GetDataRow(gvContact.GetSelectedRows(0))("customeruuid").ToString
                End If
                frmContact_locker3x.cuuid = cuuid
                frmContact_locker3x.ShowDialog()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the grid has at least one row. The printed content comes from
    ''' prepareLockerContent, not from the grid rows.
    ''' </summary>
    Private Sub PrintLockerContentListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintLockerContentListToolStripMenuItem.Click
        If gvContact.RowCount > 0 Then
            Dim printer3x As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
            Dim prtL3x As String = ""
            ' The same prepared text goes to both the printer object and the preview form, and
            ' printDoc becomes the preview's document before print_preview is called.
            prtL3x = reportprinter_dll.prepareLockerContent(clsReportPrinter.rptType_selection.cusLockerDetail)
            printer3x.g_dataToPrint = prtL3x

            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterA4Setting
            frmReportPreview.g_dataToPrint = printer3x.g_dataToPrint
            frmReportPreview.prtPreview.Document = printer3x.printDoc

            printer3x.print_preview()

            frmReportPreview.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Prints locker content for the customer id returned by getSelectedContactUUID_full. This runs
    ''' only when at least one row is selected.
    ''' </summary>
    Private Sub PrintLockerContentForIndividualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintLockerContentForIndividualToolStripMenuItem.Click
        If gvContact.SelectedRowsCount > 0 Then
            Dim selected_cuuid As String = getSelectedContactUUID_full()
            Dim printer3x As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
            Dim prtL3x As String = ""
            prtL3x = reportprinter_dll.prepareLockerIndividual(selected_cuuid, False)
            printer3x.g_dataToPrint = prtL3x

            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterA4Setting
            frmReportPreview.g_dataToPrint = printer3x.g_dataToPrint
            frmReportPreview.prtPreview.Document = printer3x.printDoc

            printer3x.print_preview()

            frmReportPreview.ShowDialog()
        End If
    End Sub

    Private Sub PrintLockerTransactionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintLockerTransactionToolStripMenuItem.Click
        ' The range runs from day 1 of this month to day 1 of the next month. In month 12,
        ' AddMonths(1) also moves the year, so the end date is day 1 of month 1 of the following
        ' year.
        frmReportOption.loadReport(frmReportOption.reportName.locker_transaction, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    ''' <summary>
    ''' Clears the SMS form's message and long-message option before filling in recipients from
    ''' every selected row.
    ''' </summary>
    Private Sub BulkSMSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BulkSMSToolStripMenuItem.Click
        frmiSMS3x.txtMsg.Text = ""
        frmiSMS3x.chkLongMsg.Checked = False
        Dim SQLcm As SqlCommand = getCmd()
        SQLcm.Connection.Open()

        Dim mobileNoList As String = ""
        Dim mobileField As String = ""

        Dim arrCUUID As New ArrayList
        If gvContact.SelectedRowsCount > 0 Then
            Dim i As Integer = 0
            ' Rows are visited in GetSelectedRows order. arrCUUID and mobileNoList stay in step,
            ' with one entry per selected row.
            For rowIndex As Integer = i To gvContact.SelectedRowsCount - 1
                Dim tmpCUUID As String
                tmpCUUID = gvContact.GetDataRow(gvContact.GetSelectedRows(rowIndex))("customeruuid")
                arrCUUID.Add(tmpCUUID)

                mobileField = gvContact.GetDataRow(gvContact.GetSelectedRows(rowIndex))("mobileno")

                ' Numbers are comma-separated, so a selection of rows with mobileno "A" and "B"
                ' gives "A,B".
                If mobileNoList = "" Then
                    mobileNoList = mobileField
                Else
                    mobileNoList += "," & mobileField
                End If

            Next
        End If

        SQLcm.Connection.Close()
        frmiSMS3x.txtPhoneNo.Text = mobileNoList
        frmiSMS3x.selected_custuuid = arrCUUID
        frmiSMS3x.Show()

    End Sub

    Private Sub SettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
        Else
            frmContactListSetting.ShowDialog()
        End If

    End Sub

    Private Sub MembershipCategoryToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles MembershipCategoryToolStripMenuItem1.Click
        If SN3x.checkModule("membership", False) = False Then Exit Sub
        If expired = True Then
            MsgBox("Your online account may be expired")
        Else
            frmMembership3x.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Builds semicolon-separated email and office-phone lists from every selected customer, then
    ''' opens the email widget with them.
    ''' </summary>
    Private Sub EmailToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmailToolStripMenuItem.Click
        Dim SQLcm As SqlCommand = getCmd()
        SQLcm.Connection.Open()

        Dim emailString As String = ""
        Dim phoneString As String = ""
        If gvContact.SelectedRowsCount > 0 Then
            Dim i As Integer = 0
            For rowIndex As Integer = i To gvContact.SelectedRowsCount - 1
                Dim uuid As String = gvContact.GetDataRow(gvContact.GetSelectedRows(rowIndex))("customeruuid")
                Dim SQLdr As SqlDataReader
                Dim tmpEmail As String
                Dim tmpPhone As String
                ' The query is scoped to the current companyid, so a selected customer from
                ' another company adds nothing to either list.
                SQLcm.CommandText = "Select customeruuid, COALESCE(email,'') as email,  COALESCE(office_no,'') as phoneno " & _
                                    " From customer where companyid=" & WELSALIX3x.companyid & " and customeruuid=@customeruuid"
                ' The same command is reused on each pass, so the previous @customeruuid value is
                ' cleared before this one is added.
                SQLcm.Parameters.Clear()
                SQLcm.Parameters.AddWithValue("@customeruuid", uuid)
                SQLdr = SQLcm.ExecuteReader
                While SQLdr.Read
                    tmpEmail = SQLdr("email")
                    tmpPhone = SQLdr("phoneno")
                    If phoneString = "" Then
                        phoneString = tmpPhone
                    Else
                        phoneString += ";" & tmpPhone
                    End If

                    ' With varEmailWithCAEmail on, the customer's alternate emails are appended
                    ' after the main email. If the main email is empty, the alternate emails are
                    ' used alone.
                    If WELSALIXAdmin3x.varEmailWithCAEmail Then
                        Dim customer_alternate_email As String = ""
                        customer_alternate_email = contact_dll.getCustomerAlternateEmails(SQLdr("customeruuid"))
                        If tmpEmail <> "" Then
                            tmpEmail += ";" + customer_alternate_email
                        Else
                            tmpEmail = customer_alternate_email
                        End If
                    End If

                    ' Customers with no email at all are left out of emailString, while their
                    ' phone is still added to phoneString.
                    If tmpEmail <> "" Then
                        If emailString = "" Then
                            emailString = tmpEmail
                        Else
                            emailString += ";" & tmpEmail
                        End If
                    End If

                End While
                ' The reader is closed before the next pass because the same connection runs the
                ' next ExecuteReader.
                SQLdr.Close()
            Next
        End If
        SQLcm.Connection.Close()

        frmiSMSEmail_widget.emailString(emailString)
        frmiSMSEmail_widget.txtPhones.Text = phoneString

        ' The editor starts from an empty editable HTML body, so any earlier message is discarded.
        Dim defaultText As String
        defaultText = "<HTML><BODY contentEditable='true'></BODY></HTML>"
        frmiSMSEmail_widget.HtmlEditor1.HTMLText = defaultText
        ' reset_text is False only while Show runs and is set back to True afterwards.
        frmiSMSEmail_widget.reset_text = False
        frmiSMSEmail_widget.Show()
        frmiSMSEmail_widget.reset_text = True
    End Sub

    ''' <summary>
    ''' Requires the jobsheet_opto module. The job sheet form receives the first selected row's name
    ''' and id, or empty strings when nothing is selected.
    ''' </summary>
    Private Sub JobListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles JobListToolStripMenuItem.Click
        If SN3x.checkModule("jobsheet_opto", False) = False Then Exit Sub

        If gvContact.SelectedRowsCount > 0 Then
            ' ToString turns a DBNull value into an empty string instead of throwing.
            frmOptoJobSheetOpen.customerName = gvContact.GetDataRow(gvContact.GetSelectedRows(0))("comname").ToString
            frmOptoJobSheetOpen.customeruuid = gvContact.GetDataRow(gvContact.GetSelectedRows(0))("customeruuid").ToString
        Else
            frmOptoJobSheetOpen.customerName = ""
            frmOptoJobSheetOpen.customeruuid = ""
        End If

        frmOptoJobSheetOpen.ShowDialog()
    End Sub

End Class
